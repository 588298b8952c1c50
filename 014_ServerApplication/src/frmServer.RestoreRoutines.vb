' Restores the application database from backup folders through SQL Server Management Objects,
' keeping a safe-point copy of the data folder while it works. restoreincdocs parses the chosen
' increment time from incdate and walks the backup subfolders. On the "Full" folder it calls
' createsafepoint(True), which detaches the database, stops services and moves the data folder
' aside. fulldbrestore then restores every full-backup stripe with NoRecovery, and restore_all_db
' applies the one matching increment with recovery before deletesafepoint clears the copy. Shared
' fields carry state between these calls: incdate must be set first, and createsafepoint fills
' strdocslocation_drive, which deletesafepoint later reads. A failing step logs the error, shows
' one message per exception_flag and rethrows to its caller.
Imports System.IO.File
Imports System.Data.SqlClient
Imports MelraNexRestore
Imports DevExpress.XtraEditors.Mask.MaskSettings
Imports System.Globalization
Imports Ionic.Zip
Imports DevExpress.XtraEditors.Filtering
Imports Melranex
Imports DevExpress.XtraEditors.Controls
Imports Microsoft.SqlServer.Management.Smo


Imports DevExpress.XtraPrinting
Imports System.Collections.Generic


Imports DevExpress.UserSkins
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports DevExpress.Export.Implementation
Imports dvUserDefaults
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Management
Imports System.CodeDom.Compiler
Imports System.Runtime.InteropServices
Imports System.Activities
Imports dvListExportAs
Imports obveFen
Imports System.Runtime.InteropServices.ComTypes


Imports DevExpress.XtraEditors.Filtering.Templates
Imports Microsoft.SqlServer.Server
Imports dvArchieveDeletePolicy
Imports Microsoft.VisualBasic.Logging
Imports Microsoft.Office.Interop
Imports System.CodeDom
Imports Melranex.ImportCoverPageTemplate
Imports dvWFTransitionActions

