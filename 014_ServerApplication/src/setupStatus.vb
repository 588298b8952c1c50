' Runs the server setup on a background thread. It reads encrypted and plain settings from the
' server registry key and, when the registry says so, downloads, extracts and silently installs a
' SQL Server instance. It then creates, attaches or extends the application database from embedded
' SQL scripts, seeds icons, sample documents and workflow actions, and registers Windows services,
' firewall rules and scheduled backup tasks. Progress reaches the form only through the
' DisplaySafe and DisplayPer delegates passed to Invoke, so changeLables and changePercentage
' always run on the UI thread. Installer fills the shared fields (saPwd, DBName, sqlInstanceName,
' OS_type, conn), and the helpers it calls read them, so those helpers rely on Installer having
' loaded the registry first.
Imports System.Data.SqlClient
Imports DBOperation
Imports JalraVex
Imports GalbeRio
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Management

Public Class setupStatus

#Region "Global vaariable"
    ''' <summary>
    ''' Mirrors the InstallDBbyUs registry flag; a missing value reads as False through CBool. When
    ''' True, setup installs and manages its own SQL Server instance, which also decides the
    ''' database creation path, the firewall rules added and whether backup tasks are scheduled.
    ''' </summary>
    Dim blnInstallDBbyUs As Boolean
    ''' <summary>
    ''' From the DBExists registry flag. When False, Installer creates a new database. When True, it
    ''' attaches the existing files (own instance) or adds FILESTREAM storage to an existing
    ''' database (external server).
    ''' </summary>
    Dim blnDBExists As Boolean
    ''' <summary>
    ''' When False on an external server, a FILESTREAM filegroup is added to the existing database
    ''' before the scripts run against it.
    ''' </summary>
    Dim blnFileStreamExist As Boolean
    ''' <summary>
    ''' Decrypted password that CreateDatabase_Table_functions quote-escapes and writes into the
    ''' login creation script.
    ''' </summary>
    Dim DVSBsa As String
    Dim saPwd As String
    Dim dbAdminPwd As String
    Dim databaseUser As String
    Dim DBName As String
    Dim sqlInstanceName As String
    ''' <summary>
    ''' Root documents folder; database files are expected in its DB subfolder, and btnOk_Click may
    ''' delete the whole folder after a failure.
    ''' </summary>
    Dim strDocsLocation As String
    Dim blnDocsLocal_Network As Boolean
    Dim DSusername As String
    Dim DSpwd As String

    Dim searchEngineStatus As Int16
    Dim searchEngineUserInput As Int16

    ''' <summary>
    ''' Bound to changePercentage inside the streaming DownloadSQL overload, and only used there to
    ''' report whole percentages.
    ''' </summary>
    Dim showPercentage As DisplayPer
    ''' <summary>
    ''' Bound to changeLables at the very start of Installer; every Invoke(showDispaly, ...) in this
    ''' class needs that binding to have happened first.
    ''' </summary>
    Dim showDispaly As DisplaySafe

    ''' <summary>
    ''' Shared connection field: CreateDatabase_Table_functions opens it, Default_xmlIcon issues its
    ''' commands on it, and the Finally of CreateDatabase_Table_functions closes it, so
    ''' Default_xmlIcon only works while that method holds it open.
    ''' </summary>
    Dim conn As SqlConnection
    Dim sqlServer As Server
    ''' <summary>
    ''' Bitness as 32 or 64, set from is64Bit in several places before use. While it is still 0,
    ''' CLR_SMO_installation installs nothing and the download helpers fall through their branches.
    ''' </summary>
    Dim OS_type As Integer
    Public blnFireWall As Boolean

    Dim dbExistForDetach As Boolean = True
    Public blnIFilter As Boolean
    ''' <summary>
    ''' Either "General" or "Legal"; it picks the fixed folder, section, profile and property IDs in
    ''' InsertDefaultFiles and is substituted into the procedure script. Any other value leaves
    ''' those parameter lists short by one entry per choice.
    ''' </summary>
    Public SampleDatabase As String = "General"
    Dim bkUserName As String
    Dim bkPwd As String
    Dim win2003User As String
    Dim win2003Pwd As String
    ''' <summary>
    ''' Holds a culture name despite its prefix. "tr-TR" adds the Turkish collation to SQL setup,
    ''' loads OS full-text resources and runs the 64-bit helper with the instance part of the name.
    ''' </summary>
    Dim blnCulture As String

    ''' <summary>
    ''' Signature matches changeLables. The Boolean result is only meaningful for the UNRARFAILED
    ''' state, where it reports whether the user chose to retry.
    ''' </summary>
    Delegate Function DisplaySafe(ByVal type As String, ByVal blnStartStop As Boolean, ByVal Wsearch As Boolean) As Boolean
    ''' <summary>
    ''' Carries a percentage from the download loop to changePercentage on the UI thread.
    ''' </summary>
    Delegate Sub DisplayPer(ByVal val As Long)

#End Region

    ''' <summary>
    ''' Closes the dialog with OK. If the failure label is showing, it first removes an incomplete
    ''' documents folder, clears DBName in the registry and ends the process, so a failed setup
    ''' cannot continue.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        If lblFail.Visible = True Then
            Try
                ' The documents folder is only deleted, to the recycle bin, when no database file
                ' was placed in its DB subfolder, so folders that hold a real .mdf are kept.
                If Not (System.IO.File.Exists(strDocsLocation & "\DB\" & DBName & ".mdf")) Then
                    My.Computer.FileSystem.DeleteDirectory(strDocsLocation, FileIO.DeleteDirectoryOption.DeleteAllContents, FileIO.RecycleOption.SendToRecycleBin)
                End If
            Catch ex As Exception
            End Try
            ' OpenSubKey returns Nothing when the server key is absent, so this line requires that
            ' key to exist. Clearing DBName marks the setup as not completed.
            Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DBName", "")
            End
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears DBName in the registry, then opens the SQL Server setup summary log with its
    ''' associated program. The path is fixed to the 160 Setup Bootstrap folder under Program Files.
    ''' </summary>
    Private Sub cmdOpenLogFile_Click(sender As Object, e As System.EventArgs) Handles cmdOpenLogFile.Click
        Try
            Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DBName", "")
            Process.Start("C:\Program Files\Microsoft SQL Server\160\Setup Bootstrap\Log\Summary.txt")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' End stops the whole process immediately, with no further cleanup.
    ''' </summary>
    Private Sub cmdClose_Click(sender As Object, e As System.EventArgs) Handles cmdClose.Click
        End
    End Sub

    ''' <summary>
    ''' Opens the SQL setup troubleshooting page in the default browser through the shell
    ''' association for web addresses.
    ''' </summary>
    Private Sub cmdSqlFailHelp_Click(sender As Object, e As System.EventArgs) Handles cmdSqlFailHelp.Click
        Try
            Process.Start("http://www.vendor.example/redir/sb/sqlsetupfail.TS.redir.htm")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts Installer on a separate thread so the form keeps painting while setup runs.
    ''' Exceptions thrown inside Installer happen on that thread and are handled by Installer's own
    ''' outer Try, not by this one.
    ''' </summary>
    Private Sub setupStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim thread As New Threading.Thread(AddressOf Installer)
            thread.Start()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole setup in a fixed order: read the registry, prepare SQL Server, install the
    ''' PDF iFilter, detach the old database, create, attach or extend the database, set the admin
    ''' password and certificates, register services and firewall rules, schedule backups, then
    ''' clear the registry and show the final state. Any exception that reaches the outer Catch
    ''' shows the "fail" state.
    ''' </summary>
    Public Sub Installer()
        Try
            ' Must be bound before any Invoke below, because every UI update from this worker
            ' thread goes through this delegate.
            showDispaly = New DisplaySafe(AddressOf changeLables)
            ' Each setting opens the server key again. Boolean values that are missing read as
            ' False through CBool.
            blnInstallDBbyUs = CBool(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("InstallDBbyUs"))
            saPwd = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SAPwd"))
            ' The sa password is stored encrypted and is decrypted once here; srvconnection and
            ' dbDetach read and decrypt it again on their own.
            Me.saPwd = DecryptString(saPwd, "", False)

            sqlInstanceName = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SQLInstanceName"))

            dbAdminPwd = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("Adminpwd"))
            Me.dbAdminPwd = DecryptString(dbAdminPwd, "", False)


            DBName = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBName"))
            blnDBExists = CBool(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBExists"))

            strDocsLocation = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DocsLocation"))
            blnFileStreamExist = CBool(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("FileStreamExist"))

            blnCulture = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("LNCULTURE"))

            DVSBsa = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBSa"))
            Me.DVSBsa = DecryptString(DVSBsa, "", False)

            databaseUser = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBUser"))

            ' Three paths follow: own instance with no SQL service yet (download, extract and run
            ' SQL setup), own instance whose service already exists (reuse it and enable
            ' FILESTREAM), and an external server (only install client components and start the
            ' browser).
            If (blnInstallDBbyUs = True) Then
                addIfilter()
                ' The full SQL Server install only runs when checkSQLServiceExists reports that
                ' the service is absent.
                If (checkSQLServiceExists() = False) Then
                    Try
                        ' Repeats download and extraction until UnRARFile succeeds. UnRARFile
                        ' returns False only after the user accepts a retry, and it has deleted
                        ' the archive by then, so the next SqlDownloading call downloads it again.
                        ' A failed download has already shown the "failsql" state, so the method
                        ' simply returns.
                        Do
                            If (SqlDownloading() = False) Then
                                Exit Sub
                            End If

                            ' Marks the database step as running before extraction and SQL setup
                            ' start.
                            Invoke(showDispaly, "database", True, False)
                        Loop While (UnRARFile() = False)
                        ' OS_type was already set by SqlDownloading, so the matching CLR types and
                        ' management objects are installed before SQL setup runs.
                        CLR_SMO_installation()

                        Dim sParams As String
                        ' A stored win2003User value selects command lines that run the full-text
                        ' service under that account with its decrypted password. Without it, the
                        ' full-text service runs as NT AUTHORITY\System.
                        If (Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("win2003User") IsNot Nothing) Then
                            'windows server 2003 path and windows server above 2003 and below 2008
                            If (Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("backup_network") IsNot Nothing) Then
                                bkUserName = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("bkUserName"))
                                bkPwd = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("bkPwd"))
                                bkPwd = DecryptString(bkPwd, "", False)
                                win2003User = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("win2003User"))
                                win2003Pwd = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("win2003pwd"))
                                win2003Pwd = DecryptString(win2003Pwd, "", False)

                                ' Only the Turkish culture adds /SQLCOLLATION=Turkish_CI_AS; every
                                ' other culture leaves the collation to SQL setup's default.
                                Select Case (blnCulture)
                                    Case ("tr-TR")
                                        ' Quiet install of the database engine and full-text
                                        ' search into the instance named melranex, with named
                                        ' pipes and TCP enabled, mixed-mode authentication using
                                        ' the sa password, the engine and browser set to automatic
                                        ' start, and FILESTREAMLEVEL=1 for T-SQL access. The
                                        ' instance name must stay in step with the MSSQL$MELRANEX
                                        ' service name used by the service helpers and the
                                        ' firewall rules.
                                        sParams = " /q /AddCurrentUserAsSQLAdmin /ACTION=Install /FEATURES=SQLEngine,FullText /INSTANCENAME=melranex /NPENABLED=1 /TCPENABLED=1 /SECURITYMODE=SQL /SAPWD=" & saPwd & " /SQLSVCACCOUNT=""NT AUTHORITY\System"" /SQLSVCSTARTUPTYPE=Automatic /FTSVCACCOUNT=""" + win2003User + """  /FTSVCPASSWORD=" & win2003Pwd & " /BROWSERSVCSTARTUPTYPE=Automatic /FTSVCSTARTUPTYPE=Automatic /IACCEPTSQLSERVERLICENSETERMS=TRUE /FILESTREAMLEVEL=1 /SQLCOLLATION=Turkish_CI_AS /hideconsole"
                                    Case Else
                                        sParams = " /q /AddCurrentUserAsSQLAdmin /ACTION=Install /FEATURES=SQLEngine,FullText /INSTANCENAME=melranex /NPENABLED=1 /TCPENABLED=1 /SECURITYMODE=SQL /SAPWD=" & saPwd & " /SQLSVCACCOUNT=""NT AUTHORITY\System"" /SQLSVCSTARTUPTYPE=Automatic /FTSVCACCOUNT=""" + win2003User + """  /FTSVCPASSWORD=" & win2003Pwd & " /BROWSERSVCSTARTUPTYPE=Automatic /FTSVCSTARTUPTYPE=Automatic /IACCEPTSQLSERVERLICENSETERMS=TRUE /FILESTREAMLEVEL=1 /hideconsole"
                                End Select

                            Else
                                'windows server 2003 path
                                win2003User = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("win2003User"))
                                win2003Pwd = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("win2003pwd"))
                                win2003Pwd = DecryptString(win2003Pwd, "", False)
                                Select Case (blnCulture)
                                    Case ("tr-TR")
                                        sParams = " /q /AddCurrentUserAsSQLAdmin /ACTION=Install /FEATURES=SQLEngine,FullText /INSTANCENAME=melranex /NPENABLED=1 /TCPENABLED=1 /SECURITYMODE=SQL /SAPWD=" & saPwd & " /SQLSVCACCOUNT=""NT AUTHORITY\System"" /SQLSVCSTARTUPTYPE=Automatic /FTSVCACCOUNT=""" + win2003User + """  /FTSVCPASSWORD=" & win2003Pwd & " /BROWSERSVCSTARTUPTYPE=Automatic /FTSVCSTARTUPTYPE=Automatic /IACCEPTSQLSERVERLICENSETERMS=TRUE /FILESTREAMLEVEL=1 /SQLCOLLATION=Turkish_CI_AS /hideconsole"
                                    Case Else
                                        sParams = " /q /AddCurrentUserAsSQLAdmin /ACTION=Install /FEATURES=SQLEngine,FullText /INSTANCENAME=melranex /NPENABLED=1 /TCPENABLED=1 /SECURITYMODE=SQL /SAPWD=" & saPwd & " /SQLSVCACCOUNT=""NT AUTHORITY\System"" /SQLSVCSTARTUPTYPE=Automatic /FTSVCACCOUNT=""" + win2003User + """  /FTSVCPASSWORD=" & win2003Pwd & " /BROWSERSVCSTARTUPTYPE=Automatic /FTSVCSTARTUPTYPE=Automatic /IACCEPTSQLSERVERLICENSETERMS=TRUE /FILESTREAMLEVEL=1 /hideconsole"
                                End Select
                            End If
                        Else
                            ' Without a dedicated full-text account, both engine and full-text
                            ' services run as NT AUTHORITY\System. The backup account is still
                            ' read when backup_network is set.
                            If (Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("backup_network") IsNot Nothing) Then
                                bkUserName = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("bkUserName"))
                                bkPwd = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("bkPwd"))
                                bkPwd = DecryptString(bkPwd, "", False)
                                Select Case (blnCulture)
                                    Case ("tr-TR")
                                        sParams = " /q /AddCurrentUserAsSQLAdmin /ACTION=Install /FEATURES=SQLEngine,FullText /INSTANCENAME=melranex /NPENABLED=1 /TCPENABLED=1 /SECURITYMODE=SQL /SAPWD=" & saPwd & " /SQLSVCACCOUNT=""NT AUTHORITY\System"" /SQLSVCSTARTUPTYPE=Automatic /FTSVCACCOUNT=""NT AUTHORITY\System"" /BROWSERSVCSTARTUPTYPE=Automatic /FTSVCSTARTUPTYPE=Automatic /IACCEPTSQLSERVERLICENSETERMS=TRUE /FILESTREAMLEVEL=1 /SQLCOLLATION=Turkish_CI_AS /hideconsole"
                                    Case Else
                                        sParams = " /q /AddCurrentUserAsSQLAdmin /ACTION=Install /FEATURES=SQLEngine,FullText /INSTANCENAME=melranex /NPENABLED=1 /TCPENABLED=1 /SECURITYMODE=SQL /SAPWD=" & saPwd & " /SQLSVCACCOUNT=""NT AUTHORITY\System"" /SQLSVCSTARTUPTYPE=Automatic /FTSVCACCOUNT=""NT AUTHORITY\System"" /BROWSERSVCSTARTUPTYPE=Automatic /FTSVCSTARTUPTYPE=Automatic /IACCEPTSQLSERVERLICENSETERMS=TRUE /FILESTREAMLEVEL=1 /hideconsole"
                                End Select
                            Else
                                Select Case (blnCulture)
                                    Case ("tr-TR")
                                        sParams = " /q /AddCurrentUserAsSQLAdmin /ACTION=Install /FEATURES=SQLEngine,FullText /INSTANCENAME=melranex /NPENABLED=1 /TCPENABLED=1 /SECURITYMODE=SQL /SAPWD=" & saPwd & " /SQLSVCACCOUNT=""NT AUTHORITY\System"" /SQLSVCSTARTUPTYPE=Automatic /FTSVCACCOUNT=""NT AUTHORITY\System"" /BROWSERSVCSTARTUPTYPE=Automatic /FTSVCSTARTUPTYPE=Automatic /IACCEPTSQLSERVERLICENSETERMS=TRUE /FILESTREAMLEVEL=1 /SQLCOLLATION=Turkish_CI_AS /hideconsole"
                                    Case Else
                                        sParams = " /q /AddCurrentUserAsSQLAdmin /ACTION=Install /FEATURES=SQLEngine,FullText /INSTANCENAME=melranex /NPENABLED=1 /TCPENABLED=1 /SECURITYMODE=SQL /SAPWD=" & saPwd & " /SQLSVCACCOUNT=""NT AUTHORITY\System"" /SQLSVCSTARTUPTYPE=Automatic /FTSVCACCOUNT=""NT AUTHORITY\System"" /BROWSERSVCSTARTUPTYPE=Automatic /FTSVCSTARTUPTYPE=Automatic /IACCEPTSQLSERVERLICENSETERMS=TRUE /FILESTREAMLEVEL=1 /hideconsole"
                                End Select
                            End If
                        End If
                        ' Blocks until SQL setup exits. Its exit code is not read; a failed
                        ' install is detected by start_sqlservices, which rethrows and lands in
                        ' the Catch below.
                        Process.Start(Application.StartupPath & "\SQL\SETUP.exe", sParams).WaitForExit()
                        ' Starts the new instance's service if it is stopped. An exception here,
                        ' for example because setup never created the service, goes to the SQLFAIL
                        ' handler.
                        start_sqlservices()
                        ' enable SQL Browser service setting
                        Try
                            ' A Start value of 2 makes the SQL Browser service start
                            ' automatically. Failure to write it is ignored, and the browser is
                            ' still started once below.
                            Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\SQLBrowser", True).SetValue("Start", 2)
                        Catch ex As Exception

                        End Try
                        ' The browser service lets clients reach the named instance without
                        ' knowing its port.
                        start_sqlbrowser()


                    Catch ex As Exception
                        ' Any failure while installing SQL Server ends Installer here: it logs,
                        ' shows the SQLFAIL state (which also clears DocsLocation) and skips every
                        ' later step.
                        WriteLogServer(ex.ToString)
                        Invoke(showDispaly, "SQLFAIL", False, False)
                        If show_error = True Then
                            MessageBox.Show(ex.ToString)
                        End If
                        Exit Sub
                    End Try
                Else
                    ' The instance already exists, so only bitness, the client components,
                    ' FILESTREAM on the MELRANEX instance and a service restart are needed.
                    If is64Bit() = True Then
                        OS_type = 64
                    Else : OS_type = 32
                    End If
                    Invoke(showDispaly, "database", True, False)
                    CLR_SMO_installation()
                    ' FILESTREAM is enabled on the existing instance before the service is
                    ' restarted below.
                    enableFileStream("MELRANEX")
                    ' When backup_network is set, startsqlservices switches the service logon to
                    ' the stored backup account and restarts the service. If that returns False,
                    ' the service is simply started instead.
                    If (Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("backup_network") IsNot Nothing) Then
                        bkUserName = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("bkUserName"))
                        bkPwd = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("bkPwd"))
                        If (startsqlservices(bkUserName, bkPwd)) = False Then
                            start_sqlservices()
                        End If

                    Else
                        ' Without a backup account, the service is stopped and started so it runs
                        ' again after enableFileStream.
                        restart_sqlservices()
                    End If
                End If

            Else
                ' External server: SQL Server is not installed here, but the local CLR types and
                ' management objects are still installed and the browser service is started.
                If is64Bit() = True Then
                    OS_type = 64
                Else : OS_type = 32
                End If
                Invoke(showDispaly, "database", True, False)
                CLR_SMO_installation()
                start_sqlbrowser()
            End If
            Try
                ' The PDF iFilter is installed only when it was requested, on 64-bit systems, and
                ' when the process Path does not already contain the iFilter folder. Errors here
                ' are logged and setup continues.
                If blnIFilter = True Then
                    If is64Bit() = True Then
                        OS_type = 64
                    Else : OS_type = 32
                    End If
                    If (OS_type = 64) Then
                        ' IndexOf returns -1 when the text is absent, so the body only runs when
                        ' no Adobe PDF iFilter entry is on Path yet.
                        If Environment.GetEnvironmentVariable("Path").IndexOf("Adobe\Adobe PDF iFilter") <= -1 Then
                            If IFilterDownloading() Then
                                UnZipFile(Application.StartupPath & "\SQL\PDFFilter64installer.zip")
                                ' Shell with Wait True blocks until the quiet msiexec install
                                ' finishes.
                                Shell("msiexec /i " & """" & Application.StartupPath & "\SQL\PDFFilter64installer.Msi" & """" & " /quiet /qn /norestart", AppWinStyle.Hide, True)
                                Dim newEnvironmentVariable As String
                                ' Appends the iFilter bin folder at its default install location,
                                ' for example "...;C:\Program Files\Adobe\Adobe PDF iFilter 9 for
                                ' 64-bit platforms\bin".
                                newEnvironmentVariable = Environment.GetEnvironmentVariable("Path") & ";" & "C:\Program Files\Adobe\Adobe PDF iFilter 9 for 64-bit platforms\bin"
                                ' Writes the machine-wide Path in the registry. The running
                                ' process keeps its old environment, so this affects only
                                ' processes started later.
                                Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Control\Session Manager\Environment", True).SetValue("Path", newEnvironmentVariable)
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                WriteLogServer(ex.ToString)
            End Try

            ' For its own instance, every session on DBName is killed first so that dbDetach can
            ' detach or drop the database without active connections blocking it.
            If (blnInstallDBbyUs = True) Then
                srvconnection()
                ' Removes any database already registered under DBName so its files can be
                ' attached again or a new database created.
                dbDetach()
            End If

            ' For the Turkish culture, the 64-bit helper runs with argument T and part of the
            ' instance name, and Installer waits for it to exit.
            If blnCulture = "tr-TR" Then
                Dim hostName As String
                ' Takes the text after the backslash: "SRV\INST" yields "INST", and a name with no
                ' backslash is passed whole.
                If sqlInstanceName.Contains("\") Then
                    hostName = sqlInstanceName.Split("\"c)(1)
                Else
                    hostName = sqlInstanceName
                End If
                Process.Start(Application.StartupPath & "\64bitHelper.exe", "T " & hostName & "").WaitForExit()
            End If

            ' Picks the database action: create when DBExists is False; otherwise attach the
            ' existing .mdf on its own instance, or add FILESTREAM storage on an external server.
            If (blnDBExists = False) Then
                ' A False result becomes an exception with a resource message, which sends
                ' Installer to the "fail" state.
                If CreateDatabase_Table_functions(sqlInstanceName, saPwd, DBName, strDocsLocation) = False Then
                    Throw New System.Exception(My.Resources.frmSetupSt_ErrorMsg1)
                End If
            Else
                If (blnInstallDBbyUs = True) Then
                    ' Attaches only when the .mdf exists in the DB subfolder. If the file is
                    ' missing, nothing is attached and setup continues.
                    If (System.IO.File.Exists(strDocsLocation & "\DB\" & DBName & ".mdf")) Then
                        If dbAtach(sqlInstanceName, saPwd, strDocsLocation, "SETUP", databaseUser) = False Then
                            Throw New System.Exception(My.Resources.frmSetupSt_ErrorMsg2)
                        End If
                    End If
                Else
                    ' Existing database on an external server without FILESTREAM: a uniquely named
                    ' FILESTREAM filegroup and file are added to it through a connection to
                    ' master.
                    If blnFileStreamExist = False Then
                        'code to ADD Filestream
                        connectionString = GetSQLConnectionStringBuilder(sqlInstanceName, databaseUser, saPwd, "master", "True", "True", Nothing, Nothing, Nothing)
                        conn = New SqlConnection(connectionString)
                        conn.Open()

                        Dim sqlcmmd As SqlCommand
                        Dim strloc As String
                        Dim strFileStream As String = "DVFStream"
                        sqlcmmd = New SqlCommand
                        sqlcmmd.Connection = conn
                        ' Finds a free FILESTREAM logical name: it tries DVFStream, then
                        ' DVFStream_0, DVFStream_1 and so on. If DVFStream and DVFStream_0 already
                        ' exist, the loop stops at DVFStream_1.
                        Dim c As Integer = 0
                        Dim iExit As Boolean = False
                        While iExit = False
                            sqlcmmd.CommandText = "SELECT COUNT(*) FROM SYS.master_files WHERE NAME='" & strFileStream & "' and type_desc='FILESTREAM'"
                            If Convert.ToInt16(sqlcmmd.ExecuteScalar()) = 0 Then
                                iExit = True
                            Else
                                ' The first suffix is 0, because c is read before it is
                                ' incremented.
                                strFileStream = "DVFStream_" & c
                                c += 1
                            End If
                        End While

                        sqlcmmd = New SqlCommand
                        sqlcmmd.CommandText = "SELECT FILENAME FROM MASTER..SYSDATABASES WHERE NAME=@DBNAME"
                        sqlcmmd.Parameters.AddWithValue("@DBNAME", If(DBName, ""))
                        sqlcmmd.Connection = conn
                        ' Primary file path of the database; ExecuteScalar returns Nothing if no
                        ' database of that name exists, and the Substring below then throws into
                        ' the "fail" path.
                        strloc = sqlcmmd.ExecuteScalar
                        ' Drops the file name: "D:\Data\DB\x.mdf" becomes "D:\Data\DB".
                        strloc = strloc.Substring(0, strloc.LastIndexOf("\"))
                        ' Climbs one more folder and appends the filegroup name: "D:\Data\DB"
                        ' becomes "D:\Data\DVFStream". CreateDatabase_Table_functions instead
                        ' keeps the DB folder, giving "D:\Data\DB\DVFStream".
                        strloc = strloc.Substring(0, strloc.LastIndexOf("\")) & "\" & strFileStream


                        sqlcmmd = New SqlCommand
                        ' One batch adds the FILESTREAM filegroup and then the container file in
                        ' it. SQL Server creates the container folder itself. The database name is
                        ' bracketed with "]" doubled, and single quotes in the path are doubled.
                        sqlcmmd.CommandText = "ALTER database [" & DBName.Replace("]", "]]") & "] ADD FILEGROUP " & strFileStream & " CONTAINS FILESTREAM ALTER database [" & DBName.Replace("]", "]]") & "] ADD FILE ( NAME= '" & strFileStream & "', FILENAME = '" & strloc.Replace("'", "''") & "' ) TO FILEGROUP " & strFileStream & " "
                        sqlcmmd.Connection = conn
                        sqlcmmd.ExecuteNonQuery()
                    End If

                End If
            End If

            Try
                ' Restores the certificate folder from its copy only when the main folder is
                ' missing, so an existing DVCERTS folder is never replaced.
                If Not (IO.Directory.Exists(Application.StartupPath & "\DVCERTS")) AndAlso (IO.Directory.Exists(Application.StartupPath & "\DVCERTS_COPY")) Then
                    IO.Directory.Move(Application.StartupPath & "\DVCERTS_COPY", Application.StartupPath & "\DVCERTS")
                End If
            Catch ex As Exception
                WriteLogServer(ex.ToString)
            End Try

            Try

                ' Opens a new connection to the application database, since the connection from
                ' database creation is already closed.
                connectionString = GetSQLConnectionStringBuilder(sqlInstanceName, databaseUser, saPwd, DBName, "True", "True", Nothing, Nothing, Nothing)
                conn = New SqlConnection(connectionString)
                conn.Open()
                Dim upt As New SqlCommand
                upt.CommandText = "UPDATE USERMASTER SET PASSWARD=@PASSWARD WHERE USERID='UR0001'"
                ' Stores the Adminpwd registry string as read, without DecryptString, as the
                ' password of user UR0001. This runs after Default_xmlIcon, so this value is the
                ' one left in the table.
                upt.Parameters.AddWithValue("@PASSWARD", If(CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("Adminpwd")), ""))
                upt.Connection = conn
                upt.ExecuteNonQuery()

                Try
                    ' Certificate installation has its own Try, so a failure there is logged and
                    ' the connection below is still closed.
                    InstallCerts(True)
                Catch ex As Exception
                    WriteLogServer(ex.ToString)
                    If show_error = True Then
                        MessageBox.Show(ex.ToString)
                    End If
                End Try

                conn.Close()
                conn.Dispose()
                upt.Dispose()
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                If show_error = True Then
                    MessageBox.Show(ex.ToString)
                End If
            End Try
            ' Marks the database step done and the service step as running.
            Invoke(showDispaly, "database", False, False)

            Invoke(showDispaly, "service", True, False)
            ' Registers performance counters before the services that may use them are installed.
            performanceCounter()

            ' Each service is installed through InstallUtil only when chkAllServicesStatus reports
            ' it missing, so rerunning setup does not register services twice. Shell with Wait
            ' True runs the installs one after another.
            If Not (chkAllServicesStatus("fileserver")) Then
                Dim products As String
                If (blnEnterpriseEdition) = True Then
                    products = "Melranex Enterprise"
                Else
                    products = "Melranex Small Business"
                End If
                ' The file server service description is a resource format string filled with the
                ' edition name picked above.
                Shell("""" & Application.StartupPath & "\InstallUtil.exe" & """" & " """ & Application.StartupPath & "\dvServer.exe" & """" & " /name=MelranexFileServer  /desc=""" & String.Format(My.Resources.ServiceDesc_FileServer, products) & """" & " /account=localsystem /LogFile="""" ", AppWinStyle.Hide, True)
            End If
            If Not (chkAllServicesStatus("ocr")) Then
                Shell("""" & Application.StartupPath & "\InstallUtil.exe" & """" & " """ & Application.StartupPath & "\bin\dvOCRSB.exe" & """" & " /name=MelranexOCRSB  /desc=""" & My.Resources.ServiceDesc_OCR & """" & " /account=localsystem /LogFile="""" ", AppWinStyle.Hide, True)
            End If
            If Not (chkAllServicesStatus("misc")) Then
                Shell("""" & Application.StartupPath & "\InstallUtil.exe" & """" & " """ & Application.StartupPath & "\dvJbs.exe" & """" & " /name=MelranexJobs  /desc=""" & My.Resources.ServiceDesc_Misc & """" & " /account=localsystem /LogFile="""" ", AppWinStyle.Hide, True)
            End If
            If Not (chkAllServicesStatus("email")) Then
                Shell("""" & Application.StartupPath & "\InstallUtil.exe" & """" & " """ & Application.StartupPath & "\dvAlerts.exe" & """" & " /name=MelranexAlerts  /desc=""" & My.Resources.ServiceDesc_Email & """" & " /account=localsystem /LogFile="""" ", AppWinStyle.Hide, True)
            End If
            ' The email capture service is only installed when ShowEmailCapture is set.
            If (ShowEmailCapture = True) Then
                If Not (chkAllServicesStatus("emailcap")) Then
                    Shell("""" & Application.StartupPath & "\InstallUtil.exe" & """" & " """ & Application.StartupPath & "\dvemlcap.exe" & """" & " /name=MelranexEmailCapture  /desc=""Captures emails & attachments from various email accounts"" /account=localsystem /LogFile="""" ", AppWinStyle.Hide, True)
                End If
            End If

            ' Firewall rules are added only when setup was asked for them.
            If blnFireWall = True Then
                AddFireWallException()
            End If
            Invoke(showDispaly, "service", False, False)
            Try
                ' Removes an Install.utillog file from the desktop if one exists; any error is
                ' ignored.
                If IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Install.utillog") = True Then
                    IO.File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Install.utillog")
                End If
            Catch ex As Exception

            End Try

            ' Backup tasks are scheduled only for the instance this setup installed.
            If (blnInstallDBbyUs = True) Then
                setSchdule()
            End If

            ' The registry cleanup runs before the final state is shown, and only when every step
            ' above completed without an uncaught exception.
            deleteRegistry()
            Invoke(showDispaly, "final", False, False)

        Catch ex As Exception
            ' Any exception that escapes the steps above ends setup here: it is logged and the
            ' "fail" state shows the log file path.
            WriteLogServer(ex.ToString)
            Invoke(showDispaly, "fail", False, False)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Runs lodctr twice and waits for each: first with R to rebuild the performance counter
    ''' settings, then to load the .NET counter definitions from corperfmonsymbols.ini in the
    ''' runtime folder.
    ''' </summary>
    Public Sub performanceCounter()
        Try
            Shell("""" & Environment.ExpandEnvironmentVariables("%windir%\system32") & "\lodctr.exe" & """" & " R " & """", AppWinStyle.Hide, True)
            ' GetFrameworkDirectory ends with a backslash, so the ini file name is appended
            ' directly.
            Shell("""" & Environment.ExpandEnvironmentVariables("%windir%\system32") & "\lodctr.exe """ & GetFrameworkDirectory() & "corperfmonsymbols.ini """"", AppWinStyle.Hide, True)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Builds the runtime folder from the framework's InstallRoot registry value and the running
    ''' CLR version. For example, InstallRoot "C:\Windows\Microsoft.NET\Framework64\" and version
    ''' 4.0.30319 give "C:\Windows\Microsoft.NET\Framework64\v4.0.30319\".
    ''' </summary>
    Public Function GetFrameworkDirectory() As String
        Try
            Dim regView As String = "Software\Microsoft\.NetFramework"
            Dim regViewKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(regView, False)
            ' Fetch the value of the InstallRoot entry from NDP hive.
            Dim installRoot As String = regViewKey.GetValue("InstallRoot").ToString
            ' Form the return string using the version of the runtime.
            Dim currentRuntime As String = [String].Format("v{0}.{1}.{2}\", _
            Environment.Version.Major, Environment.Version.Minor, Environment.Version.Build)
            ' Path.Combine adds a separator only if InstallRoot lacks a trailing one.
            Return System.IO.Path.Combine(installRoot, currentRuntime)
        Catch ex As Exception
            ' On failure the function falls through and returns Nothing, so the caller's lodctr
            ' path is incomplete.
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Installs the bundled PowerShell update only on 32-bit systems: "SERVER" picks the Server
    ''' 2003 package and "XP" the XP package; any other value, or a 64-bit system, does nothing.
    ''' </summary>
    Public Sub powershell_installation_WIN2003(ByVal os As String)
        WriteLogServer("OS IS: " & os)
        Try
            If (OS_type = 32) Then
                If (os = "SERVER") Then
                    Shell("""" & Application.StartupPath & "\WindowsServer2003-KB926139-v2-x86-ENU.exe"" /q /norestart", AppWinStyle.Hide, True)
                ElseIf (os = "XP") Then
                    Shell("""" & Application.StartupPath & "\WindowsXP-KB926139-v2-x86-ENU.exe"" /q /norestart", AppWinStyle.Hide, True)
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Installs the CLR types and management object packages through their .msi file association
    ''' and waits for each one. OS_type 32 installs the x86 packages only, 64 installs both x64 and
    ''' x86, and any other value installs nothing.
    ''' </summary>
    Public Sub CLR_SMO_installation()
        Try
            If (OS_type = 32) Then
                Process.Start(Application.StartupPath & "\SQLSysClrTypes_X86.msi", "/q").WaitForExit()
                Process.Start(Application.StartupPath & "\SharedManagementObjects_X86.msi", "/q").WaitForExit()
            ElseIf (OS_type = 64) Then
                Process.Start(Application.StartupPath & "\SQLSysClrTypes_X64.msi", "/q").WaitForExit()
                Process.Start(Application.StartupPath & "\SharedManagementObjects_X64.msi", "/q").WaitForExit()

                Process.Start(Application.StartupPath & "\SQLSysClrTypes_X86.msi", "/q").WaitForExit()
                Process.Start(Application.StartupPath & "\SharedManagementObjects_X86.msi", "/q").WaitForExit()
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Ends every session on the database before it is detached. It reads the instance, decrypted
    ''' sa password, database name and user into the shared fields, connects through SMO, and
    ''' returns early when no session uses the database.
    ''' </summary>
    Private Sub srvconnection()
        Try
            ' The key is opened writable here, although the method only reads values from it.
            sqlInstanceName = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("SQLInstanceName"))
            saPwd = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("SAPwd"))
            saPwd = DecryptString(saPwd, "", False)
            DBName = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("DBName"))
            dbUserName = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("DBUser"))
            ' Uses the module-level dbUserName, which is set from DBUser just above.
            Dim ssc As New ServerConnection(sqlInstanceName, dbUserName, saPwd)
            Dim srv As New Server(ssc)
            Try
                ' DB_ID returns NULL for an unknown name, so the count is 0 and the method exits.
                ' Errors from this query are ignored and the code falls through to the kill step.
                If srv.ConnectionContext.ExecuteScalar("SELECT COUNT(*) FROM MASTER..SYSPROCESSES WHERE DBID = DB_ID('" & If(DBName, "").Replace("'", "''") & "')") = 0 Then
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
            ' KillAllProcesses runs only when SMO finds a database of that name on the server.
            If Not (srv.Databases(DBName) Is Nothing) Then
                srv.KillAllProcesses(DBName)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Removes the database registered under DBName from the server. It re-reads the registry and
    ''' connects to the server default database. If the primary file still exists on disk, it
    ''' detaches and keeps full-text index files; otherwise it takes the database offline and drops
    ''' it. If no such database exists it returns without changes.
    ''' </summary>
    Public Sub dbDetach()
        DBName = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBName"))
        sqlInstanceName = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SQLInstanceName"))
        saPwd = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SAPwd"))
        Me.saPwd = DecryptString(saPwd, "", False)

        ' Passes Nothing for the database, so the connection opens in the login's default
        ' database; the catalog queries below do not depend on it.
        Dim conn = New SqlConnection(GetSQLConnectionStringBuilder(sqlInstanceName, databaseUser, saPwd, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing))
        Try
            conn.Open()
            Dim checkQuery1 = New SqlCommand("SELECT COUNT(*) FROM SYS.DATABASES WHERE [NAME] = @DBNAME")
            checkQuery1.Parameters.AddWithValue("@DBNAME", If(DBName, ""))
            checkQuery1.Connection = conn
            ' A count of 0 means nothing is registered under DBName, so there is nothing to
            ' detach.
            If (checkQuery1.ExecuteScalar() = 0) Then
                checkQuery1.Dispose()
                conn.Dispose()
                Exit Sub
            Else
                Dim sqlcmmd As SqlCommand
                sqlcmmd = New SqlCommand
                sqlcmmd.CommandText = "SELECT FILENAME FROM MASTER..SYSDATABASES WHERE NAME=@DBNAME"
                sqlcmmd.Parameters.AddWithValue("@DBNAME", If(DBName, ""))
                sqlcmmd.Connection = conn
                ' ExecuteScalar returns the primary file path from sysdatabases. A file that
                ' exists on disk means the database can be detached and attached later.
                If ((System.IO.File.Exists(sqlcmmd.ExecuteScalar))) Then
                    sqlcmmd = New SqlCommand
                    ' Detaching leaves the files in place, and keepfulltextindexfile keeps the
                    ' full-text index files for a later attach.
                    sqlcmmd.CommandText = "EXEC MASTER.DBO.SP_DETACH_DB @DBNAME = @DB, @keepfulltextindexfile=N'true'"
                    sqlcmmd.Parameters.AddWithValue("@DB", If(DBName, ""))
                Else
                    Try
                        ' With the primary file missing, the database is forced offline, rolling
                        ' back open transactions, before it is dropped. A failure is logged and
                        ' the drop is still attempted.
                        sqlcmmd.CommandText = "ALTER DATABASE [" & DBName.Replace("]", "]]") & "] SET OFFLINE WITH ROLLBACK IMMEDIATE"
                        sqlcmmd.Connection = conn
                        sqlcmmd.ExecuteNonQuery()
                    Catch ex As Exception
                        WriteLogServer("Error while taking database to offline from setup wizard" & ex.ToString)
                    End Try

                    sqlcmmd = New SqlCommand
                    ' Drops the registration. The database name is bracketed and any "]" in it is
                    ' doubled.
                    sqlcmmd.CommandText = "DROP DATABASE [" & DBName.Replace("]", "]]") & "]"
                End If
                ' Runs whichever command was chosen: the detach, or the drop.
                sqlcmmd.Connection = conn
                sqlcmmd.ExecuteNonQuery()
                checkQuery1.Dispose()
                conn.Dispose()
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        Finally
            ' The connection is disposed here on every path. SqlConnection.Dispose may be called
            ' more than once.
            conn.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Makes sure SQL setup files are present before extraction. It returns True when the archive
    ''' or an extracted SETUP.exe exists, or after a successful download. On a failed download it
    ''' deletes any partial archive, shows "failsql" and returns False. It also sets OS_type, which
    ''' the installer steps after it rely on.
    ''' </summary>
    Public Function SqlDownloading() As Boolean
        Try
            ' When this setup does not install its own instance, nothing is downloaded and the
            ' result is True.
            If (blnInstallDBbyUs = True) Then
                If is64Bit() = True Then
                    OS_type = 64
                Else : OS_type = 32
                End If
                ' The 32-bit and 64-bit branches do the same thing; the bitness only reaches the
                ' download request through OS_type.
                If OS_type = 32 Then
                    ' An archive already on disk is taken as complete, and UnRARFile extracts it
                    ' next.
                    If System.IO.File.Exists(Application.StartupPath & "\SQL\SQL22.7z") = True Then
                        Return True
                    Else
                        ' An extracted SETUP.exe means an earlier run finished extraction, so no
                        ' download is needed.
                        If (System.IO.File.Exists(Application.StartupPath & "\SQL\SETUP.exe") = False) Then
                            Invoke(showDispaly, "download", True, False)
                            ' DownloadSQL asks the server for the package location and streams it
                            ' to SQL22.7z, showing progress.
                            If DownloadSQL() = False Then
                                If System.IO.File.Exists(Application.StartupPath & "\SQL\SQL22.7z") = True Then
                                    Try
                                        System.IO.File.Delete(Application.StartupPath & "\SQL\SQL22.7z")
                                    Catch ex As Exception
                                    End Try
                                End If
                                Invoke(showDispaly, "failsql", False, False)
                                ' False makes Installer return without running SQL setup.
                                Return False
                            Else
                                Invoke(showDispaly, "download", False, False)
                            End If
                        End If

                    End If

                Else
                    If System.IO.File.Exists(Application.StartupPath & "\SQL\SQL22.7z") = True Then
                        Return True
                    Else
                        If (System.IO.File.Exists(Application.StartupPath & "\SQL\SETUP.exe") = False) Then
                            Invoke(showDispaly, "download", True, False)
                            If DownloadSQL() = False Then
                                If (System.IO.File.Exists(Application.StartupPath & "\SQL\SQL22.7z")) = True Then
                                    Try
                                        System.IO.File.Delete(Application.StartupPath & "\SQL\SQL22.7z")
                                    Catch ex As Exception
                                    End Try
                                End If
                                Invoke(showDispaly, "failsql", False, False)
                                Return False
                            Else
                                Invoke(showDispaly, "download", False, False)
                            End If
                        End If

                    End If

                End If
            End If
            ' If an exception is thrown above, the empty Catch lets the function fall through and
            ' return False.
            Return True
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Makes sure the 64-bit PDF iFilter zip is present. It returns True if the zip already exists
    ''' or the download succeeds. After a failed download it deletes any partial file and returns
    ''' False. On a 32-bit system it returns True without doing anything.
    ''' </summary>
    Public Function IFilterDownloading() As Boolean
        Try
            If OS_type = 64 Then
                If (System.IO.File.Exists(Application.StartupPath & "\SQL\PDFFilter64installer.zip")) Then
                    Return True
                Else
                    If ((System.IO.File.Exists(Application.StartupPath & "\SQL\PDFFilter64installer.zip")) = False) Then
                        If (DownloadIFilter() = False) Then
                            If (System.IO.File.Exists(Application.StartupPath & "\SQL\PDFFilter64installer.zip")) = True Then
                                Try
                                    System.IO.File.Delete(Application.StartupPath & "\SQL\PDFFilter64installer.zip")
                                Catch ex As Exception
                                End Try
                            End If
                            ' A failed download returns False after removing the partial zip, so a
                            ' later call starts over.
                            Return False
                        End If
                    End If
                End If
            End If
            ' Reached after a successful download, or right away when OS_type is not 64.
            Return True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Extracts SQL22.7z into the SQL folder with the bundled 7z.exe when SETUP.exe is not yet
    ''' there, then deletes the archive. A 7z failure does not throw, so only exceptions raised in
    ''' this method lead to the retry dialog.
    ''' </summary>
    Public Function UnRARFile() As Boolean
        Try
            Dim UnRAR As String
            ' If SETUP.exe is already present, extraction is skipped and the method returns True.
            If System.IO.File.Exists(Application.StartupPath & "\SQL\SETUP.exe") = False Then
                ' x keeps folder paths, -y answers yes to every prompt, and -o sets the output
                ' folder with no space after it, for example -o"C:\App\SQL".
                UnRAR = Application.StartupPath & "\SQL\7z.exe x -y -o" & """" & Application.StartupPath & "\SQL"" " & """" & Application.StartupPath & "\SQL\SQL22.7z" & """"
                WriteLogServer(UnRAR)
                Shell(UnRAR, AppWinStyle.Hide, True)
                ' Shell waits for 7z to exit before this short pause and the archive deletion.
                System.Threading.Thread.Sleep(30)
                ' The archive is deleted after extraction, so the next SqlDownloading call sees
                ' SETUP.exe and does not download again.
                If System.IO.File.Exists(Application.StartupPath & "\SQL\SQL22.7z") = True Then
                    System.IO.File.Delete(Application.StartupPath & "\SQL\SQL22.7z")
                End If
            End If
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            ' Shows the extraction failure dialog on the UI thread. OK deletes the archive and
            ' returns False so Installer downloads again. Any other answer clears DBName and ends
            ' the process.
            If (Invoke(showDispaly, "UNRARFAILED", False, False) = True) Then
                If System.IO.File.Exists(Application.StartupPath & "\SQL\SQL22.7z") = True Then
                    System.IO.File.Delete(Application.StartupPath & "\SQL\SQL22.7z")
                End If
                Return False
            Else
                Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DBName", "")
                End
            End If
        End Try
    End Function

    ''' <summary>
    ''' Extracts a zip with the DevExpress ZipArchive into the folder that holds it and then deletes
    ''' the zip. It returns True even when the file does not exist. On an exception it logs and
    ''' returns False, the default value.
    ''' </summary>
    Public Function UnZipFile(ByVal strFilename As String) As Boolean
        Try
            If System.IO.File.Exists(strFilename) = True Then
                Dim ziparch As DevExpress.Compression.ZipArchive
                ' Read opens the archive from the given path, and it is disposed before the zip is
                ' deleted so the file is no longer in use.
                ziparch = DevExpress.Compression.ZipArchive.Read(strFilename)
                System.Threading.Thread.Sleep(30)
                ' Entries are extracted next to the zip, so PDFFilter64installer.zip yields the
                ' .Msi in the same SQL folder.
                ziparch.Extract(IO.Path.GetDirectoryName(strFilename))
                System.Threading.Thread.Sleep(30)
                ziparch.Dispose()
                If System.IO.File.Exists(strFilename) = True Then
                    System.IO.File.Delete(strFilename)
                End If
            End If
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Starts the MSSQL$MELRANEX service only when it is Stopped, and waits with no timeout until
    ''' it runs. Unlike the other service helpers it rethrows, so Installer's SQL install block can
    ''' show the SQLFAIL state.
    ''' </summary>
    Public Sub start_sqlservices()
        Try
            docsSQL = New ServiceProcess.ServiceController("MSSQL$MELRANEX")
            docsSQL.Refresh()

            ' Refresh above makes Status current. Any state other than Stopped, such as a start
            ' already pending, is left alone.
            If (docsSQL.Status = ServiceProcess.ServiceControllerStatus.Stopped) Then
                docsSQL.Start()
                docsSQL.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running)
            End If
            docsSQL.Dispose()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            ' Throw ex passes the error on to the caller after logging.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Stops the instance service if it is running, then starts it again if it is stopped, waiting
    ''' with no timeout each time. Errors are logged and not passed on.
    ''' </summary>
    Public Sub restart_sqlservices()
        Try
            docsSQL = New ServiceProcess.ServiceController("MSSQL$MELRANEX")
            docsSQL.Refresh()

            If (docsSQL.Status = ServiceProcess.ServiceControllerStatus.Running) Then
                docsSQL.Stop()
                docsSQL.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped)
            End If
            ' The status is refreshed again so the start check sees the result of the stop.
            docsSQL.Refresh()
            If (docsSQL.Status = ServiceProcess.ServiceControllerStatus.Stopped) Then
                docsSQL.Start()
                docsSQL.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running)
            End If
            docsSQL.Dispose()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts SQL Browser if it is stopped and waits up to two seconds. If it is not running by
    ''' then, WaitForStatus throws a timeout exception, which is logged and otherwise ignored.
    ''' </summary>
    Public Sub start_sqlbrowser()
        Try
            Dim timeout As TimeSpan = System.TimeSpan.FromSeconds(2)
            sqlBrowser = New ServiceProcess.ServiceController("SQLBrowser")
            Try
                sqlBrowser.Refresh() 'SQLBrowser
                If (sqlBrowser.Status = ServiceProcess.ServiceControllerStatus.Stopped) Then
                    sqlBrowser.Start()
                    sqlBrowser.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running, timeout)
                End If
            Finally
                ' Finally disposes the controller even when Start or the wait throws.
                sqlBrowser.Dispose()
            End Try
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Creates or extends the application database and always closes the shared connection
    ''' afterwards. On its own instance it attaches an existing .mdf, or creates the database from
    ''' the embedded scripts in order: database, tables, functions, procedures, default eForms,
    ''' login. On an external server it runs the same object scripts with DVSB renamed to DBName. It
    ''' returns True on success; on failure it returns False and drops a database it had just
    ''' created.
    ''' </summary>
    Public Function CreateDatabase_Table_functions(ByVal InstanceName As String, ByVal saPwd As String, ByVal DBName As String, ByVal strDocsLocation As String) As Boolean
        Try
            ' The DB subfolder must exist before the database script places its files there.
            If (blnInstallDBbyUs = True) Then
                If Not (System.IO.Directory.Exists((strDocsLocation & "\DB"))) Then
                    System.IO.Directory.CreateDirectory((strDocsLocation & "\DB"))
                End If
            End If
            Application.DoEvents()
            If blnInstallDBbyUs = True Then
                ' An .mdf already in place is attached instead of creating a new database, and the
                ' method returns at once.
                If System.IO.File.Exists(strDocsLocation & "\DB\" & DBName & ".mdf") = True Then
                    If dbAtach(InstanceName, saPwd, strDocsLocation, "SETUP", databaseUser) = True Then
                        CreateDatabase_Table_functions = True
                    Else
                        CreateDatabase_Table_functions = False
                    End If
                    Exit Function
                End If

                ' Removes NTFS compression from the documents folder before any database file is
                ' created under it.
                uncompressFolder()

                ' The scripts are run against master so that the database script can create the
                ' database.
                connectionString = GetSQLConnectionStringBuilder(InstanceName, databaseUser, saPwd, "master", "True", "True", Nothing, Nothing, Nothing)
                conn = New SqlConnection(connectionString)
                conn.Open()

                ' Turkish setups load OS full-text resources before any full-text objects are
                ' created.
                If blnCulture = "tr-TR" Then
                    loadOsResources(conn)
                End If

                Dim src As New ServerConnection(conn)
                sqlServer = New Server(src)

                Dim sqlCmmd As SqlCommand
                sqlCmmd = New SqlCommand
                ' filestream_access_level 1 enables T-SQL FILESTREAM access, which the tables with
                ' FILESTREAM columns need.
                sqlCmmd.CommandText = "EXEC sp_configure filestream_access_level, 1 RECONFIGURE WITH OVERRIDE"
                sqlCmmd.Connection = conn
                sqlCmmd.ExecuteNonQuery()


                Dim str As String
                ' Each script is an embedded resource looked up next to this form's type and read
                ' in full. SMO's ExecuteNonQuery can run scripts that contain GO separators.
                Dim strsrc As New IO.StreamReader(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(MyBase.GetType, "DVSBDATABASE.sql"))
                str = strsrc.ReadToEnd()
                strsrc.Close()
                strsrc.Dispose()

                ' Rewrites the default folders in the script to the chosen location, for example
                ' "C:\DVSB Data\DB" to "E:\Docs\DB". String.Replace is case-sensitive, so the
                ' script must use this exact text.
                str = str.Replace("C:\DVSB Data\DB", strDocsLocation & "\DB")

                str = str.Replace("C:\DVSB Data", strDocsLocation)
                sqlServer.ConnectionContext.ExecuteNonQuery(str)
                WriteLogServer("Database created...")

                Dim strtable As String
                Dim strsrc1 As New IO.StreamReader(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(MyBase.GetType, "DVSBTABLE.sql"))
                strtable = strsrc1.ReadToEnd()
                strsrc1.Close()
                strsrc1.Dispose()
                sqlServer.ConnectionContext.ExecuteNonQuery(strtable)
                WriteLogServer("Tables created...")

                Dim strfunc As String
                Dim strsrc2 As New IO.StreamReader(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(MyBase.GetType, "DVSBFUN.sql"))
                strfunc = strsrc2.ReadToEnd()
                strsrc2.Close()
                strsrc2.Dispose()
                sqlServer.ConnectionContext.ExecuteNonQuery(strfunc)
                WriteLogServer("Functions created...")


                Dim strproc As String
                Dim strsrc3 As New IO.StreamReader(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(MyBase.GetType, "DVSBPROC.sql"))
                strproc = strsrc3.ReadToEnd()
                strsrc3.Close()
                strsrc3.Dispose()

                ' Puts the sample database name into the procedure script. The pattern has no
                ' regex special characters, so it matches the placeholder literally.
                strproc = Regex.Replace(strproc, "<<SampleXXXDatabase>>", SampleDatabase)
                WriteLogServer("Selected Sample Database: " & SampleDatabase)

                sqlServer.ConnectionContext.ExecuteNonQuery(strproc)
                WriteLogServer("Procedures created...")

                Dim stdefaultEForms As String
                Dim strsrc4 As New IO.StreamReader(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(MyBase.GetType, "DEFAULTEFORMS.sql"))
                stdefaultEForms = strsrc4.ReadToEnd()
                strsrc4.Close()
                strsrc4.Dispose()
                sqlServer.ConnectionContext.ExecuteNonQuery(stdefaultEForms)
                WriteLogServer("Default eForms created...")

                Dim strCreateLogin As String
                Dim strsrc5 As New IO.StreamReader(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(MyBase.GetType, "CREATEMELRANEXLOGIN.sql"))
                strCreateLogin = strsrc5.ReadToEnd()
                strsrc5.Close()
                strsrc5.Dispose()

                ' Single quotes are doubled so the password stays inside the T-SQL string literal:
                ' a'b becomes a''b.
                DVSBsa = DVSBsa.ToString.Replace("'", "''")
                strCreateLogin = strCreateLogin.Replace("DVSBSA_8uSr@CLd8", DVSBsa)
                ' The login is created last, after every object the scripts define.
                sqlServer.ConnectionContext.ExecuteNonQuery(strCreateLogin)
                WriteLogServer("Melranex login created...")


            ElseIf (blnInstallDBbyUs = False) Then
                ' External server: the database already exists, so the database script is skipped
                ' and only the object scripts run.
                connectionString = GetSQLConnectionStringBuilder(InstanceName, databaseUser, saPwd, "master", "True", "True", Nothing, Nothing, Nothing)
                conn = New SqlConnection(connectionString)
                conn.Open()
                If blnCulture = "tr-TR" Then
                    loadOsResources(conn)
                End If


                Dim srcbk As New ServerConnection(conn)
                sqlServer = New Server(srcbk)

                Dim sqlCmmd As SqlCommand
                sqlCmmd = New SqlCommand
                sqlCmmd.CommandText = "EXEC sp_configure filestream_access_level, 1 RECONFIGURE WITH OVERRIDE"
                sqlCmmd.Connection = conn
                sqlCmmd.ExecuteNonQuery()

                Dim strpath As String
                Dim strfsname As String
                ' No FILESTREAM storage yet: a free logical name is found (DVFStream, DVFStream_0,
                ' ...) and a filegroup is added.
                If blnFileStreamExist = False Then
                    sqlCmmd = New SqlCommand
                    sqlCmmd.Connection = conn
                    Dim c As Integer = 0
                    strfsname = "DVFStream"
                    Dim iExit As Boolean = False
                    While iExit = False
                        sqlCmmd.CommandText = "SELECT COUNT(*) FROM SYS.master_files WHERE NAME='" & strfsname & "' and type_desc='FILESTREAM'"
                        If Convert.ToInt16(sqlCmmd.ExecuteScalar()) = 0 Then
                            iExit = True
                        Else
                            strfsname = "DVFStream_" & c
                            c += 1
                        End If
                    End While
                    sqlCmmd = New SqlCommand
                    sqlCmmd.CommandText = "SELECT FILENAME FROM MASTER..SYSDATABASES WHERE NAME=@DBNAME"
                    sqlCmmd.Parameters.AddWithValue("@DBNAME", If(DBName, ""))
                    sqlCmmd.Connection = conn
                    strpath = sqlCmmd.ExecuteScalar
                    ' Keeps the folder of the primary file: "D:\Data\DB\x.mdf" gives
                    ' "D:\Data\DB\DVFStream".
                    strpath = strpath.Substring(0, strpath.LastIndexOf("\")) & "\" & strfsname

                    sqlCmmd = New SqlCommand
                    sqlCmmd.CommandText = "ALTER database [" & DBName.Replace("]", "]]") & "] ADD FILEGROUP " & strfsname & " CONTAINS FILESTREAM ALTER database [" & DBName.Replace("]", "]]") & "] ADD FILE ( NAME= '" & strfsname & "', FILENAME = '" & strpath.Replace("'", "''") & "' ) TO FILEGROUP " & strfsname & " "
                    sqlCmmd.Connection = conn
                    sqlCmmd.ExecuteNonQuery()
                Else
                    sqlCmmd = New SqlCommand
                    ' With FILESTREAM already present, the logical name of its file is read and
                    ' reused when rewriting the table script.
                    sqlCmmd.CommandText = "SELECT NAME FROM SYS.master_files WHERE database_id = DB_ID(@DBNAME) and type_desc='FILESTREAM'"
                    sqlCmmd.Parameters.AddWithValue("@DBNAME", If(DBName, ""))
                    sqlCmmd.Connection = conn
                    strfsname = CStr(sqlCmmd.ExecuteScalar())
                End If

                Dim strtable As String
                Dim strsrc1 As New IO.StreamReader(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(MyBase.GetType, "DVSBTABLE.sql"))
                strtable = strsrc1.ReadToEnd()
                strsrc1.Close()
                strsrc1.Dispose()
                ' The word boundaries replace DVSB only as a whole word: "[DVSB].dbo" becomes
                ' "[MyDb].dbo", while DVSBSA or DVSB_X stay unchanged.
                strtable = Regex.Replace(strtable, "\bDVSB\b", DBName)
                ' Table definitions that name the DVFStream filegroup are pointed at the filegroup
                ' actually found or created.
                strtable = Regex.Replace(strtable, "\bDVFStream\b", strfsname)
                sqlServer.ConnectionContext.ExecuteNonQuery(strtable)

                Dim strfunc As String
                Dim strsrc2 As New IO.StreamReader(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(MyBase.GetType, "DVSBFUN.sql"))
                strfunc = strsrc2.ReadToEnd()
                strsrc2.Close()
                strsrc2.Dispose()
                ' The same whole-word rename is applied to functions, procedures and default
                ' eForms, so every script targets DBName.
                strfunc = Regex.Replace(strfunc, "\bDVSB\b", DBName)
                sqlServer.ConnectionContext.ExecuteNonQuery(strfunc)

                Dim strproc As String
                Dim strsrc3 As New IO.StreamReader(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(MyBase.GetType, "DVSBPROC.sql"))
                strproc = strsrc3.ReadToEnd()
                strsrc3.Close()
                strsrc3.Dispose()
                strproc = Regex.Replace(strproc, "\bDVSB\b", DBName)

                strproc = Regex.Replace(strproc, "<<SampleXXXDatabase>>", SampleDatabase)
                WriteLogServer("Selected Sample Database: " & SampleDatabase)

                sqlServer.ConnectionContext.ExecuteNonQuery(strproc)

                Dim stdefaultEForms As String
                Dim strsrc4 As New IO.StreamReader(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(MyBase.GetType, "DEFAULTEFORMS.sql"))
                stdefaultEForms = strsrc4.ReadToEnd()
                strsrc4.Close()
                strsrc4.Dispose()
                stdefaultEForms = Regex.Replace(stdefaultEForms, "\bDVSB\b", DBName)
                sqlServer.ConnectionContext.ExecuteNonQuery(stdefaultEForms)


            End If
            ' Seeds settings, icons and sample documents. It uses the still-open conn field, so it
            ' must run before the Finally below closes it.
            Default_xmlIcon()
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            ' Drops only a database this method could have created: one that did not exist before,
            ' on its own instance. dropDatabase uses the shared fields, not the parameters.
            If blnDBExists = False And blnInstallDBbyUs = True Then dropDatabase()
            Return False
        Finally
            ' The shared connection is closed on every path; Installer opens its own connection
            ' afterwards.
            If conn IsNot Nothing Then
                conn.Close()
                conn.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs sp_fulltext_service to load OS word breakers and filters, then to update the full-text
    ''' language list, both on the caller's open connection. Errors are logged. The function has no
    ''' return statement, so it returns Nothing.
    ''' </summary>
    Public Function loadOsResources(ByRef conn As SqlConnection)
        Try
            Dim sqlcmd = New SqlCommand("EXEC sp_fulltext_service @action='load_os_resources', @value=1", conn)
            sqlcmd.ExecuteNonQuery()
            Dim sqlcmd2 = New SqlCommand("EXEC sp_fulltext_service 'update_languages'", conn)
            sqlcmd2.ExecuteNonQuery()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Forces the database to single-user mode, rolling back other sessions, and drops it in one
    ''' batch using the shared instance, sa password and DBName fields. It logs on success and on
    ''' failure.
    ''' </summary>
    Public Sub dropDatabase()
        Try
            connectionString = GetSQLConnectionStringBuilder(sqlInstanceName, databaseUser, saPwd, "master", "True", "True", Nothing, Nothing, Nothing)
            conn = New SqlConnection(connectionString)
            conn.Open()
            Dim sqlCmmd1 As New SqlCommand
            sqlCmmd1.CommandText = "ALTER DATABASE [" & DBName.Replace("]", "]]") & "] SET SINGLE_USER WITH ROLLBACK IMMEDIATE DROP DATABASE [" & DBName.Replace("]", "]]") & "]"
            sqlCmmd1.Connection = conn
            sqlCmmd1.ExecuteNonQuery()
            sqlCmmd1.Dispose()
            conn.Close()
            WriteLogServer("DATABASE DROPPED")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Not (conn Is Nothing) Then
                conn.Close()
                conn.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' SQL Server does not accept writable database files in NTFS-compressed folders, so a
    ''' compressed documents folder is uncompressed through WMI before any files are created in it.
    ''' </summary>
    Public Sub uncompressFolder()
        Try
            Dim di As IO.DirectoryInfo
            di = New System.IO.DirectoryInfo(strDocsLocation)
            ' The Compressed attribute is checked on the folder itself; a folder that is not
            ' compressed is left as it is.
            If ((di.Attributes And IO.FileAttributes.Compressed) = IO.FileAttributes.Compressed) Then
                ' WMI object paths need upper-cased names with doubled backslashes, so "d:\Docs"
                ' becomes "D:\\DOCS".
                Dim UppDir = strDocsLocation.ToUpper().Replace("\", "\\")
                Dim Filter = "Win32_Directory.Name=""" & UppDir & """"
                Console.WriteLine(Filter)

                Using objDir As New ManagementObject(Filter)
                    ' UnCompress works on the directory and its contents. Its ReturnValue is read
                    ' but not used further.
                    Dim returnStatus As UInt32 = objDir.InvokeMethod("UnCompress", Nothing, Nothing).Properties("ReturnValue").Value
                End Using
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Imports one file from DefaultFiles through the NEWFILE stored procedure. It reads the whole
    ''' file, builds a thumbnail and fills parallel ArrayLists where index i of name, value,
    ''' direction, type and size describe the same parameter. Every parameter must add exactly one
    ''' entry to each list, or the values and types no longer line up.
    ''' </summary>
    Public Sub InsertDefaultFiles(ByVal FileName As String, ByVal PageCount As Integer, ByVal FDesc As String)
        Try
            Dim ParameterName As New ArrayList
            Dim ParameterValue As New ArrayList
            Dim Otype As New ArrayList
            Dim Noutput As New ArrayList
            Dim Stype As New ArrayList
            Dim Size As New ArrayList

            Dim objFileStream As System.IO.FileStream
            Dim data() As Byte

            ' Connects to the application database, not master, since NEWFILE lives there.
            connectionString = GetSQLConnectionStringBuilder(sqlInstanceName, databaseUser, saPwd, DBName, "True", "True", Nothing, Nothing, Nothing)
            objDB = New clsSQLDBOperation(connectionString)

            ' The file is only imported when clsSQLDBOperation reports an open connection;
            ' otherwise the method does nothing.
            If objDB.blnConOpen = True Then
                objFileStream = New System.IO.FileStream(Application.StartupPath & "\DefaultFiles\" & FileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ' ReDim with Length - 1 sizes the array to exactly Length bytes: a 1,000-byte file
                ' gives indexes 0 to 999.
                ReDim data(objFileStream.Length - 1)
                objFileStream.Position = 0
                objFileStream.Read(data, 0, objFileStream.Length)
                objFileStream.Close()
                objFileStream.Dispose()

                ' Each line adds one parameter to all five lists: name, value, direction, SQL type
                ' and size.
                ParameterName.Add("OPERATION") : ParameterValue.Add("IMPORT") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.VarChar) : Size.Add(10)
                ParameterName.Add("FILE_STATUS") : ParameterValue.Add("NEWFILE") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.VarChar) : Size.Add(10)
                ParameterName.Add("SRCFLID") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(15)

                ' The folder ID depends on SampleDatabase; the name is added here and the value is
                ' chosen next, keeping the lists aligned only for "General" or "Legal".
                ParameterName.Add("FID")
                If SampleDatabase = "General" Then
                    ParameterValue.Add("FD00000006")
                ElseIf SampleDatabase = "Legal" Then
                    ParameterValue.Add("FD00000015")
                End If
                Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(10)
                ParameterName.Add("FNAME") : ParameterValue.Add(FileName) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.NVarChar) : Size.Add(255)
                ' FDESC is always empty here; the caller's description goes into NOTES further
                ' down.
                ParameterName.Add("FDESC") : ParameterValue.Add("") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.NVarChar) : Size.Add(10)
                ParameterName.Add("FSIZE") : ParameterValue.Add(data.Length) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Float) : Size.Add(8)
                ParameterName.Add("UID") : ParameterValue.Add("UR0000") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(6)
                ParameterName.Add("VERNOTE") : ParameterValue.Add("Original file") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.NVarChar) : Size.Add(255)
                ' THUMBNAIL's name, direction and type are added now, and its value and size after
                ' the thumbnail is built, so all lists stay the same length.
                ParameterName.Add("THUMBNAIL") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.VarBinary)
                Dim strCreateThumbnail As String
                strCreateThumbnail = Application.StartupPath() & "\DefaultFiles\" & FileName
                Dim iWidth As Integer = 170
                Dim iHeight As Integer = 220

                Dim bytes As Byte()
                Dim size1 As Double
                Dim iRotate As Integer = 0
                ' Builds a 170 x 220 thumbnail with no rotation; a Nothing result is sent as
                ' DBNull with size 0.
                bytes = CreateThumbnailNew(strCreateThumbnail, iWidth, iHeight, iRotate, 1)
                If Not bytes Is Nothing Then
                    ParameterValue.Add(bytes)
                    size1 = If(bytes IsNot DBNull.Value, bytes.Length, 0)
                Else
                    ParameterValue.Add(DBNull.Value)
                    size1 = 0
                End If
                Size.Add(size1)

                ' NOTES is sized to the description's own length.
                ParameterName.Add("NOTES") : ParameterValue.Add(FDesc) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.NVarChar) : Size.Add(FDesc.Length)
                ParameterName.Add("LINKTO") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(10)
                ParameterName.Add("PAGECOUNT") : ParameterValue.Add(PageCount) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Int) : Size.Add(4)
                ParameterName.Add("OCRFLAG") : ParameterValue.Add(3) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.SmallInt) : Size.Add(2)
                ParameterName.Add("SECTIONID") : ParameterValue.Add("") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(10)
                ParameterName.Add("SEID")
                If SampleDatabase = "General" Then
                    ParameterValue.Add("SE00000001")
                ElseIf SampleDatabase = "Legal" Then
                    ParameterValue.Add("SE00000002")
                End If
                Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(10)

                ParameterName.Add("ATID")
                If SampleDatabase = "General" Then
                    ParameterValue.Add("AT00000001")
                ElseIf SampleDatabase = "Legal" Then
                    ParameterValue.Add("AT00000000")
                End If
                Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(10)

                ParameterName.Add("USERPROFILEDECISION") : ParameterValue.Add("1") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(10)

                ParameterName.Add("PROFILEID")
                If SampleDatabase = "General" Then
                    ParameterValue.Add("PF0001")
                ElseIf SampleDatabase = "Legal" Then
                    ParameterValue.Add("PF0003")
                End If
                Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(6)

                ' Property IDs are a comma-terminated list that must match the count of values in
                ' PROPERTYVALS.
                ParameterName.Add("PROPERTYIDS")

                If SampleDatabase = "General" Then
                    ParameterValue.Add("PR0003,PR0005,PR0001,PR0013,")
                ElseIf SampleDatabase = "Legal" Then
                    ParameterValue.Add("PR0007,PR0008,PR0009,PR0010,PR0011,")
                End If
                Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.VarChar) : Size.Add(1000)

                ' Values are separated by ♠ with a trailing one. "General" has 4 IDs and "♠♠♠X♠"
                ' gives 4 values (three empty, then X); "Legal" has 5 IDs and 5 values.
                ParameterName.Add("PROPERTYVALS")
                If SampleDatabase = "General" Then
                    ParameterValue.Add("♠♠♠MelranexSystem♠")
                ElseIf SampleDatabase = "Legal" Then
                    ParameterValue.Add("10001 - Melranex♠90001 - Trial Matter♠Trial Materials♠♠MelranexSystem♠")
                End If
                Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.NVarChar) : Size.Add(1000)
                ParameterName.Add("CREATEDDATE") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.DateTime) : Size.Add(8)
                ParameterName.Add("MODIFIEDDATE") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.DateTime) : Size.Add(8)
                ParameterName.Add("ACCESSEDDATE") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.DateTime) : Size.Add(8)
                ' FILEID is the only output parameter; its value is not read after the call.
                ParameterName.Add("FILEID") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Output) : Stype.Add(SqlDbType.Char) : Size.Add(10)

                ' The document bytes are sent as varbinary sized to the exact file length.
                ParameterName.Add("DOCUMENT") : ParameterValue.Add(data) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.VarBinary)
                Dim size11 As Long = If(data IsNot Nothing, data.Length, 0)
                Size.Add(size11)
                ParameterName.Add("DOCUMENTTYPE") : ParameterValue.Add("0") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(1)

                ParameterName.Add("BASEDATE") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.DateTime) : Size.Add(8)
                ParameterName.Add("DISPOSITIONDATE") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.DateTime) : Size.Add(8)
                ParameterName.Add("SERIESID") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(10)

                ParameterName.Add("CUSTFIELDIDS") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.VarChar) : Size.Add(0)
                ParameterName.Add("CUSTFIElDVALUES") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.NVarChar) : Size.Add(0)

                ParameterName.Add("HOLDTYPE") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.VarChar) : Size.Add(0)
                ParameterName.Add("HOLDREASON") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.NVarChar) : Size.Add(0)

                ParameterName.Add("VOLUME") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Float) : Size.Add(0)
                ParameterName.Add("FLAGID") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Int) : Size.Add(4)
                ParameterName.Add("WFID") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(10)

                ' Runs NEWFILE with the aligned lists; Noutput is passed empty.
                objDB.storeProcedureNonQuery("NEWFILE", ParameterName, ParameterValue, Otype, Noutput, Stype, Size)
                bytes = Nothing
                data = Nothing

                ParameterName.Clear()
                ParameterValue.Clear()
                Otype.Clear()
                Noutput.Clear()
                Stype.Clear()
                Size.Clear()
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Imports one sample workflow document through NEWFILE with fixed folder FD00000008, section
    ''' SE00000004 and profile PF0002. The caller supplies the description and a five-value
    ''' ♠-separated property string matching the five property IDs.
    ''' </summary>
    Public Sub InsertDefaultFiles_Workflow(ByVal FileName As String, ByVal FDesc As String, ByVal PropVal As String, ByVal PageCount As Integer)
        Try
            Dim ParameterName As New ArrayList
            Dim ParameterValue As New ArrayList
            Dim Otype As New ArrayList
            Dim Noutput As New ArrayList
            Dim Stype As New ArrayList
            Dim Size As New ArrayList

            Dim objFileStream As System.IO.FileStream
            Dim data() As Byte

            connectionString = GetSQLConnectionStringBuilder(sqlInstanceName, databaseUser, saPwd, DBName, "True", "True", Nothing, Nothing, Nothing)
            objDB = New clsSQLDBOperation(connectionString)

            If objDB.blnConOpen = True Then
                objFileStream = New System.IO.FileStream(Application.StartupPath & "\DefaultFiles\" & FileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ReDim data(objFileStream.Length - 1)
                objFileStream.Position = 0
                objFileStream.Read(data, 0, objFileStream.Length)
                objFileStream.Close()
                objFileStream.Dispose()

                ParameterName.Add("OPERATION") : ParameterValue.Add("IMPORT") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.VarChar) : Size.Add(10)
                ParameterName.Add("FILE_STATUS") : ParameterValue.Add("NEWFILE") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.VarChar) : Size.Add(10)
                ParameterName.Add("SRCFLID") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(15)
                ' These IDs do not depend on SampleDatabase, so this method only adds documents
                ' for the fixed workflow profile.
                ParameterName.Add("FID") : ParameterValue.Add("FD00000008") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(10)
                ParameterName.Add("FNAME") : ParameterValue.Add(FileName) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.NVarChar) : Size.Add(255)
                ' Here the caller's description goes into FDESC and NOTES stays empty, the reverse
                ' of InsertDefaultFiles.
                ParameterName.Add("FDESC") : ParameterValue.Add(FDesc) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.NVarChar) : Size.Add(500)
                ParameterName.Add("FSIZE") : ParameterValue.Add(data.Length) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Float) : Size.Add(8)
                ParameterName.Add("UID") : ParameterValue.Add("UR0000") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(6)
                ParameterName.Add("VERNOTE") : ParameterValue.Add("Original file") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.NVarChar) : Size.Add(255)
                ParameterName.Add("THUMBNAIL") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.VarBinary)
                Dim strCreateThumbnail As String
                strCreateThumbnail = Application.StartupPath() & "\DefaultFiles\" & FileName
                Dim iWidth As Integer = 170
                Dim iHeight As Integer = 220
                Dim bytes As Byte()
                Dim size1 As Double
                Dim iRotate As Integer = 0
                bytes = CreateThumbnailNew(strCreateThumbnail, iWidth, iHeight, iRotate, 1)
                If Not bytes Is Nothing Then
                    ParameterValue.Add(bytes)
                    size1 = If(bytes IsNot DBNull.Value, bytes.Length, 0)
                Else
                    ParameterValue.Add(DBNull.Value)
                    size1 = 0
                End If
                Size.Add(size1)
                ParameterName.Add("NOTES") : ParameterValue.Add("") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.NVarChar) : Size.Add(0)
                ParameterName.Add("LINKTO") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(10)
                ParameterName.Add("PAGECOUNT") : ParameterValue.Add(PageCount) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Int) : Size.Add(4)
                ParameterName.Add("OCRFLAG") : ParameterValue.Add(3) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.SmallInt) : Size.Add(2)
                ParameterName.Add("SECTIONID") : ParameterValue.Add("") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(10)
                ParameterName.Add("SEID") : ParameterValue.Add("SE00000004") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(10)
                ParameterName.Add("ATID") : ParameterValue.Add("AT00000001") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(10)
                ParameterName.Add("USERPROFILEDECISION") : ParameterValue.Add("1") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(10)
                ParameterName.Add("PROFILEID") : ParameterValue.Add("PF0002") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(6)

                ' Five property IDs; PropVal must give five ♠-separated values in the same order,
                ' e.g. "Solar Energy♠Solar 1100♠1120♠11255.60♠For Approval♠".
                ParameterName.Add("PROPERTYIDS")
                ParameterValue.Add("PR0037,PR0036,PR0010,PR0002,PR0029,")
                Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.VarChar) : Size.Add(1000)

                ' PropVal is passed unchanged and is not checked here.
                ParameterName.Add("PROPERTYVALS")
                ParameterValue.Add(PropVal)
                Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.NVarChar) : Size.Add(1000)
                ParameterName.Add("CREATEDDATE") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.DateTime) : Size.Add(8)
                ParameterName.Add("MODIFIEDDATE") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.DateTime) : Size.Add(8)
                ParameterName.Add("ACCESSEDDATE") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.DateTime) : Size.Add(8)
                ParameterName.Add("FILEID") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Output) : Stype.Add(SqlDbType.Char) : Size.Add(10)

                ParameterName.Add("DOCUMENT") : ParameterValue.Add(data) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.VarBinary)
                Dim size11 As Long = If(data IsNot Nothing, data.Length, 0)
                Size.Add(size11)
                ParameterName.Add("DOCUMENTTYPE") : ParameterValue.Add("0") : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(1)

                ParameterName.Add("BASEDATE") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.DateTime) : Size.Add(8)
                ParameterName.Add("DISPOSITIONDATE") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.DateTime) : Size.Add(8)
                ParameterName.Add("SERIESID") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(10)

                ParameterName.Add("CUSTFIELDIDS") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.VarChar) : Size.Add(0)
                ParameterName.Add("CUSTFIElDVALUES") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.NVarChar) : Size.Add(0)

                ParameterName.Add("HOLDTYPE") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.VarChar) : Size.Add(0)
                ParameterName.Add("HOLDREASON") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.NVarChar) : Size.Add(0)

                ParameterName.Add("VOLUME") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Float) : Size.Add(0)
                ParameterName.Add("FLAGID") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Int) : Size.Add(4)
                ParameterName.Add("WFID") : ParameterValue.Add(DBNull.Value) : Otype.Add(ParameterDirection.Input) : Stype.Add(SqlDbType.Char) : Size.Add(10)

                objDB.storeProcedureNonQuery("NEWFILE", ParameterName, ParameterValue, Otype, Noutput, Stype, Size)
                bytes = Nothing
                data = Nothing

                ParameterName.Clear()
                ParameterValue.Clear()
                Otype.Clear()
                Noutput.Clear()
                Stype.Clear()
                Size.Clear()
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Seeds the new database through the open conn field: it sets the company name and admin
    ''' password, inserts folder and cabinet icons, adds the sample page-separator invoice, sets the
    ''' folder-scan path, imports sample documents and, for the enterprise edition with the General
    ''' sample, replays sample workflow actions. Any error stops the remaining seeding and is only
    ''' logged.
    ''' </summary>
    Public Sub Default_xmlIcon()
        Try
            Dim strinsert As String
            ' The company name comes from a resource and is placed inside quotes in the SQL text.
            strinsert = "UPDATE SETTING SET COMPANYNAME='" & My.Resources.Melranex_Trial & "'"
            Dim sqlcmd = New SqlCommand
            sqlcmd.CommandText = strinsert
            sqlcmd.Connection = conn
            sqlcmd.ExecuteNonQuery()
            ' The same command object is reused with new text and one parameter for the admin
            ' password.
            sqlcmd.CommandText = "UPDATE USERMASTER SET PASSWARD=@PASSWARD WHERE USERID='UR0001'"
            ' The trimmed, decrypted admin password is encrypted with a fixed key before it is
            ' stored for UR0001.
            sqlcmd.Parameters.AddWithValue("@PASSWARD", EncryptString(Trim(dbAdminPwd), "1m22vvv5"))
            sqlcmd.ExecuteNonQuery()
            sqlcmd.Dispose()

            Dim objFileStream As System.IO.FileStream
            Dim data() As Byte
            ' The default GIF icons come first: Folder01.gif is stored with type F, Cabinet01.gif
            ' with type D.
            objFileStream = New System.IO.FileStream(Application.StartupPath & "\DefaultFiles\FOLDERICON\Folder01.gif", System.IO.FileMode.Open, System.IO.FileAccess.Read)
            ReDim data(objFileStream.Length - 1)
            objFileStream.Position = 0
            objFileStream.Read(data, 0, objFileStream.Length)
            objFileStream.Close()
            objFileStream.Dispose()
            strinsert = "INSERT ICONMASTER (ICON,ICONTYPE)  VALUES (@ICO,'F')"
            Dim sqlcmd1 As New SqlCommand
            sqlcmd1.CommandText = strinsert
            sqlcmd1.Connection = conn
            ' The varbinary parameter is sized to the exact byte count of the icon.
            sqlcmd1.Parameters.Add("@ICO", SqlDbType.VarBinary, data.Length).Value = data
            sqlcmd1.ExecuteNonQuery()
            sqlcmd1.Dispose()
            data = Nothing

            objFileStream = New System.IO.FileStream(Application.StartupPath & "\DefaultFiles\CABINETICON\Cabinet01.gif", System.IO.FileMode.Open, System.IO.FileAccess.Read)
            ReDim data(objFileStream.Length - 1)
            objFileStream.Position = 0
            objFileStream.Read(data, 0, objFileStream.Length)
            objFileStream.Close()
            objFileStream.Dispose()
            strinsert = "INSERT ICONMASTER (ICON,ICONTYPE)  VALUES (@ICO,'D')"
            Dim sqlcmd2 As New SqlCommand
            sqlcmd2.CommandText = strinsert
            sqlcmd2.Connection = conn
            sqlcmd2.Parameters.Add("@ICO", SqlDbType.VarBinary, data.Length).Value = data
            sqlcmd2.ExecuteNonQuery()
            sqlcmd2.Dispose()
            data = Nothing

            ' Every PNG in FOLDERICON is added with type F. Array.Sort fixes the insert order by
            ' file name, since GetFiles gives no guaranteed order.
            Dim filePaths As String() = System.IO.Directory.GetFiles(Application.StartupPath & "\DefaultFiles\FOLDERICON", "*.png")
            Array.Sort(filePaths)
            Dim filePath As String
            For Each filePath In filePaths
                objFileStream = New System.IO.FileStream(filePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ReDim data(objFileStream.Length - 1)
                objFileStream.Position = 0
                objFileStream.Read(data, 0, objFileStream.Length)
                objFileStream.Close()
                objFileStream.Dispose()
                strinsert = "INSERT ICONMASTER (ICON,ICONTYPE)  VALUES (@ICO,'F')"
                Dim sqlcmd7 As New SqlCommand
                sqlcmd7.CommandText = strinsert
                sqlcmd7.Connection = conn
                sqlcmd7.Parameters.Add("@ICO", SqlDbType.VarBinary, data.Length).Value = data
                sqlcmd7.ExecuteNonQuery()
                sqlcmd7.Dispose()
                data = Nothing
            Next filePath

            ' Cabinet PNGs are added with type D in the order GetFiles returns them; this list is
            ' not sorted.
            filePaths = System.IO.Directory.GetFiles(Application.StartupPath & "\DefaultFiles\CABINETICON", "*.png")
            For Each filePath In filePaths
                objFileStream = New System.IO.FileStream(filePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ReDim data(objFileStream.Length - 1)
                objFileStream.Position = 0
                objFileStream.Read(data, 0, objFileStream.Length)
                objFileStream.Close()
                objFileStream.Dispose()
                strinsert = "INSERT ICONMASTER (ICON,ICONTYPE)  VALUES (@ICO,'D')"
                Dim sqlcmd8 As New SqlCommand
                sqlcmd8.CommandText = strinsert
                sqlcmd8.Connection = conn
                sqlcmd8.Parameters.Add("@ICO", SqlDbType.VarBinary, data.Length).Value = data
                sqlcmd8.ExecuteNonQuery()
                sqlcmd8.Dispose()
                data = Nothing
            Next filePath

            ' PNGs from the CABINETICON10.7 folder are also stored with type D, unsorted.
            filePaths = System.IO.Directory.GetFiles(Application.StartupPath & "\DefaultFiles\CABINETICON10.7", "*.png")
            For Each filePath In filePaths
                objFileStream = New System.IO.FileStream(filePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ReDim data(objFileStream.Length - 1)
                objFileStream.Position = 0
                objFileStream.Read(data, 0, objFileStream.Length)
                objFileStream.Close()
                objFileStream.Dispose()
                Dim sqlcmdcd As New SqlCommand
                sqlcmdcd.CommandText = "INSERT ICONMASTER (ICON,ICONTYPE)  VALUES (@ICO,'D')"
                sqlcmdcd.Connection = conn
                sqlcmdcd.Parameters.Add("@ICO", SqlDbType.VarBinary, data.Length).Value = data
                sqlcmdcd.ExecuteNonQuery()
                sqlcmdcd.Dispose()
                data = Nothing
            Next filePath

            ' PNGs from the FOLDERICON10.7 folder are sorted and stored with type F.
            filePaths = System.IO.Directory.GetFiles(Application.StartupPath & "\DefaultFiles\FOLDERICON10.7", "*.png")
            Array.Sort(filePaths)
            For Each filePath In filePaths
                objFileStream = New System.IO.FileStream(filePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ReDim data(objFileStream.Length - 1)
                objFileStream.Position = 0
                objFileStream.Read(data, 0, objFileStream.Length)
                objFileStream.Close()
                objFileStream.Dispose()
                strinsert = "INSERT ICONMASTER (ICON,ICONTYPE)  VALUES (@ICO,'F')"
                Dim sqlcmdf As New SqlCommand
                sqlcmdf.CommandText = strinsert
                sqlcmdf.Connection = conn
                sqlcmdf.Parameters.Add("@ICO", SqlDbType.VarBinary, data.Length).Value = data
                sqlcmdf.ExecuteNonQuery()
                sqlcmdf.Dispose()
                data = Nothing
            Next filePath
            ' The sample invoice TIFF becomes page separator AD0001, stored with both the file and
            ' its thumbnail.
            objFileStream = New System.IO.FileStream(Application.StartupPath & "\DefaultFiles\Sample_Invoice.tif", System.IO.FileMode.Open, System.IO.FileAccess.Read)
            ReDim data(objFileStream.Length - 1)
            objFileStream.Position = 0
            objFileStream.Read(data, 0, objFileStream.Length)
            objFileStream.Close()
            objFileStream.Dispose()
            strinsert = "INSERT ADR (ADRID,ADRNAME,ADRFILE,ADRTHUMBNAIL)  VALUES ('AD0001','Sample Invoice as page separator',@ADRFILE,@ADRTHUMBNAIL)"
            Dim sqlcmd9 As New SqlCommand
            sqlcmd9.CommandText = strinsert
            sqlcmd9.Connection = conn
            sqlcmd9.Parameters.Add("@ADRFILE", SqlDbType.VarBinary, data.Length).Value = data
            ' The thumbnail parameter is added without a size; its value is set once the thumbnail
            ' has been created.
            Dim adrThumbParam As SqlParameter = sqlcmd9.Parameters.Add("@ADRTHUMBNAIL", SqlDbType.VarBinary)

            Dim strCreateThumbnail As String = Application.StartupPath() & "\DefaultFiles\Sample_Invoice.tif"
            Dim iWidth As Integer = 170
            Dim iHeight As Integer = 220
            Dim iRotate As Integer = 0
            ' Same 170 x 220 unrotated thumbnail as the sample documents.
            adrThumbParam.Value = CreateThumbnailNew(strCreateThumbnail, iWidth, iHeight, iRotate, 1)

            sqlcmd9.ExecuteNonQuery()
            sqlcmd9.Dispose()
            data = Nothing
            ' Scan setting SC0007 is pointed at a Folder Scan folder under the common application
            ' data folder.
            Dim Fdirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\Folder Scan"
            Dim sqlcmd3 As New SqlCommand
            sqlcmd3.Connection = conn
            sqlcmd3.CommandText = "UPDATE SCAN_SETTING SET FOLDERPATH=@FOLDERPATH WHERE SCAN_SETTING_ID='SC0007'"
            sqlcmd3.Parameters.AddWithValue("@FOLDERPATH", Fdirectory)
            sqlcmd3.ExecuteNonQuery()
            sqlcmd3.Dispose()
            ' The sample documents depend on SampleDatabase; the second argument is the page count
            ' stored with each file.
            If SampleDatabase = "General" Then
                InsertDefaultFiles("1. Understanding Trial Setup.pdf", 6, "")
                InsertDefaultFiles("2. Resources.pdf", 0, "")
                InsertDefaultFiles("3. Features List.pdf", 5, "")
                InsertDefaultFiles("4. Available Add-ons.pdf", 2, "")
                InsertDefaultFiles("5. Editions Comparison.pdf", 0, "")
                InsertDefaultFiles("Barcode Scan Separator Sheet.pdf", 0, "To use this page as a document separator sheet during scanning, select the 'B&W – Barcode Separator' job in Melranex Scan dialog or edit any scan job and select 'Codabar' from the barcodes drop down menu under the 'Doc Separator' option.")
            ElseIf SampleDatabase = "Legal" Then
                InsertDefaultFiles("Melranex Resources.pdf", 1, "")
                InsertDefaultFiles("DMS Features For Legal Firms.pdf", 12, "")
            End If

            ' Sample workflow data is added only for the enterprise edition with the General
            ' sample.
            If blnEnterpriseEdition Then
                If SampleDatabase = "General" Then
                    InsertDefaultFiles_Workflow("Solar Energy_1120.pdf", "Against PO: Solar 1100", "Solar Energy♠Solar 1100♠1120♠11255.60♠For Approval♠", 0)
                    InsertDefaultFiles_Workflow("Solar Energy_1100.pdf", "Against PO: Solar 1100", "Solar Energy♠Solar 1100♠1100♠13811♠For Approval♠", 0)
                    InsertDefaultFiles_Workflow("Parkway Company_3273.pdf", "Against PO: 7273", "Parkway Company♠7273♠3273♠4708♠For Approval♠", 0)
                    InsertDefaultFiles_Workflow("Parkway Company_3271.pdf", "Against PO: Solar 7273", "Parkway Company♠7273♠3271♠5938.50♠For Approval♠", 0)
                    InsertDefaultFiles_Workflow("Car Care_34101.pdf", "Against PO: 47999", "Car Care♠47999♠34101♠426♠For Approval♠", 0)

                    ' The workflow library reads its connection from this module-level property,
                    ' so it must be set before the WFUserActions calls below.
                    connectionString = GetSQLConnectionStringBuilder(sqlInstanceName, databaseUser, saPwd, DBName, "True", "True", Nothing, Nothing, Nothing)
                    ' JalraVex.mainmodule.ConnectionString now points at the new database for the
                    ' workflow calls that follow.
                    JalraVex.mainmodule.ConnectionString = connectionString

                    ' Process, transaction, step and user IDs are fixed literals that refer to
                    ' records this method does not create, so they must match what the embedded
                    ' scripts and the workflow documents above produce.
                    Dim userAction104 = New JalraVex.MelranexWorkflow.WFUserActions() With {.ProcessID = 104, .ActionBy = "UR0007", .TransID = "TI00000106", .Comments = "Looks fine... please approve", .AttachDocsID = ""}
                    userAction104.SaveUserAction(WFAssignType.Byuser, 102, WFCompletion_Cancel_Type.Manual, "SI00000104", "UR0007", "UR0004")
                    userAction104.Dispose()

                    Dim userAction108 = New JalraVex.MelranexWorkflow.WFUserActions() With {.ProcessID = 108, .ActionBy = "UR0007", .TransID = "TI00000106", .Comments = "Received in AP system", .AttachDocsID = ""}
                    userAction108.SaveUserAction(WFAssignType.Byuser, 104, WFCompletion_Cancel_Type.Manual, "SI00000104", "UR0007", "UR0004")
                    userAction108.Dispose()

                    Dim userAction110 = New JalraVex.MelranexWorkflow.WFUserActions() With {.ProcessID = 110, .ActionBy = "UR0007", .TransID = "TI00000106", .Comments = "Job done and verified", .AttachDocsID = ""}
                    userAction110.SaveUserAction(WFAssignType.Byuser, 105, WFCompletion_Cancel_Type.Manual, "SI00000104", "UR0007", "UR0004")
                    userAction110.Dispose()

                    Dim userAction112 = New JalraVex.MelranexWorkflow.WFUserActions() With {.ProcessID = 112, .ActionBy = "UR0004", .TransID = "TI00000108", .Comments = "received and verified. pls pay", .AttachDocsID = ""}
                    userAction112.SaveUserAction(WFAssignType.Byuser, 104, WFCompletion_Cancel_Type.Manual, "SI00000105", "UR0004", "UR0002")
                    userAction112.Dispose()

                    Dim userAction113 = New JalraVex.MelranexWorkflow.WFUserActions() With {.ProcessID = 113, .ActionBy = "UR0004", .TransID = "TI00000108", .Comments = "pls pay", .AttachDocsID = ""}
                    userAction113.SaveUserAction(WFAssignType.Byuser, 105, WFCompletion_Cancel_Type.Manual, "SI00000105", "UR0004", "UR0002")
                    userAction113.Dispose()
                End If
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Runs on the UI thread through DisplayPer and shows the value as a whole percentage; any
    ''' error is ignored so a progress update cannot stop the download.
    ''' </summary>
    Public Sub changePercentage(ByVal Val As Int16)
        Try
            ' CInt converts the Int16 value before "%" is appended, e.g. 42 shows "42%".
            lblSQLDownload_Per.Text = CInt(Val) & "%"
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the UI thread through DisplaySafe and switches the form's step indicators by state
    ''' name, in any letter case. blnStartStop True shows a step as running and False shows it
    ''' struck through as done. Only UNRARFAILED returns a meaningful result; the other states
    ''' return False.
    ''' </summary>
    Public Function changeLables(ByVal type As String, ByVal blnStartStop As Boolean, ByVal Wsearch As Boolean) As Boolean
        Try
            ' Upper-casing with the Cl_En culture makes "database" and "DATABASE" the same case.
            Select Case type.ToUpper(Cl_En)
                Case "DOWNLOAD"
                    If blnStartStop = True Then
                        lblSQLDownload.Visible = True
                        lblSQLDownload_dot.Visible = True
                        peSQLDownload_Process.Visible = True
                        lblSQLDownload_msg.Visible = True
                        lblSQLDownload_Per.Visible = True
                    Else
                        ' A finished step keeps its label but redraws it struck through, using the
                        ' form's font family, size and unit.
                        lblSQLDownload.Font = New Drawing.Font(Font.FontFamily, Font.Size, FontStyle.Strikeout, Font.Unit)
                        lblSQLDownload_dot.Visible = False
                        lblSQLDownload_Done.Visible = True
                        peSQLDownload_Image.Visible = True
                        peSQLDownload_Process.Visible = False
                        lblSQLDownload_msg.Visible = False
                    End If
                ' Hides the database step and asks the user through a modal dialog whether to
                ' retry; True means retry.
                Case "UNRARFAILED"
                    lblDatabase.Visible = False
                    lblDatabase_dot.Visible = False
                    peDatabase_Process.Visible = False
                    lblDatabase_msg.Visible = False
                    Dim objError As New frmMessageUnrar()
                    ' ShowDialog(Me) makes the form the dialog's owner; the worker thread waits,
                    ' since Invoke blocks until this returns.
                    If (objError.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
                        Return True
                    Else
                        Return False
                    End If

                Case "DATABASE"
                    If blnStartStop = True Then
                        lblDatabase.Visible = True
                        lblDatabase_dot.Visible = True
                        peDatabase_Process.Visible = True
                        lblDatabase_msg.Visible = True
                    Else
                        lblDatabase.Font = New Drawing.Font(Font.FontFamily, Font.Size, FontStyle.Strikeout, Font.Unit)
                        lblDatabase_dot.Visible = False
                        lblDatabase_Done.Visible = True
                        peDatabase_Image.Visible = True
                        peDatabase_Process.Visible = False
                        lblDatabase_msg.Visible = False

                    End If

                Case "SERVICE"
                    If blnStartStop = True Then
                        lblDocService.Visible = True
                        lblDocService_dot.Visible = True
                        peDocsService_Process.Visible = True
                    Else
                        lblDocService.Font = New Drawing.Font(Font.FontFamily, Font.Size, FontStyle.Strikeout, Font.Unit)
                        lblDocService_dot.Visible = False
                        lblDocService_done.Visible = True
                        peDocsService_Image.Visible = True
                        peDocsService_Process.Visible = False
                    End If
                Case "WINDOWSSEARCH"
                    If blnStartStop = True Then
                        lblWsearch.Visible = True
                        lblWsearch_dot.Visible = True
                        PEWSearch_Process.Visible = True
                    Else
                        lblWsearch.Font = New Drawing.Font(Font.FontFamily, Font.Size, FontStyle.Strikeout, Font.Unit)
                        lblWsearch_dot.Visible = False
                        PEWSearch_Process.Visible = False
                        If Wsearch = True Then
                            lblWsearch_done.Visible = True
                            PEWsearch_Image.Visible = True
                        Else
                            lblWsearch_done.ForeColor = Drawing.Color.Blue
                            lblWsearch_done.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
                            PEWSearch_Image1.Visible = True
                            lblWsearch_done.Text = My.Resources.frmSetupSt_lblWsearch_done_Text1
                            lblWsearch_done.ToolTip = My.Resources.frmSetupSt_ErrMsg1 & vbNewLine & My.Resources.frmSetupSt_ErrMsg2
                            lblWsearch_done.Visible = True
                        End If

                    End If
                Case "FINAL"
                    lblSuccess.Visible = True
                    btnOk.Visible = True

                ' SQL install failure: DocsLocation is cleared in the registry and the log, help
                ' and close buttons are shown instead of OK.
                Case "SQLFAIL"
                    ' Clearing DocsLocation marks the chosen documents folder as unset after this
                    ' failure.
                    Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DocsLocation", "")

                    PEWSearch_Process.Visible = False
                    peDocsService_Process.Visible = False
                    peDatabase_Process.Visible = False
                    lblSqlFail.Visible = True
                    cmdOpenLogFile.Visible = True
                    cmdSqlFailHelp.Visible = True
                    cmdClose.Visible = True
                ' General failure: DocsLocation is cleared and the OK button is shown. btnOk_Click
                ' then removes the unfinished setup and ends the process.
                Case "FAIL"
                    Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DocsLocation", "")
                    PEWSearch_Process.Visible = False
                    peDocsService_Process.Visible = False
                    peDatabase_Process.Visible = False
                    ' The message ends with the server log path under the common application data
                    ' folder.
                    lblFail.Text = My.Resources.frmSetupSt_lblFail_Text & vbNewLine & Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVServer_Log.log"
                    lblFail.Visible = True
                    btnOk.Size = New System.Drawing.Size(73, 21)
                    btnOk.Text = "OK"
                    btnOk.Visible = True

                ' Download failure: only the download spinner is hidden, and the OK button is
                ' resized and shown.
                Case "FAILSQL"
                    peSQLDownload_Process.Visible = False
                    lblFail.Text = My.Resources.frmSetupSt_lblFail_Text1
                    lblFail.Visible = True
                    btnOk.Size = New System.Drawing.Size(73, 21)
                    btnOk.Text = "OK"
                    btnOk.Visible = True

            End Select
            ' DoEvents lets the form repaint while the worker thread waits for this Invoke to
            ' return.
            Application.DoEvents()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Asks the redirect endpoint for the iFilter package matching OS_type, reads the download
    ''' location from its Link response header and, on 64-bit systems, streams the file to
    ''' PDFFilter64installer.zip. It returns False when the request fails or no Link header is
    ''' found. On 32-bit systems it finds the link and then falls through, returning False.
    ''' </summary>
    Public Function DownloadIFilter() As Boolean
        Try
            Dim FileReq As Net.HttpWebRequest
            Dim FileResp As Net.HttpWebResponse
            Dim PageHeader() As String
            Dim strFilLoc As String = String.Empty

            Try
                ' OS_type is appended as 32 or 64 so the endpoint can choose the package.
                FileReq = Net.WebRequest.Create("http://vendor.example/redir/shared/Ifilter.php?OS_type=" & OS_type)
                FileReq.UseDefaultCredentials = True
                FileReq.UserAgent = "Melranex"
                FileResp = FileReq.GetResponse()
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                Return False
            End Try
            ' The header collection is turned into text and split into one line per header.
            PageHeader = Split(FileResp.Headers.ToString, ControlChars.CrLf)

            For i As Integer = 0 To PageHeader.Length - 1
                If PageHeader(i) <> "" Then
                    ' Lines shorter than four characters make Substring throw, which ends in the
                    ' outer Catch and returns False.
                    If StrComp(PageHeader(i).Substring(0, 4).ToUpper(Cl_En), "LINK", CompareMethod.Text) = 0 Then
                        ' Skips "Link: ", 6 characters, so "Link: X" yields "X" after Trim.
                        strFilLoc = PageHeader(i).Substring(6)
                        strFilLoc = strFilLoc.Trim
                        Exit For
                    End If
                End If
            Next
            FileResp.Close()
            FileReq.Abort()

            FileReq = Nothing

            ' IsNot compares references: strFilLoc still refers to the original String.Empty
            ' unless a Link line was found and a new string assigned, so this works as a found
            ' flag.
            If (strFilLoc IsNot String.Empty) Then
                If OS_type = 64 Then
                    ' The streaming overload returns Object, so CBool turns its True or False into
                    ' the Boolean result.
                    Return CBool(DownloadSQL(strFilLoc, Application.StartupPath & "\SQL\PDFFilter64installer.zip"))
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Asks the SQL package endpoint for the archive location matching OS_type, takes it from the
    ''' Link header as DownloadIFilter does, and streams it to SQL22.7z. It returns False on request
    ''' failure or when no Link header is found.
    ''' </summary>
    Public Function DownloadSQL() As Boolean
        Try
            Dim FileReq As Net.HttpWebRequest
            Dim FileResp As Net.HttpWebResponse
            Dim PageHeader() As String
            Dim strFilLoc As String = String.Empty

            Try
                FileReq = Net.WebRequest.Create("http://vendor.example/redir/shared/SQL2022ADV.php?OS_type=" & OS_type)
                FileReq.UseDefaultCredentials = True
                FileReq.UserAgent = "Melranex"
                FileResp = FileReq.GetResponse()
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                Return False
            End Try
            PageHeader = Split(FileResp.Headers.ToString, ControlChars.CrLf)

            For i As Integer = 0 To PageHeader.Length - 1
                If PageHeader(i) <> "" Then
                    If StrComp(PageHeader(i).Substring(0, 4).ToUpper(Cl_En), "LINK", CompareMethod.Text) = 0 Then
                        strFilLoc = PageHeader(i).Substring(6)
                        strFilLoc = strFilLoc.Trim
                        Exit For
                    End If
                End If
            Next
            FileResp.Close()
            FileReq.Abort()

            FileReq = Nothing

            ' Both bitnesses save to the same SQL22.7z, which SqlDownloading and UnRARFile expect.
            If (strFilLoc IsNot String.Empty) Then
                If OS_type = 32 Then
                    Return CBool(DownloadSQL(strFilLoc, Application.StartupPath & "\SQL\SQL22.7z"))
                ElseIf OS_type = 64 Then
                    Return CBool(DownloadSQL(strFilLoc, Application.StartupPath & "\SQL\SQL22.7z"))
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Streams a URL to a file in 4,096-byte chunks and reports progress through DisplayPer. It
    ''' returns True on success and False if the request or the copy fails. The return type is
    ''' Object, so callers wrap the result in CBool.
    ''' </summary>
    Public Function DownloadSQL(ByVal fleName As String, ByVal whereToSave As String)
        Try
            Dim bytesDownloaded As Long
            Dim FileReq As Net.HttpWebRequest
            Dim FileResp As Net.HttpWebResponse
            Try
                FileReq = Net.WebRequest.Create(fleName)
                FileReq.UseDefaultCredentials = True
                FileReq.UserAgent = "Melranex"
                FileResp = FileReq.GetResponse()
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                Return False
            End Try
            ' The progress delegate is bound before the first chunk, since every
            ' Invoke(showPercentage, ...) below depends on it.
            showPercentage = New DisplayPer(AddressOf changePercentage)
            ' ContentLength is the total size the server reports and is the divisor for the
            ' percentage.
            Dim Length As Long = FileResp.ContentLength
            Using FileResp
            Using SaveFileStream As New System.IO.FileStream(whereToSave, System.IO.FileMode.Create)
            While True
                Dim ReadBuffer(4095) As Byte
                ' Read may return fewer than 4,096 bytes; only Bytesize bytes are written, and 0
                ' marks the end of the stream.
                Dim Bytesize As Long = FileResp.GetResponseStream.Read(ReadBuffer, 0, 4096)
                bytesDownloaded = bytesDownloaded + Bytesize
                ' The division gives a Double that is rounded into Long: 1,048,576 of 4,194,304
                ' bytes gives 25.
                Dim percentage As Long = (bytesDownloaded * 100) / Length
                Invoke(showPercentage, percentage)
                ' At the end of the stream, 100 is shown and the loop stops without writing.
                If Bytesize = 0 Then
                    Invoke(showPercentage, 100)
                    Exit While
                End If
                ' Only the bytes actually read are written, so the last short chunk does not add
                ' stale buffer data.
                SaveFileStream.Write(ReadBuffer, 0, Bytesize)
            End While
            End Using
            End Using
            FileReq.Abort()
            FileReq = Nothing
            Return True

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Chooses a Windows Search package by OS version, gets its location from the Link header of a
    ''' request that names the OS and bitness, downloads and runs it quietly, then deletes the
    ''' installer. Windows 2000 and unknown minor versions of major 5 do nothing, and majors other
    ''' than 5 and 6 return True right away.
    ''' </summary>
    Public Function InstallWindowsSearch() As Boolean
        Try
            Dim FileReq As Net.HttpWebRequest
            Dim FileResp As Net.HttpWebResponse
            Dim PageHeader() As String
            Dim strFilLoc As String = String.Empty
            ' This local OS_type hides the field, so the class-wide bitness is not changed by this
            ' method.
            Dim OS_type As Integer
            If is64Bit() = True Then
                OS_type = 64
            Else : OS_type = 32
            End If

            ' Major 5 covers 2000 (minor 0), XP (1) and Server 2003 (2); major 6 uses the Vista
            ' package.
            Select Case System.Environment.OSVersion.Version.Major.ToString
                ' Windows 2000 leaves the Select without downloading anything, and the method
                ' returns True.
                Case "5"
                    Select Case System.Environment.OSVersion.Version.Minor.ToString
                        Case "0"
                            '2K OS don't have desktp search 
                            Exit Select
                        ' XP: the request names the XP package; the downloaded installer is
                        ' deleted whether or not it succeeded.
                        Case "1"
                            strFilLoc = String.Empty
                            Try
                                FileReq = Net.WebRequest.Create("http://vendor.example/windows search/WindowsSearchLink.php?OS_str=XP&OS_type=" & OS_type)
                                FileReq.UseDefaultCredentials = True
                                FileReq.UserAgent = "Melranex"
                                FileResp = FileReq.GetResponse()
                            Catch ex As Exception
                                WriteLogServer(ex.ToString)
                                Return False
                            End Try
                            PageHeader = Split(FileResp.Headers.ToString, ControlChars.CrLf)

                            For i As Integer = 0 To PageHeader.Length - 1
                                If PageHeader(i) <> "" Then
                                    If StrComp(PageHeader(i).Substring(0, 4).ToUpper(Cl_En), "LINK", CompareMethod.Text) = 0 Then
                                        strFilLoc = PageHeader(i).Substring(6)
                                        strFilLoc = strFilLoc.Trim
                                        Exit For
                                    End If
                                End If
                            Next
                            FileResp.Close()
                            FileReq.Abort()

                            FileReq = Nothing

                            If (strFilLoc IsNot String.Empty) Then
                                Dim blnDownloaded As Boolean = DownloadWindowsSearch(strFilLoc, Application.StartupPath & "\WindowsDesktopSearch.exe")
                                Application.DoEvents()
                                If System.IO.File.Exists(Application.StartupPath & "\WindowsDesktopSearch.exe") Then
                                    System.IO.File.Delete(Application.StartupPath & "\WindowsDesktopSearch.exe")
                                End If
                                If Not blnDownloaded Then Return False
                            Else
                                Return False
                            End If
                        ' Server 2003 follows the same steps with the Win2K3 package name.
                        Case "2"
                            'server os 2003
                            strFilLoc = String.Empty
                            Try
                                FileReq = Net.WebRequest.Create("http://vendor.example/windows search/WindowsSearchLink.php?OS_str=Win2K3&OS_type=" & OS_type)
                                FileReq.UseDefaultCredentials = True
                                FileReq.UserAgent = "Melranex"
                                FileResp = FileReq.GetResponse()
                            Catch ex As Exception
                                WriteLogServer(ex.ToString)
                                Return False
                            End Try
                            PageHeader = Split(FileResp.Headers.ToString, ControlChars.CrLf)

                            For i As Integer = 0 To PageHeader.Length - 1
                                If PageHeader(i) <> "" Then
                                    If StrComp(PageHeader(i).Substring(0, 4).ToUpper(Cl_En), "LINK", CompareMethod.Text) = 0 Then
                                        strFilLoc = PageHeader(i).Substring(6)
                                        strFilLoc = strFilLoc.Trim
                                        Exit For
                                    End If
                                End If
                            Next
                            FileResp.Close()
                            FileReq.Abort()

                            FileReq = Nothing

                            If (strFilLoc IsNot String.Empty) Then
                                Dim blnDownloaded As Boolean = DownloadWindowsSearch(strFilLoc, Application.StartupPath & "\WindowsDesktopSearch.exe")
                                Application.DoEvents()
                                If System.IO.File.Exists(Application.StartupPath & "\WindowsDesktopSearch.exe") Then
                                    System.IO.File.Delete(Application.StartupPath & "\WindowsDesktopSearch.exe")
                                End If
                                If Not blnDownloaded Then Return False
                            Else
                                Return False
                            End If
                        Case Else
                            Exit Select
                    End Select
                ' Every major-6 system gets the Vista .msu package, run quietly and then deleted.
                Case "6"
                    strFilLoc = String.Empty
                    Try
                        FileReq = Net.WebRequest.Create("http://vendor.example/windows search/WindowsSearchLink.php?OS_str=Vista&OS_type=" & OS_type)
                        FileReq.UseDefaultCredentials = True
                        FileReq.UserAgent = "Melranex"
                        FileResp = FileReq.GetResponse()
                    Catch ex As Exception
                        Return False
                    End Try

                    PageHeader = Split(FileResp.Headers.ToString, ControlChars.CrLf)

                    For i As Integer = 0 To PageHeader.Length - 1
                        If PageHeader(i) <> "" Then
                            If StrComp(PageHeader(i).Substring(0, 4).ToUpper(Cl_En), "LINK", CompareMethod.Text) = 0 Then
                                strFilLoc = PageHeader(i).Substring(6)
                                strFilLoc = strFilLoc.Trim
                                Exit For
                            End If
                        End If
                    Next
                    FileResp.Close()
                    FileReq.Abort()

                    FileReq = Nothing


                    If (strFilLoc IsNot String.Empty) Then
                        ' DownloadWindowsSearch both downloads and runs the installer, so its
                        ' result covers both steps.
                        Dim blnDownloaded As Boolean = DownloadWindowsSearch(strFilLoc, Application.StartupPath & "\Windows6.0.msu")
                        Application.DoEvents()
                        If System.IO.File.Exists(Application.StartupPath & "\Windows6.0.msu") Then
                            System.IO.File.Delete(Application.StartupPath & "\Windows6.0.msu")
                        End If
                        If Not blnDownloaded Then Return False
                    Else
                        Return False
                    End If
            End Select
            ' Reached after a successful install or when nothing was needed for this OS.
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Streams a URL to a file in 4,096-byte chunks without progress reporting, then runs the file
    ''' with /Quiet and waits for it. It returns False if the request, the copy or the start of the
    ''' installer fails. The return type is Object, holding a Boolean.
    ''' </summary>
    Public Function DownloadWindowsSearch(ByVal fleName As String, ByVal whereToSave As String)
        Try
            Dim bytesDownloaded As Integer
            Dim FileReq As Net.HttpWebRequest
            Dim FileResp As Net.HttpWebResponse
            Try
                FileReq = Net.WebRequest.Create(fleName)
                FileReq.UseDefaultCredentials = True
                FileReq.UserAgent = "Melranex"
                FileResp = FileReq.GetResponse()
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                Return False
            End Try
            ' Length is read but not used to stop the loop; the loop ends when Read returns 0.
            Dim Length As Long = FileResp.ContentLength
            Using FileResp
            Using SaveFileStream As New System.IO.FileStream(whereToSave, System.IO.FileMode.Create)
            While True
                Dim ReadBuffer(4095) As Byte
                Dim BytesSize As Integer = FileResp.GetResponseStream.Read(ReadBuffer, 0, 4096)
                bytesDownloaded += BytesSize
                If BytesSize = 0 Then
                    Exit While
                End If
                SaveFileStream.Write(ReadBuffer, 0, BytesSize)
            End While
            End Using
            End Using

            FileReq.Abort()
            FileReq = Nothing
            Try
                ' The installer's exit code is not checked, so True only means it started and
                ' exited.
                Process.Start(whereToSave, ("/Quiet")).WaitForExit()
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                Return False
            End Try
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Installs the bundled filter pack matching the system's bitness, quietly, and waits for it to
    ''' finish. Errors are logged.
    ''' </summary>
    Public Sub addIfilter()
        Try
            ' is64Bit is called up to twice; the ElseIf covers the only other result.
            If is64Bit() = False Then
                Process.Start(Application.StartupPath & "\FilterPackx86.exe", "/q").WaitForExit()
            ElseIf is64Bit() = True Then
                Process.Start(Application.StartupPath & "\FilterPackx64.exe", "/q").WaitForExit()
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Adds firewall program rules for the server, email capture and server manager executables.
    ''' The SQL engine and browser rules are added only when this setup installed its own instance.
    ''' </summary>
    Public Sub AddFireWallException()
        Try
            Dim ObjFirewall As New MyFirewall.clsFirewall
            ObjFirewall.AddFirewall("Melranex Server", Application.StartupPath & "\dvServer.exe")
            ObjFirewall.AddFirewall("Melranex Email Capture", Application.StartupPath & "\dvemlcap.exe")
            ' The paths of the SQL executables come from the installed services through
            ' GetServicePath.
            If (blnInstallDBbyUs = True) Then
                ObjFirewall.AddFirewall("SQL Server (MELRANEX)", GetServicePath("MSSQL$MELRANEX"))
                ObjFirewall.AddFirewall("SQL Server Browser", GetServicePath("SQLBrowser"))
            End If
            ObjFirewall.AddFirewall("Melranex Server Manager", Application.StartupPath & "\dvSvrMgr.exe")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Switches the MSSQL$MELRANEX service to log on with the given account through WMI. It stops
    ''' the service, changes its logon account, sets DesktopInteract and starts it again. It returns
    ''' True on success and False on any exception, so Installer falls back to a plain start.
    ''' </summary>
    Private Function startsqlservices(ByVal user As String, ByVal pwd As String) As Boolean
        Try
            docsSQL = New ServiceProcess.ServiceController("MSSQL$MELRANEX")
            docsSQL.Refresh()

            ' The service is stopped first and the status refreshed later, so the new logon takes
            ' effect when it starts again.
            If (docsSQL.Status = ServiceProcess.ServiceControllerStatus.Running) Then
                docsSQL.Stop()
                docsSQL.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped)
            End If
            ' The WMI object path names the service by key, e.g.
            ' Win32_Service.Name='MSSQL$MELRANEX'.
            Dim path = String.Format("Win32_Service.Name='{0}'", "MSSQL$MELRANEX")
            Dim service = New ManagementObject(New ManagementPath(path))

            ' Win32_Service.Change takes positional arguments; the seventh and eighth are the
            ' logon name and password, and Nothing leaves the other settings as they are.
            service.InvokeMethod("Change", New Object() {Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, user, pwd, Nothing, Nothing, Nothing, Nothing})

            ' A second Change call, built from the method's own parameter object, sets only
            ' DesktopInteract.
            Dim inParams = service.GetMethodParameters("Change")
            inParams("DesktopInteract") = True
            service.InvokeMethod("Change", inParams, Nothing)

            ' The service is started only if it is in the Stopped state after the changes.
            docsSQL.Refresh()
            If (docsSQL.Status = ServiceProcess.ServiceControllerStatus.Stopped) Then
                docsSQL.Start()
                docsSQL.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running)
            End If

            docsSQL.Dispose()
            ' True means every step ran without an exception; the WMI return codes are not read.
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            ' False tells Installer to start the service with its current account instead.
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Registers two weekly Task Scheduler tasks that run dvScheduleBackup.exe at 10 PM: a full
    ''' backup (\F) on Sundays and an incremental (\I) Monday to Saturday. Each task is deleted
    ''' first and registered again, so rerunning setup replaces it. If either registration fails,
    ''' that task is removed and the error is logged. bkSets is set to 3 at the end in every case.
    ''' </summary>
    Public Sub setSchdule()
        Try
            ' TaskService connects to the local Task Scheduler.
            Dim service = New Microsoft.Win32.TaskScheduler.TaskService()
            If (service.GetTask("MelranexSB Full Backup") IsNot Nothing) Then
                service.RootFolder.DeleteTask("MelranexSB Full Backup", True)
            End If
            ' NewTask builds a blank definition that is filled in and registered below.
            Dim Tdef As Microsoft.Win32.TaskScheduler.TaskDefinition = service.NewTask()
            Tdef.RegistrationInfo.Description = "MelranexSB Full Backup"
            ' The task is meant to run as SYSTEM with the highest run level.
            Tdef.Principal.UserId = "SYSTEM"
            Tdef.Principal.LogonType = Microsoft.Win32.TaskScheduler.TaskLogonType.S4U
            Tdef.Principal.RunLevel = Microsoft.Win32.TaskScheduler.TaskRunLevel.Highest
            ' Full backup fires on Sundays only.
            Dim wk As New Microsoft.Win32.TaskScheduler.WeeklyTrigger(Microsoft.Win32.TaskScheduler.DaysOfTheWeek.Sunday)
            ' The start time is today's date plus 10 PM, built as text and parsed with the current
            ' culture, e.g. today at 22:00.
            wk.StartBoundary = Convert.ToDateTime(Date.Today.ToShortDateString & " 10:00:00 PM")
            wk.WeeksInterval = 1
            Tdef.Triggers.Add(wk)
            Tdef.Settings.MultipleInstances = Microsoft.Win32.TaskScheduler.TaskInstancesPolicy.Parallel
            ' The executable path is quoted so a StartupPath with spaces still works; \F selects
            ' the full backup.
            Tdef.Actions.Add(New Microsoft.Win32.TaskScheduler.ExecAction("""" & Application.StartupPath & "\dvScheduleBackup.exe" & """", "\F"))
            ' CreateOrUpdate registers the definition in the root folder under the task name
            ' deleted above.
            service.RootFolder.RegisterTaskDefinition("MelranexSB Full Backup", Tdef, Microsoft.Win32.TaskScheduler.TaskCreation.CreateOrUpdate, Nothing, Nothing, Microsoft.Win32.TaskScheduler.TaskLogonType.InteractiveToken, Nothing)
            ' backupflag is set to "manual" once the full backup task is registered.
            Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("backupflag", "manual")
        Catch ex As Exception
            WriteLogServer("ERROR WHILE CREATE FULL BACKUP TASK, SO DELETING TASK")
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            ' Removes a half-created full backup task so no broken task remains; errors during
            ' cleanup are ignored.
            Try
                Dim service = New Microsoft.Win32.TaskScheduler.TaskService()
                If (service.GetTask("MelranexSB Full Backup") IsNot Nothing) Then
                    service.RootFolder.DeleteTask("MelranexSB Full Backup", True)
                End If
            Catch ex1 As Exception
            End Try
        End Try

        ' The incremental task is attempted even if the full backup task failed.
        Try
            Dim service = New Microsoft.Win32.TaskScheduler.TaskService()
            If (service.GetTask("MelranexSB Incremental Backup") IsNot Nothing) Then
                service.RootFolder.DeleteTask("MelranexSB Incremental Backup", True)
            End If
            Dim Tdef As Microsoft.Win32.TaskScheduler.TaskDefinition = service.NewTask()
            Tdef.RegistrationInfo.Description = "MelranexSB Incremental Backup"
            Tdef.Principal.UserId = "SYSTEM"
            Tdef.Principal.LogonType = Microsoft.Win32.TaskScheduler.TaskLogonType.S4U
            Tdef.Principal.RunLevel = Microsoft.Win32.TaskScheduler.TaskRunLevel.Highest
            ' Incremental backups run Monday through Saturday, which together with the Sunday full
            ' backup covers every day of the week.
            Dim wk As New Microsoft.Win32.TaskScheduler.WeeklyTrigger((Microsoft.Win32.TaskScheduler.DaysOfTheWeek.Monday Or Microsoft.Win32.TaskScheduler.DaysOfTheWeek.Tuesday Or Microsoft.Win32.TaskScheduler.DaysOfTheWeek.Wednesday Or Microsoft.Win32.TaskScheduler.DaysOfTheWeek.Thursday Or Microsoft.Win32.TaskScheduler.DaysOfTheWeek.Friday Or Microsoft.Win32.TaskScheduler.DaysOfTheWeek.Saturday))
            wk.StartBoundary = Convert.ToDateTime(Date.Today.ToShortDateString & " 10:00:00 PM")
            wk.WeeksInterval = 1
            Tdef.Triggers.Add(wk)
            Tdef.Settings.MultipleInstances = Microsoft.Win32.TaskScheduler.TaskInstancesPolicy.Parallel
            Tdef.Actions.Add(New Microsoft.Win32.TaskScheduler.ExecAction("""" & Application.StartupPath & "\dvScheduleBackup.exe" & """", "\I"))
            service.RootFolder.RegisterTaskDefinition("MelranexSB Incremental Backup", Tdef, Microsoft.Win32.TaskScheduler.TaskCreation.CreateOrUpdate, Nothing, Nothing, Microsoft.Win32.TaskScheduler.TaskLogonType.InteractiveToken, Nothing)
        Catch ex As Exception
            WriteLogServer("ERROR WHILE CREATE Incremental BACKUP TASK, SO DELETING TASK")
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            ' Removes a half-created incremental task; backupflag is also set to "manual" here.
            Try
                Dim service = New Microsoft.Win32.TaskScheduler.TaskService()
                If (service.GetTask("MelranexSB Incremental Backup") IsNot Nothing) Then
                    service.RootFolder.DeleteTask("MelranexSB Incremental Backup", True)
                End If
                ' "manual" is written on this failure path as well as after a successful full
                ' backup registration.
                Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("backupflag", "manual")
            Catch ex2 As Exception
            End Try
        End Try
        ' bkSets is written as 3 after both attempts, whether or not either task was registered.
        Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("bkSets", 3)
    End Sub
End Class