Partial Public Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Folder the current restore reads its full-backup files from; restorefulldb and
    ''' restoreincdocs both build it as path &amp; "\" &amp; fullFoldername.
    ''' </summary>
    Private source_Db As String
    ''' <summary>
    ''' Increment timestamp text in the form "dd-MMM-yyyy HH.mm", using the month abbreviations of
    ''' the culture held in the registry; it must be set before restoreincdocs runs.
    ''' </summary>
    Private incdate As String
    ''' <summary>
    ''' Restore object used only by restorefulldb; the other restore routines build their own local
    ''' one.
    ''' </summary>
    Private rs As Microsoft.SqlServer.Management.Smo.Restore
    ''' <summary>
    ''' Parsed value of incdate, compared for exact equality with each increment folder's parsed
    ''' date.
    ''' </summary>
    Private selected_incpath_date As Date
    Private all_folder_date As Date
    ''' <summary>
    ''' Parent folder of strDocsLocation, trailing backslash included: "D:\Data\Docs" gives
    ''' "D:\Data\". createsafepoint sets it and deletesafepoint relies on it, so deletesafepoint is
    ''' only meaningful after a safe point was made.
    ''' </summary>
    Private strdocslocation_drive As String
    ''' <summary>
    ''' Shared SMO server; srvconnection, fulldbrestore and restoreDBatach each replace it with a
    ''' new connection.
    ''' </summary>
    Dim srv As Microsoft.SqlServer.Management.Smo.Server

    ''' <summary>
    ''' Logical name of the log file inside the backup; when Nothing or empty, the restores assume
    ''' DBName &amp; "_log" instead.
    ''' </summary>
    Public getLogFileName As String
    Private auditValues() As String

    ''' <summary>
    ''' One-step full restore with recovery: every accepted .bak file in the full-backup folder
    ''' becomes a stripe of a single restore, and the database comes online straight away, so no
    ''' increment can be applied after it.
    ''' </summary>
    Private Sub restorefulldb(ByVal path As String)
        Try

            source_Db = path & "\" & fullFoldername

            Dim di As New IO.DirectoryInfo(source_Db)
            Dim aryFi() As IO.FileInfo = di.GetFiles()
            Dim fi As IO.FileInfo
            ' Ends open sessions on DBName first, because a ReplaceDatabase restore needs
            ' exclusive use of the database.
            srvconnection()

            Dim srvrconn As New Microsoft.SqlServer.Management.Common.ServerConnection(sqlInstanceName, dbUserName, SApwd)
            Dim Server As New Microsoft.SqlServer.Management.Smo.Server(srvrconn)
            ' A timeout of 0 means wait without limit, so long restores are not cut off.
            srvrconn.ConnectTimeout = 0
            Server.ConnectionContext.ConnectTimeout = 0
            Server.ConnectionContext.StatementTimeout = 0
            rs = New Microsoft.SqlServer.Management.Smo.Restore
            rs.NoRecovery = False
            Dim bckDeviceItem As New Microsoft.SqlServer.Management.Smo.BackupDeviceItem
            ' Only files named the way the backups write them are kept, and all of them are added
            ' to one restore, so they must be stripes of the same backup set.
            Dim ls As ArrayList = RemoveInvalidFilesFromBackupLoaction(di.GetFiles())
            For i As Integer = 0 To ls.Count - 1

                bckDeviceItem = New Microsoft.SqlServer.Management.Smo.BackupDeviceItem(ls(i).ToString(), Microsoft.SqlServer.Management.Smo.DeviceType.File)
                rs.Devices.Add(bckDeviceItem)
            Next
            rs.Database = DBName
            ' Moves the logical data file (assumed to be named DBName) to
            ' strDocsLocation\DB\DBName.mdf.
            rs.RelocateFiles.Add(New Microsoft.SqlServer.Management.Smo.RelocateFile(DBName, strDocsLocation & "\DB\" & DBName & ".mdf"))
            If getLogFileName IsNot Nothing Then
                If getLogFileName = "" Then
                    rs.RelocateFiles.Add(New Microsoft.SqlServer.Management.Smo.RelocateFile(DBName & "_log", strDocsLocation & "\DB\" & DBName & "_log.ldf"))
                Else
                    rs.RelocateFiles.Add(New Microsoft.SqlServer.Management.Smo.RelocateFile(getLogFileName.ToString, strDocsLocation & "\DB\" & DBName & "_log.ldf"))
                End If
            Else
                rs.RelocateFiles.Add(New Microsoft.SqlServer.Management.Smo.RelocateFile(DBName & "_log", strDocsLocation & "\DB\" & DBName & "_log.ldf"))
            End If

            ' The FSname file is relocated to a folder directly under strDocsLocation, the same
            ' place restoreDBatach later expects it when attaching.
            rs.RelocateFiles.Add(New Microsoft.SqlServer.Management.Smo.RelocateFile(FSname, strDocsLocation & "\" & FSname))
            rs.ReplaceDatabase = True
            rs.ContinueAfterError = True
            rs.SqlRestore(Server)
            ' Removes device 0 once per added file, leaving the field rs with an empty device list
            ' for any later use.
            For i As Integer = 0 To ls.Count - 1
                bckDeviceItem = rs.Devices.Item(0)
                rs.Devices.Remove(bckDeviceItem)
            Next
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If Show_Error Then MessageBox.Show(ex.ToString())

            If Not exception_flag Then
                exception_flag = True
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("BR43"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' Rethrown so the caller sees the failure; the exception_flag check means the user
            ' gets only one message even if callers also catch it.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns True once the full backup and any matching increment are restored and the safe point
    ''' is cleared. It returns False if the safe point cannot be made or if any step throws.
    ''' </summary>
    Private Function restoreincdocs(ByVal path As String) As Boolean
        Try
            Dim di As System.IO.DirectoryInfo
            Dim dfi As System.IO.DirectoryInfo
            Dim ary() As System.IO.DirectoryInfo
            Dim i As Short
            Dim all_folder As String
            Dim ci As CultureInfo

            ' The registry culture picks the month abbreviations used to parse incdate and the
            ' folder names. tr-TR and de-DE get their own culture and any other value falls back
            ' to en-GB. A missing key or value throws and ends on the False path.
            Select Case Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("LNCULTURE").ToString

                Case "tr-TR"
                    ci = New CultureInfo("tr-TR", True)
                    selected_incpath_date = DateTime.ParseExact(incdate, "dd-MMM-yyyy HH.mm", ci)
                Case "de-DE"
                    ci = New CultureInfo("de-DE", True)
                    selected_incpath_date = DateTime.ParseExact(incdate, "dd-MMM-yyyy HH.mm", ci)
                Case Else
                    ci = New CultureInfo("en-GB", True)
                    selected_incpath_date = DateTime.ParseExact(incdate, "dd-MMM-yyyy HH.mm", ci)
            End Select

            di = New System.IO.DirectoryInfo(path)
            ' By name, as Windows lists them: Full comes before the increments (Mono lists them in the disk's order).
            ary = di.GetDirectories().OrderBy(Function(d) d.Name, StringComparer.Ordinal).ToArray()

            With di
                For i = 0 To ary.Length - 1
                    ' The safe point is taken before the first restore call, so a failed safe
                    ' point returns False with the current data still unchanged.
                    If ary(i).Name = "Full" Then
                        source_Db = path & "\" & fullFoldername
                        If Not createsafepoint(True) Then
                            Return False
                        End If
                        ' This leaves the database in the restoring state, which the increment
                        ' restore below needs.
                        fulldbrestore(source_Db)
                    Else

                        all_folder = ary(i).Name
                        ' Drops the 16-character "Increment backup" prefix plus one separator, so
                        ' the text from index 17 on is parsed. A shorter folder name or one with
                        ' another format throws, which ends in the catch with False.
                        all_folder = all_folder.Substring("Increment backup".Length + 1)
                        all_folder_date = DateTime.ParseExact(all_folder, "dd-MMM-yyyy HH.mm", ci)
                        ' Only the increment whose minute-precision time equals the selected one
                        ' is restored. Older and newer increment folders are passed over.
                        If (selected_incpath_date >= all_folder_date) Then
                            If selected_incpath_date = all_folder_date Then
                                restore_all_db(ary(i).FullName)
                            End If
                        End If
                    End If
                Next
            End With
            ' Its Boolean result is not checked; True is returned either way.
            deletesafepoint()
            Return True
        Catch ex As Exception
            ' Only the first failure shows a message, and specific Err numbers (5 or 57) choose
            ' BR42 over BR44. On this path the safe-point folder is left as it is.
            If Not exception_flag Then
                exception_flag = True
                WriteLogServer(ex.ToString())
                If Show_Error Then MessageBox.Show(ex.ToString())
                If Err.Number = 5 Or Err.Number = 57 Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(Message("BR42"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    DevExpress.XtraEditors.XtraMessageBox.Show(Message("BR44"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Applies one increment backup with recovery onto the database fulldbrestore left restoring.
    ''' Only the first file GetFiles lists in dirname is used, and an empty folder throws there.
    ''' </summary>
    Private Sub restore_all_db(ByVal dirname As String)
        Dim Server As Microsoft.SqlServer.Management.Smo.Server

        Dim srvrconn As New Microsoft.SqlServer.Management.Common.ServerConnection(sqlInstanceName, dbUserName, SApwd)
        Try

            Server = New Microsoft.SqlServer.Management.Smo.Server(srvrconn)
            srvrconn.ConnectTimeout = 0
            Server.ConnectionContext.ConnectTimeout = 0
            Server.ConnectionContext.StatementTimeout = 0
            Dim di As New System.IO.DirectoryInfo(dirname & "\")
            Dim ary As System.IO.FileInfo() = di.GetFiles()
            Dim rs As New Microsoft.SqlServer.Management.Smo.Restore
            Dim bckDeviceItem As New Microsoft.SqlServer.Management.Smo.BackupDeviceItem(ary(0).FullName, Microsoft.SqlServer.Management.Smo.DeviceType.File)
            rs.NoRecovery = False
            rs.Devices.Add(bckDeviceItem)
            rs.Database = DBName
            rs.ContinueAfterError = True
            rs.SqlRestore(Server)
            rs.Devices.Remove(bckDeviceItem)
        Catch ex As Exception
            ' On failure, KillDatabase is tried to remove the half-restored database; any error
            ' from that attempt is ignored so the original exception is the one rethrown.
            Try
                Server.KillDatabase(DBName)
            Catch ex1 As Exception

            End Try
            If Not exception_flag Then
                exception_flag = True
                WriteLogServer(ex.ToString())
                If Show_Error Then MessageBox.Show(ex.ToString())
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("BR43"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Same full restore as restorefulldb, but with NoRecovery and through the shared srv field.
    ''' The database is left restoring so restore_all_db can then apply an increment on top.
    ''' </summary>
    Private Sub fulldbrestore(ByVal dirname As String)
        Try
            Dim Server As Microsoft.SqlServer.Management.Smo.Server
            Dim srvrconn As New Microsoft.SqlServer.Management.Common.ServerConnection(sqlInstanceName, dbUserName, SApwd)
            srv = New Microsoft.SqlServer.Management.Smo.Server(srvrconn)
            srvrconn.ConnectTimeout = 0
            srv.ConnectionContext.ConnectTimeout = 0
            srv.ConnectionContext.StatementTimeout = 0


            ' Ends sessions on DBName; an error here, for example when the database does not exist
            ' yet, is ignored so the restore still goes ahead.
            Try
                If srv.Databases(DBName) IsNot System.DBNull.Value Then
                    srv.KillAllProcesses(DBName)
                End If
            Catch ex As Exception
            End Try
            Dim di As New System.IO.DirectoryInfo(dirname)
            Dim ary As System.IO.FileInfo() = di.GetFiles()

            Dim bckDeviceItem As New Microsoft.SqlServer.Management.Smo.BackupDeviceItem()
            Dim rs As New Microsoft.SqlServer.Management.Smo.Restore

            ' NoRecovery keeps the database unreadable until an increment restore with recovery
            ' completes it.
            rs.NoRecovery = True

            Dim ls As ArrayList = RemoveInvalidFilesFromBackupLoaction(di.GetFiles())

            For i As Integer = 0 To ls.Count - 1
                bckDeviceItem = New Microsoft.SqlServer.Management.Smo.BackupDeviceItem(ls(i).ToString(), Microsoft.SqlServer.Management.Smo.DeviceType.File)
                rs.Devices.Add(bckDeviceItem)
            Next
            rs.Database = DBName
            rs.RelocateFiles.Add(New Microsoft.SqlServer.Management.Smo.RelocateFile(DBName, strDocsLocation & "\DB\" & DBName & ".mdf"))
            If getLogFileName IsNot Nothing Then
                If getLogFileName = "" Then
                    rs.RelocateFiles.Add(New Microsoft.SqlServer.Management.Smo.RelocateFile(DBName & "_log", strDocsLocation & "\DB\" & DBName & "_log.ldf"))
                Else
                    rs.RelocateFiles.Add(New Microsoft.SqlServer.Management.Smo.RelocateFile(getLogFileName.ToString, strDocsLocation & "\DB\" & DBName & "_log.ldf"))
                End If
            Else
                rs.RelocateFiles.Add(New Microsoft.SqlServer.Management.Smo.RelocateFile(DBName & "_log", strDocsLocation & "\DB\" & DBName & "_log.ldf"))
            End If
            rs.RelocateFiles.Add(New Microsoft.SqlServer.Management.Smo.RelocateFile(FSname, strDocsLocation & "\" & FSname))
            rs.ReplaceDatabase = True
            rs.ContinueAfterError = True
            rs.SqlRestore(srv)
            ' Empties the device list by removing the first entry once per added stripe.
            For i As Integer = 0 To ls.Count - 1
                bckDeviceItem = rs.Devices.Item(0)
                rs.Devices.Remove(bckDeviceItem)
            Next
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If Show_Error Then MessageBox.Show(ex.ToString())
            If Not exception_flag Then
                exception_flag = True
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("BR43"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Throw ex

        End Try

    End Sub
    ''' <summary>
    ''' With flag True, takes a safe point: the current data folder is moved aside and an empty one
    ''' is created for the restore. With flag False, it rolls back: the safe-point folder takes the
    ''' data folder's place and the database is reattached.
    ''' </summary>
    Private Function createsafepoint(ByVal flag As Boolean) As Boolean
        ' Parent of strDocsLocation; for "D:\Data\Docs" this is "D:\Data\", so the safe point sits
        ' beside the data folder.
        strdocslocation_drive = strDocsLocation.Substring(0, strDocsLocation.LastIndexOf("\") + 1)
        Try
            Dim local_flag As Boolean
            If (flag = True) Then
                srvconnection()
                ' The database is detached and services stopped before any folder is moved, since
                ' attached files cannot be moved.
                dbDetach()
                Stop_Service(Service.All, False)
                Try
                    ' A safe point left by an earlier run is first renamed back to "DVSB Data"
                    ' (after deleting any folder of that name), freeing its name for the new copy.
                    ' RenameDirectory takes only the new name, not a path.
                    If IO.Directory.Exists(strdocslocation_drive & safepoint_foldername) Then
                        If IO.Directory.Exists(strdocslocation_drive & "\DVSB Data") Then DeleteFolder(strdocslocation_drive & "\DVSB Data")
                        My.Computer.FileSystem.RenameDirectory(strdocslocation_drive & "\" & safepoint_foldername, "DVSB Data")
                    End If


                    If IO.Directory.Exists(strDocsLocation) Then
                        IO.Directory.Move(strDocsLocation, strdocslocation_drive & safepoint_foldername)
                    End If
                    ' Recreates the empty database folder under the registry DocsLocation, so the
                    ' restore has a target for the relocated .mdf and .ldf files.
                    My.Computer.FileSystem.CreateDirectory(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DocsLocation") & "\" & databaseFolderName)
                    Start_Service(Service.All)
                Catch ex As Exception
                    WriteLogServer(ex.ToString())
                    If Show_Error Then MessageBox.Show(ex.ToString())
                    ' Rolls back by calling itself with False, then restarts all services and
                    ' reports False.
                    createsafepoint(False)
                    Start_Service(Service.All)
                    Return False
                End Try
            End If
            If flag = False Then
                Try
                    ' Only SQL Server is stopped here, which is enough to release the database
                    ' files before the folders are swapped.
                    Stop_Service(Service.SQL_Server, False)
                    If IO.Directory.Exists(strdocslocation_drive & safepoint_foldername) Then
                        ' Stops and returns False if the current data cannot be deleted,
                        ' leaving the safe point untouched. SQL Server is then restarted.
                        If IO.Directory.Exists(strDocsLocation) Then If Not DeleteFolder(strDocsLocation) Then Start_Service(Service.SQL_Server) : Return False
                        My.Computer.FileSystem.RenameDirectory(strdocslocation_drive & safepoint_foldername, "DVSB Data")
                    End If
                    Start_Service(Service.SQL_Server)
                    ' Reattaches the database from the restored folder once SQL Server is running
                    ' again.
                    restoreDBatach()
                Catch ex As Exception
                    Start_Service(Service.SQL_Server)
                    WriteLogServer(ex.ToString())
                    If Show_Error Then MessageBox.Show(ex.ToString())
                    Return False
                End Try
            End If
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If Show_Error Then MessageBox.Show(ex.ToString())
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Attaches DBName from strDocsLocation unless a database of that name already exists,
    ''' connecting with Windows integrated security. A status of "RECOLLATION" (compared
    ''' case-insensitively using Cl_En) only changes what is logged and hides the GN21 error box.
    ''' </summary>
    Sub restoreDBatach(Optional ByVal status As String = "")
        Dim dbConnection As System.Data.SqlClient.SqlConnection
        Try
            ' Both values are re-read from the registry, so any in-memory change to
            ' strDocsLocation or sqlInstanceName is replaced here.
            strDocsLocation = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DocsLocation")
            sqlInstanceName = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SQLInstanceName")
            dbConnection = New System.Data.SqlClient.SqlConnection("Data Source='" & sqlInstanceName & "';Integrated Security=True")
            dbConnection.Open()
            Dim Cmd As New SqlClient.SqlCommand("SELECT COUNT(*) FROM SYS.DATABASES WHERE [NAME] = @DBName")
            ' A null DBName is sent as an empty string, which matches no database, so the count is
            ' 0 and the attach path runs.
            Cmd.Parameters.AddWithValue("@DBName", If(DBName, ""))
            Cmd.Connection = dbConnection
            ' A count of 1 means the database is already attached, so nothing more is done.
            If Cmd.ExecuteScalar = 1 Then
                Cmd.Dispose()
                dbConnection.Dispose()
                Exit Sub
            End If
            Dim srvrconn As New Microsoft.SqlServer.Management.Common.ServerConnection(dbConnection)
            srv = New Microsoft.SqlServer.Management.Smo.Server(srvrconn)

            Dim attachFiles As New Collections.Specialized.StringCollection
            Dim DBMDF As String = strDocsLocation & "\DB\" & DBName & ".mdf"
            Dim DBLDF As String = strDocsLocation & "\DB\" & DBName & "_log.ldf"
            Dim DBFS As String = strDocsLocation & "\" & FSname
            ' The .mdf, the .ldf and the FSname folder must all exist; if any is missing, the
            ' warning GN20 is shown and nothing is attached.
            If System.IO.File.Exists(DBMDF) And System.IO.File.Exists(DBLDF) And IO.Directory.Exists(DBFS) Then
                attachFiles.Add(DBMDF)
                attachFiles.Add(DBLDF)
                attachFiles.Add(DBFS)
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("GN20"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                dbConnection.Dispose()
                Exit Sub
            End If

            Cmd.Dispose()
            Cmd = New SqlClient.SqlCommand
            ' RebuildLog lets the attach go ahead with a fresh log file.
            srv.AttachDatabase(DBName, attachFiles, AttachOptions.RebuildLog)
            If status.ToUpper(Cl_En) = "RECOLLATION" Then WriteLogServer("MELRANEX DATABASE ATTACHED SUCCESSFULLY AFTER CHANGE THE COLLATION")
            Cmd.Dispose()
            dbConnection.Dispose()

        Catch ex As Exception
            dbConnection.Dispose()
            WriteLogServer(ex.ToString())
            If Show_Error Then MessageBox.Show(ex.ToString())
            If status.ToUpper(Cl_En) = "RECOLLATION" Then
                WriteLogServer("MELRANEX COULD NOT ATTACH THE DATABASE AFTER CHANGED THE COLLATION")
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("GN21"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Removes the safe-point folder after a restore. It returns True whether the folder is deleted
    ''' or only renamed, and False only when an exception is thrown.
    ''' </summary>
    Private Function deletesafepoint() As Boolean
        Try
            If IO.Directory.Exists(strdocslocation_drive & safepoint_foldername) Then
                ' VB's Or is not short-circuit, so both subfolder deletes are attempted. If either
                ' one fails, the whole safe point is renamed to RenameSafeFolder, replacing any
                ' older folder of that name, instead of being deleted.
                If Not DeleteFolder(strdocslocation_drive & safepoint_foldername & "\" & databaseFolderName) Or Not DeleteFolder(strdocslocation_drive & safepoint_foldername & "\" & FSname) Then
                    If IO.Directory.Exists(strdocslocation_drive & "\" & RenameSafeFolder) Then

                        DeleteFolder(strdocslocation_drive & "\" & RenameSafeFolder)

                    End If
                    My.Computer.FileSystem.RenameDirectory(strdocslocation_drive & "\" & safepoint_foldername, RenameSafeFolder)
                    Return True
                Else
                    DeleteFolder(strdocslocation_drive & safepoint_foldername)
                End If
            End If
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If Show_Error Then MessageBox.Show(ex.ToString())
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Ends sessions on DBName under both the dbUserName login and DVSBSA. Each login has its
    ''' own Try, so a failure with one still tries the other. Errors are only logged. srv is
    ''' left on the DVSBSA connection.
    ''' </summary>
    ''' <summary>
    ''' Keeps the backup files whose names the backups write: "dd-MMM-yyyy HH.mm.bak" (Back up now) or
    ''' "Full Backup dd-MMM-yyyy HH.mm.bak" (the scheduled backup), with an optional "_n"/"_nn" stripe suffix.
    ''' </summary>
    Private Function RemoveInvalidFilesFromBackupLoaction(ByVal filename As Array) As ArrayList
        ' Worked lengths: "dd-MMM-yyyy HH.mm.bak" is 2+1+3+1+4+1+2+1+2+4 = 21 characters with one
        ' space. A "_n" or "_nn" suffix gives 23 or 24. The "Full Backup " prefix adds 12
        ' characters and two more spaces, giving 33, 35 or 36 with three spaces.
        Dim alFileList As New ArrayList
        Try
            For i As Integer = 0 To filename.Length - 1
                ' Takes the last path segment on either separator, so the check works whether
                ' ToString yields a full path or a bare name.
                Dim strfileName As String = filename(i).ToString.Split("\"c, "/"c).Last
                If strfileName.ToUpper.EndsWith(".BAK") Then
                    Dim strLen As Integer = strfileName.Length
                    Dim spaceSep As Integer = strfileName.Split(" "c).Length - 1
                    ' And binds tighter than Or, so each length group is paired with its own space
                    ' count. Both forms also need exactly two dashes and two dots.
                    If ((strLen = 21 Or strLen = 23 Or strLen = 24) And spaceSep = 1 Or (strLen = 33 Or strLen = 35 Or strLen = 36) And spaceSep = 3) And strfileName.Split("-"c).Length - 1 = 2 And strfileName.Split("."c).Length - 1 = 2 Then
                        ' The original FileInfo entry is kept; callers pass its ToString as the
                        ' backup device path.
                        alFileList.Add(filename(i))
                    End If
                End If
            Next
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
        Return alFileList
    End Function

    ''' <summary>
    ''' Called before a detach or restore, so that no session holds DBName open; both connections
    ''' are tried because either login may be the one that works.
    ''' </summary>
    Private Sub srvconnection()

        Try
            Dim serverConn As New Microsoft.SqlServer.Management.Common.ServerConnection(sqlInstanceName, dbUserName, SApwd)
            srv = New Microsoft.SqlServer.Management.Smo.Server(serverConn)

            If srv.Databases(DBName) IsNot System.DBNull.Value Then
                srv.KillAllProcesses(DBName)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString())
        End Try

        Try
            Dim serverConn As New Microsoft.SqlServer.Management.Common.ServerConnection(sqlInstanceName, "DVSBSA", DVsa)
            srv = New Microsoft.SqlServer.Management.Smo.Server(serverConn)
            If srv.Databases(DBName) IsNot System.DBNull.Value Then
                srv.KillAllProcesses(DBName)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Fills the audit-event checklist from 35 resource strings and the user checklist from
    ''' USERMASTER.
    ''' </summary>
    Private Sub filluserold()
        Dim AuditEventDetails As DataSet = New DataSet
        Try
            Dim Audit1 As DataTable
            Audit1 = New DataTable
            Audit1.Columns.Add("EventName", Type.GetType("System.String"))
            Audit1.Columns.Add("EventID", Type.GetType("System.Int32"))
            Dim rows As DataRow
            auditValues = {My.Resources.Resources.frmAudit_Events_Items1, My.Resources.Resources.frmAudit_Events_Items2, My.Resources.Resources.frmAudit_Events_Items3, My.Resources.Resources.frmAudit_Events_Items4, My.Resources.Resources.frmAudit_Events_Items5, My.Resources.Resources.frmAudit_Events_Items6,
       My.Resources.Resources.frmAudit_Events_Items7, My.Resources.Resources.frmAudit_Events_Items8, My.Resources.Resources.frmAudit_Events_Items9, My.Resources.Resources.frmAudit_Events_Items10, My.Resources.Resources.frmAudit_Events_Items11, My.Resources.Resources.frmAudit_Events_Items12,
       My.Resources.Resources.frmAudit_Events_Items13, My.Resources.Resources.frmAudit_Events_Items14, My.Resources.Resources.frmAudit_Events_Items15, My.Resources.Resources.frmAudit_Events_Items16, My.Resources.Resources.frmAudit_Events_Items17, My.Resources.Resources.frmAudit_Events_Items18, My.Resources.Resources.frmAudit_Events_Items19, My.Resources.Resources.frmAudit_Events_Items20,
       My.Resources.Resources.frmAudit_Events_Items21, My.Resources.Resources.frmAudit_Events_Items22, My.Resources.Resources.frmAudit_Events_Items23, My.Resources.Resources.frmAudit_Events_Items24, My.Resources.Resources.frmAudit_Events_Items25, My.Resources.Resources.frmAudit_Events_Items26,
                My.Resources.Resources.frmAudit_Events_Items27, My.Resources.Resources.frmAudit_Events_Items28, My.Resources.Resources.frmAudit_Events_Items29, My.Resources.Resources.frmAudit_Events_Items30, My.Resources.Resources.frmAudit_Events_Items31, My.Resources.Resources.frmAudit_Events_Items32, My.Resources.Resources.frmAudit_Events_Items33,
             My.Resources.Resources.frmAudit_Events_Items34, My.Resources.Resources.frmAudit_Events_Items35}
            ' Event IDs are cnt + 1, so Items1 gets ID 2 and Items35 gets ID 36. At cnt 18,
            ' Items18 is skipped and no row is added, so ID 19 never appears.
            Dim cnt As Integer = 1
            For Each auditValue As String In auditValues
                If cnt = 18 Then
                    cnt += 1
                Else

                    If ShowShareLink Then
                        rows = Audit1.NewRow()
                        rows.Item("EventName") = auditValue
                        rows.Item("EventID") = cnt + 1
                        Audit1.Rows.Add(rows)
                    Else
                        ' Without ShowShareLink, only IDs below 24 or above 35 are kept: Items1 to
                        ' Items22 (less Items18) and Items35.
                        If cnt + 1 < 24 Or cnt + 1 > 35 Then
                            rows = Audit1.NewRow()
                            rows.Item("EventName") = auditValue
                            rows.Item("EventID") = cnt + 1
                            Audit1.Rows.Add(rows)
                        End If
                    End If
                    cnt += 1
                End If
            Next

            chkAudit.Properties.SeparatorChar = ";"c
            chkAudit.Properties.DataSource = Audit1
            chkAudit.Properties.DisplayMember = "EventName"
            chkAudit.Properties.ValueMember = "EventID"
            ' The user list's value column is the expression USERID+DELFLAG aliased as DELFLAG, so
            ' checked values are that combined value rather than the plain user ID.
            objDB.cmdDataset("SELECT USERNAME,USERID+DELFLAG DELFLAG FROM USERMASTER ORDER BY USERNAME", AuditEventDetails, "FILLUSERNAME")
            chkUser.Properties.DataSource = AuditEventDetails.Tables("FILLUSERNAME")
            chkUser.Properties.DisplayMember = "USERNAME"
            chkUser.Properties.ValueMember = "DELFLAG"
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString())
        End Try

    End Sub
End Class
