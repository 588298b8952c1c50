Imports GalbeRio.ModMain
Imports System.IO
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.Win32
Imports System.ServiceProcess
Imports System.Windows.Forms
Imports DBOperation
Module main_module
    Private strBackupType As String
    Private strBackupLocation As String
    Private strBackupFileName As String
    Private strBackupSubDirectory As String
    Private strIncrementName As String
    Private sw As StreamWriter
    Private sr As StreamReader
    Private dtBackupDate As DateTime
    Private strBackupSet As String
    Private docsIndexer As ServiceController
    Private docsGuard As ServiceController
    Private strDBVersion As String
    ''' <summary>
    ''' Error dialogs are shown only when this is True; it starts False and nothing in this module
    ''' sets it.
    ''' </summary>
    Private blnShowError As Boolean = False
    Public blnSQLhandleByUS As Boolean
    'Handle SQL by DV
    Public DBName, sqlInstanceName, SApwd, DVsa, dbUserName As String
    Public LocRM As Resources.ResourceManager
    ''' <summary>
    ''' Evaluated when the module is initialized, outside main's Try, so a failing registry read
    ''' here is not handled by main. The documents root is the configured DocsLocation plus a Docs
    ''' subfolder, e.g. "D:\Data" gives "D:\Data\Docs".
    ''' </summary>
    Private strDocsLocation As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DocsLocation") & "\" & "Docs"
    Private dtLastBackupDate As DateTime = Date.MinValue
    Private show_error As Boolean = False
    ''' <summary>
    ''' A single SMO Backup object is reused for every backup in the run; backupdb1 removes the
    ''' devices it adds, so the next use starts with an empty device list.
    ''' </summary>
    Private bk As Backup = New Backup
    'Backup destination
    Private full_path, full_path_temp As String
    Private get_full_path As String
    Private incremental_folderpath As String
    Private lastincremental_folderpath As String
    ''' <summary>
    ''' Holds the creation time of the new full set's Full folder; main stores it as
    ''' incrementalCreatedate so the first differential run copies documents changed since then.
    ''' </summary>
    Private full_lastbackupdate As Date = Date.MinValue
    'Check the Creation time of the Incremental Backup
    Private lastincremental_backupdate As Date = Date.MinValue
    ''' <summary>
    ''' Cutoff used by backupdocs1: a file is copied when its creation or last-write time is at or
    ''' after this value.
    ''' </summary>
    Private check_creationtime As Date
    Private mainFolderName As String = "Melranex backup "
    Private incrementMainfoldername As String = "Increment backup "
    Private fullFoldername As String = "Full"
    Private documentFolderName As String = "Docs"
    Private diffbackupfilename As String = "Differential Backup "
    Private fullbackupfilename As String = "Full Backup "
    Private databasebackupflag As String
    ''' <summary>
    ''' Set True once a specific failure message (BR39, BR40 or BR41) has been logged, so outer
    ''' handlers do not log the generic BR40 a second time.
    ''' </summary>
    Private exception_flag As Boolean = False

    Private constr As String
    Public strDVTitle As String = "Melranex SB"
    Public strDVTitleLong As String = "Melranex Small Business - Server Manager"
    ''' <summary>
    ''' Limits the automatic restart in backupdb1 to once per process.
    ''' </summary>
    Private attempt As Boolean = False
    ''' <summary>
    ''' Pruning setting: a negative value turns pruning off, and otherwise deleteBackUpSets removes
    ''' the oldest set while more than bkSets + 1 sets exist.
    ''' </summary>
    Private bkSets As Integer = -1
    ''' <summary>
    ''' backupdb1 resets this to True on each call and clears it when verification fails; callers
    ''' must check it before treating a set as complete.
    ''' </summary>
    Private blnBkVerify As Boolean = True
    ''' <summary>
    ''' args(0) must be \F or \I; any other value does only the corruption check, and an empty args
    ''' array throws into the outer Catch, which logs the error and queues a failure alert.
    ''' </summary>
    Sub main(ByVal args As String())
        Try
            LocRM = New Resources.ResourceManager("SBScheduleBackup.messages", GetType(main_module).Assembly)
            'Retrieve Data From Reg
            sqlInstanceName = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SQLInstanceName")
            If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("InstallDBbyUs") = True Then
                blnSQLhandleByUS = True
            Else
                blnSQLhandleByUS = False
            End If

            DBName = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBName")
            dbUserName = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBUser")
            SApwd = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SAPwd")
            ' Both passwords are stored encrypted in the registry and are decrypted here before
            ' they are used in connections.
            SApwd = DecryptString(SApwd, "", False)
            DVsa = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBSa")
            DVsa = DecryptString(DVsa, "", False)

            ' This connection string serves every database call in the module (corruption check,
            ' alert queueing and copyDirectory's name lookup); the SMO backup opens its own
            ' ServerConnection with the same user and password.
            constr = GetSQLConnectionStringBuilder(sqlInstanceName, dbUserName, SApwd, DBName, "True", "True", Nothing, "0", "True")
            docsIndexer = New ServiceController("MelranexOCRSB")

            ' Retrive Backup Vars from Reg
            Dim full_Reg_backuplocation As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", False).GetValue("Full_backuplocation")
            databasebackupflag = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", False).GetValue("backupflag")
            strBackupLocation = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", False).GetValue("schBackupLocation")
            strBackupFileName = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", False).GetValue("schBackupFileName")
            bkSets = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", False).GetValue("bkSets")

            ' A nonzero result from the corruption check stops the run before any backup: only the
            ' corruption alert is queued and the message is logged. If the check itself throws,
            ' checkBackUp returns 0 and the backup proceeds.
            Dim CorruptBackUp As Integer = checkBackUp()
            If (CorruptBackUp <> 0) Then
                SendEmailAlert4CorruptBackUp()
                WriteLogServer("The scheduled backup of Melranex repository has halted due to a failed database integrity check. Please avoid further use of Melranex software and contact support immediately for further assistance.")
                Exit Sub
            End If

            If args(0) = "\F" Then

                strBackupType = "Full"
                FullBackup()
                ' A failed verification exits before the registry is updated, so later
                ' differential runs still target the previous full set.
                If Not blnBkVerify Then
                    SendEmailAlert4Backup(False)
                    Exit Sub
                End If

                'initialize Registry
                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("backupflag", "sch")
                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("scheduleBackupLocation", full_path)
                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("incrementalPathlocation", full_path_temp)
                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("incrementalCreatedate", full_lastbackupdate)
                exception_flag = False
                'Send Email Alert on Backup Successful Condition
                SendEmailAlert4Backup(True)

            ElseIf args(0) = "\I" Then

                strBackupType = "Incremental"
                Try
                    If (databasebackupflag = "manual") Then
                        FullBackup()
                        If Not blnBkVerify Then
                            SendEmailAlert4Backup(False)
                            Exit Sub
                        End If

                        Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("backupflag", "sch")
                        Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("scheduleBackupLocation", full_path)
                        Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("incrementalPathlocation", full_path_temp)
                        Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("incrementalCreatedate", full_lastbackupdate)
                        exception_flag = False
                    Else

                        ' Retrive Backup Vars from Reg
                        get_full_path = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", False).GetValue("scheduleBackupLocation")
                        ' The differential folder goes inside the last full set, e.g. "<set
                        ' folder>\Increment backup dd-MMM-yyyy HH.mm" with the current time.
                        incremental_folderpath = get_full_path & "\" & incrementMainfoldername & Format(Now, "dd-MMM-yyyy HH.mm")
                        ' If the stored value does not parse, check_creationtime stays at
                        ' Date.MinValue, and backupdocs1 then copies every document.
                        Date.TryParse(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", False).GetValue("incrementalCreatedate"), check_creationtime)
                        backupdb1(incremental_folderpath, "Diff")
                        ' A differential that fails verification ends the run here without queuing
                        ' an alert and without moving incrementalCreatedate forward.
                        If Not blnBkVerify Then
                            Exit Sub
                        End If
                        If Directory.Exists(strDocsLocation) Then backupdocs1(strDocsLocation)

                        ' The new folder is recorded and then read back, and its creation time
                        ' becomes the next cutoff, so the next differential run copies only
                        ' documents changed since this folder was made.
                        Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("lastIncrementalfolderpath", incremental_folderpath)

                        lastincremental_folderpath = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", False).GetValue("lastIncrementalfolderpath")
                        lastincremental_backupdate = Directory.GetCreationTime(lastincremental_folderpath)
                        Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("incrementalCreatedate", lastincremental_backupdate)
                        exception_flag = False
                    End If
                    'Send Email Alert on Backup Successful Condition
                    Try
                        SendEmailAlert4Backup(True)
                    Catch exAlert As Exception
                        WriteLogServer(exAlert.ToString)
                    End Try
                Catch ex As Exception
                    WriteLogServer(ex.ToString)
                    If GalbeRio.ModMain.show_error Then
                        MessageBox.Show(ex.ToString)
                    End If
                    ' If backupflag is still "manual", the failure came from the full-backup path
                    ' before the registry switch, so the new full set is removed; otherwise the
                    ' differential folder is removed.
                    If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", False).GetValue("backupflag") = "manual" Then
                        If Directory.Exists(full_path) Then
                            Directory.Delete(full_path, True)
                        End If
                    Else
                        Directory.Delete(incremental_folderpath, True)
                    End If

                    'Remove duplicate entry
                    If Not exception_flag Then
                        WriteLogServer(Message("BR40"))
                    End If
                    'Send Email Alert on Backup UnSuccessful Condition
                    SendEmailAlert4Backup(False)
                End Try

            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            'Show Exception
            If blnShowError Then
                MessageBox.Show(ex.ToString)
            End If

            'Remove duplicate entry
            If Not exception_flag Then
                WriteLogServer(Message("BR40"))
            End If
            'Send Email Alert on Backup UnSuccessful Condition
            SendEmailAlert4Backup(False)
        End Try
    End Sub
    ''' <summary>
    ''' Runs stored procedure DBCORRUPTORNOT with the database name and ISCORRUPT = 0 and returns
    ''' whatever storeProcedureNonQuery returns; main treats any nonzero value as corrupt. On an
    ''' exception the error is logged and iReturn keeps its default of 0.
    ''' </summary>
    Private Function checkBackUp() As Integer
        Dim iReturn As Integer
        Dim objDB As DBOperation.clsSQLDBOperation
        Try
            objDB = New clsSQLDBOperation(constr)
            Dim arrCol As New ArrayList
            Dim arrParam As New ArrayList
            arrCol.Add("DBNAME") : arrParam.Add(DBName)
            arrCol.Add("ISCORRUPT") : arrParam.Add(0)

            iReturn = objDB.storeProcedureNonQuery("DBCORRUPTORNOT", arrCol, arrParam)
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
        Finally
            objDB.closeConnection()
        End Try
        Return iReturn
    End Function
    ''' <summary>
    ''' Builds the set folder under strBackupLocation without doubling a trailing backslash:
    ''' "D:\Backups" and "D:\Backups\" both give "D:\Backups\Melranex backup " plus the stamp.
    ''' Errors are logged and rethrown for main to report.
    ''' </summary>
    Public Sub FullBackup()
        Try

            ' A UNC location always gets a separator added, e.g. "\\srv\bk" gives "\\srv\bk\" plus
            ' the folder prefix and the time stamp.
            If strBackupLocation.StartsWith("\\") Then
                full_path = strBackupLocation & "\" & mainFolderName & Format(Now, "dd-MMM-yyyy HH.mm")
            ElseIf strBackupLocation.EndsWith("\") Then
                full_path = strBackupLocation & mainFolderName & Format(Now, "dd-MMM-yyyy HH.mm")
            Else
                full_path = strBackupLocation & "\" & mainFolderName & Format(Now, "dd-MMM-yyyy HH.mm")
            End If
            ' The Full subfolder must exist before backupdb1 runs, because the .bak files are
            ' written directly into it.
            Directory.CreateDirectory(full_path & "\" & fullFoldername)
            full_path_temp = full_path & "\" & fullFoldername
            ' The time is taken before the backup runs, so documents that change while the backup
            ' runs are copied by the next differential run.
            full_lastbackupdate = Directory.GetCreationTime(full_path_temp)
            ' Back Up DB
            backupdb1(full_path, "Full")
            ' The documents (when the repository keeps them as files) go beside the database backup, in the set's Docs folder.
            If blnBkVerify AndAlso Directory.Exists(strDocsLocation) AndAlso copyDirectory(strDocsLocation, full_path & "\" & documentFolderName) Then Throw New IOException(Message("BR41"))
            WriteLogServer("Full Backup blnBkVerify=" & blnBkVerify & " bksets=" & bkSets)
            ' Old sets are pruned only after the new set has verified, so a failed backup never
            ' causes an older set to be deleted.
            If blnBkVerify AndAlso bkSets >= 0 Then
                deleteBackUpSets()
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If blnShowError Then
                MessageBox.Show(ex.ToString)
            End If
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Looks only at top-level folders in strBackupLocation whose names start with mainFolderName,
    ''' and deletes at most one per call: the one with the oldest creation time. With bkSets = 2 and
    ''' four set folders (including the new one), 4 - 1 &gt; 2, so the oldest is deleted and three
    ''' remain; with three folders nothing is deleted. Errors are logged and not rethrown, so
    ''' pruning does not fail the backup.
    ''' </summary>
    Public Sub deleteBackUpSets()
        Try
            WriteLogServer("DeleteBackupSets starts")
            Dim bkfolders() As String = IO.Directory.GetDirectories(strBackupLocation, mainFolderName & "*", IO.SearchOption.TopDirectoryOnly)
            If bkfolders.Count - 1 > bkSets Then
                WriteLogServer("DeleteBackupSets matches if condition")
                Dim dtCompare As New DateComparer
                WriteLogServer("DeleteBackupSets before sort")
                ' DateComparer sorts by creation time ascending, which puts the oldest set at
                ' index 0.
                Array.Sort(bkfolders, dtCompare)
                WriteLogServer("DeleteBackupSets after sort")
                Try
                    WriteLogServer("DeleteBackupSets before delete")
                    IO.Directory.Delete(bkfolders(0), True)
                    WriteLogServer("DeleteBackupSets after delete")
                Catch excdel As Exception
                    WriteLogServer("DeleteBackupSets exception at delete " & excdel.ToString)
                End Try
            End If
            WriteLogServer("DeleteBackupSets ends")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If blnShowError Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' A sticky failure flag: once any copy fails it stays True for the whole process, and every
    ''' later copyDirectory or backupdocs1 call returns True at once.
    ''' </summary>
    Public blnCopyRepException As Boolean
    ''' <summary>
    ''' Recursively copies Src into Dst, creating folders and overwriting existing files. It returns
    ''' True when a failure occurred and False otherwise.
    ''' </summary>
    Public Function copyDirectory(ByVal Src As String, ByVal Dst As String) As Boolean
        Dim strFlle As String
        Try
            If blnCopyRepException Then
                copyDirectory = blnCopyRepException
                Exit Function
            End If
            ' A trailing separator lets the loop build each target path as Dst plus the entry's
            ' file name.
            If Not Dst.EndsWith(System.IO.Path.DirectorySeparatorChar) Then Dst = Dst & System.IO.Path.DirectorySeparatorChar

            If Not System.IO.Directory.Exists(Dst) Then System.IO.Directory.CreateDirectory(Dst)

            Dim fileList As String() = System.IO.Directory.GetFileSystemEntries(Src)
            For Each strFlle In fileList
                If System.IO.Directory.Exists(strFlle) Then
                    copyDirectory(strFlle, Dst & System.IO.Path.GetFileName(strFlle))
                Else
                    If System.IO.File.Exists(Dst & System.IO.Path.GetFileName(strFlle)) Then
                        ' An existing target may be read-only, and File.Copy with overwrite fails
                        ' on a read-only target, so its attributes are reset first.
                        System.IO.File.SetAttributes(Dst & System.IO.Path.GetFileName(strFlle), IO.FileAttributes.Normal)
                    End If
                    System.IO.File.Copy(strFlle, Dst & System.IO.Path.GetFileName(strFlle), True)
                End If
                ' Stops the loop as soon as a nested call has failed, so a failure deep in the
                ' tree ends the whole copy.
                If blnCopyRepException Then
                    copyDirectory = blnCopyRepException
                    Exit Function
                End If
            Next
        Catch ex As Exception
            ' The failing entry's name is passed to the ABSOLUTENAMEPATH database function (with
            ' quotes doubled for the SQL literal), and the result goes into the log. Lookup errors
            ' are swallowed so the failure is still logged.
            Dim str As String = strFlle.Substring(strFlle.LastIndexOf("\") + 1)
            Dim st As String
            Try
                Dim objDB As New DBOperation.clsSQLDBOperation(constr)
                st = objDB.cmdExecuteScalar("SELECT  DBO.ABSOLUTENAMEPATH('" & str.ToString.Replace("'", "''") & "','X')", False)
                objDB.closeConnection()
            Catch sqlex As Exception
            End Try
            WriteLogServer("File is - " & st & ex.ToString)

            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
            blnCopyRepException = True
        Finally
            ' Because the result is set in Finally, every exit returns the current value of the
            ' failure flag.
            copyDirectory = blnCopyRepException
        End Try

    End Function

    ''' <summary>
    ''' Queues a backup result alert in the database through stored procedure ADDEMAILALERTQUEUE;
    ''' nothing is sent from here. Any error is rethrown after the connection is closed.
    ''' </summary>
    Private Sub SendEmailAlert4Backup(ByVal blnSuccess As Boolean)

        Dim objDB As DBOperation.clsSQLDBOperation
        Try
            objDB = New clsSQLDBOperation(constr)
            ' Nothing is queued unless the SCHDBKP setting's TAGVAL converts to True.
            If CBool(objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SCHDBKP'", False)) = True Then
                ' A failure is always queued. A success is queued only when TAGPARAM is the string
                ' "False", so TAGPARAM "True" suppresses success alerts.
                If CBool(objDB.cmdExecuteScalar("SELECT TAGPARAM FROM SERVERSETTINGS WHERE TAGNAME='SCHDBKP'", False) = "False" And blnSuccess) Or (blnSuccess = False) Then
                    Dim arrCol As New ArrayList
                    Dim arrParam As New ArrayList
                    Dim strBody As String
                    Dim sEmailFrom As String
                    strBody = "<table width=100% cellspacing=0 border=0 align=Left style=""font-family: verdana; font-size: 90%;color: black"">"
                    strBody = strBody & "<tr><td align=left>"
                    strBody = strBody & "Melranex Administrator,"

                    If blnSuccess Then
                        strBody = strBody & "<BR> </BR>" & "<BR> </BR>" & My.Resources.msgSuccess
                        strBody = strBody & "<BR> </BR>" & My.Resources.msgSuccess1
                    Else
                        strBody = strBody & "<BR> </BR>" & "<BR> </BR>" & My.Resources.msgFail
                    End If
                    strBody = strBody & "<BR> </BR>" & "<BR> </BR>" & My.Resources.BackType & " " & strBackupType

                    strBody = strBody & "<BR> </BR>" & My.Resources.DateTime & " " & Now

                    strBody = strBody & "<BR></BR><BR></BR><table width=100% cellspacing=0 border=0 align=Left style=""font-family: verdana; font-size: 90%;color: black""><tr bgcolor=#dddddd><td align=left>" & My.Resources.EmailFooter & "</td></tr></table></td></tr></table>"

                    'add the e-mail alert parameters
                    arrCol.Add("EMAILALERTID") : arrParam.Add("SCHDBKP")
                    arrCol.Add("EMAILFROM")
                    ' Sender and recipient come from the SENDEREMAIL and EMAILTO server settings,
                    ' and CC, BCC and the attachment are passed as database nulls.
                    sEmailFrom = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SENDEREMAIL'", False)
                    arrParam.Add(sEmailFrom)
                    arrCol.Add("EMAILTO")
                    Dim sEmailTo As String
                    sEmailTo = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='EMAILTO'", False)
                    arrParam.Add(sEmailTo)
                    arrCol.Add("EMAILCC") : arrParam.Add(DBNull.Value)
                    arrCol.Add("EMAILBCC") : arrParam.Add(DBNull.Value)
                    arrCol.Add("EMAILSUBJECT")
                    If blnSuccess Then
                        arrParam.Add(My.Resources.EmailSubjectSuccess)
                    Else
                        arrParam.Add(My.Resources.EmailSubjectFail)
                    End If
                    arrCol.Add("EMAILBODY") : arrParam.Add(strBody)
                    arrCol.Add("ATTACHFILEID") : arrParam.Add(DBNull.Value)

                    objDB.storeProcedureNonQuery("ADDEMAILALERTQUEUE", arrCol, arrParam)
                End If
            End If
        Catch ex As Exception
            If blnShowError Then
                MessageBox.Show(ex.ToString())
            End If
            Throw ex
        Finally
            objDB.closeConnection()
        End Try
    End Sub
    ''' <summary>
    ''' Queues the corruption alert unconditionally: unlike SendEmailAlert4Backup, it does not
    ''' consult the SCHDBKP settings. It uses the same queue procedure, sender and recipient.
    ''' </summary>
    Private Sub SendEmailAlert4CorruptBackUp()

        Dim objDB As DBOperation.clsSQLDBOperation
        Try
            objDB = New clsSQLDBOperation(constr)


            Dim arrCol As New ArrayList
            Dim arrParam As New ArrayList
            Dim strBody As String
            Dim sEmailFrom As String
            strBody = "<table width=100% cellspacing=0 border=0 align=Left style=""font-family: verdana; font-size: 90%;color: black"">"
            strBody = strBody & "<tr><td align=left>"
            strBody = strBody & "Melranex Administrator,"

            strBody = strBody & My.Resources.CorruptBackUpMessage

            strBody = strBody & "<BR> </BR>" & "<BR> </BR>" & My.Resources.BackType & " " & strBackupType

            strBody = strBody & "<BR> </BR>" & My.Resources.DateTime & " " & Now

            strBody = strBody & "<BR></BR><BR></BR><table width=100% cellspacing=0 border=0 align=Left style=""font-family: verdana; font-size: 90%;color: black""><tr bgcolor=#dddddd><td align=left>" & My.Resources.EmailFooter & "</td></tr></table></td></tr></table>"

            'add the e-mail alert parameters
            arrCol.Add("EMAILALERTID") : arrParam.Add("SCHDBKP")
            arrCol.Add("EMAILFROM")
            sEmailFrom = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SENDEREMAIL'", False)
            arrParam.Add(sEmailFrom)
            arrCol.Add("EMAILTO")
            Dim sEmailTo As String
            sEmailTo = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='EMAILTO'", False)
            arrParam.Add(sEmailTo)
            arrCol.Add("EMAILCC") : arrParam.Add(DBNull.Value)
            arrCol.Add("EMAILBCC") : arrParam.Add(DBNull.Value)
            arrCol.Add("EMAILSUBJECT")
            arrParam.Add(My.Resources.EmailSubjectCorrupt)
            arrCol.Add("EMAILBODY") : arrParam.Add(strBody)
            arrCol.Add("ATTACHFILEID") : arrParam.Add(DBNull.Value)

            objDB.storeProcedureNonQuery("ADDEMAILALERTQUEUE", arrCol, arrParam)

        Catch ex As Exception
            If blnShowError Then
                MessageBox.Show(ex.ToString())
            End If
            Throw ex
        Finally
            objDB.closeConnection()
        End Try
    End Sub
    ''' <summary>
    ''' Copies changed documents into the differential folder, keeping the tree relative to the
    ''' parent of strDocsLocation, and recurses into subfolders after the files. It rethrows any
    ''' error so main deletes the differential folder and queues a failure alert.
    ''' </summary>
    Private Function backupdocs1(ByVal dirname1 As String) As Boolean
        Try
            Dim di As DirectoryInfo = New DirectoryInfo(dirname1)
            If blnCopyRepException Then
                backupdocs1 = blnCopyRepException
                Exit Function
            End If
            Dim sdirs() As DirectoryInfo = di.GetDirectories
            Dim sfiles() As FileInfo = di.GetFiles
            Dim xdir As Short
            For xdir = 0 To (sfiles.Length - 1)
                ' Copies a file if it was created or last written at or after the cutoff read from
                ' incrementalCreatedate.
                If sfiles(xdir).CreationTime >= check_creationtime Or sfiles(xdir).LastWriteTime >= check_creationtime Then
                    ' The relative part keeps the Docs folder name. With strDocsLocation
                    ' "D:\Data\Docs", LastIndexOf("\") is 7, and removing 8 characters from
                    ' "D:\Data\Docs\A" leaves "Docs\A", so a file there goes to "<incremental
                    ' folder>\Docs\A\".
                    If Not (Directory.Exists(incremental_folderpath & "\" & dirname1.Remove(0, strDocsLocation.LastIndexOf("\") + 1))) Then
                        Directory.CreateDirectory(incremental_folderpath & "\" & dirname1.Remove(0, strDocsLocation.LastIndexOf("\") + 1))
                    End If
                    My.Computer.FileSystem.CopyFile(sfiles(xdir).FullName, incremental_folderpath & "\" & dirname1.Remove(0, strDocsLocation.LastIndexOf("\") + 1) & "\" & sfiles(xdir).Name, True)
                    If blnCopyRepException Then
                        backupdocs1 = blnCopyRepException
                        Exit Function
                    End If
                End If
            Next
            For xdir = 0 To (sdirs.Length - 1)
                backupdocs1(sdirs(xdir).FullName)
            Next
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            'Condition for Directory Exception
            If blnShowError Then
                MessageBox.Show(ex.ToString)
            End If
            ' Only the first failure is classified: a message containing the ErrMessage1 resource
            ' text logs BR39, and any other message logs BR41. When the exception passes up
            ' through the recursive calls, the flag stops it from being logged again.
            If Not exception_flag Then
                If (ex.Message.Contains(My.Resources.ErrMessage1)) Then
                    WriteLogServer(Message("BR39"))
                    exception_flag = True
                Else
                    WriteLogServer(Message("BR41"))
                    exception_flag = True
                End If
            End If

            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Backs up the database into files and verifies them with SMO: flag "Full" writes striped
    ''' files into full_path\Full, and flag "Diff" writes one differential file into dirname. On
    ''' failure it deletes the partial folder and rethrows, except for the one case of a
    ''' differential with no full base.
    ''' </summary>
    Private Sub backupdb1(ByVal dirname As String, ByVal flag As String)
        Try
            Dim conn As ServerConnection = New ServerConnection(sqlInstanceName, dbUserName, SApwd)
            Dim sqlInstConnStr As String = ""
            Dim server As Server = New Server(conn)
            ' A timeout of 0 means no limit, so long backups and verifications are not cut off.
            conn.ConnectTimeout = 0
            server.ConnectionContext.ConnectTimeout = 0
            server.ConnectionContext.StatementTimeout = 0
            Dim db As Database = server.Databases(DBName)

            bk.Action = BackupActionType.Database
            bk.Database = DBName
            blnBkVerify = True
            If flag = "Full" Then
                Dim bdi As BackupDeviceItem
                Dim dvBkFile As String
                ' SPLITSCHBACKUP gives the number of stripe files. For example, 3 gives "Full
                ' Backup dd-MMM-yyyy HH.mm.bak", "..._1.bak" and "..._2.bak", all written by one
                ' backup.
                Dim fullbkFiles = CInt(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("SPLITSCHBACKUP"))
                For i = 0 To fullbkFiles - 1
                    If i = 0 Then
                        dvBkFile = full_path & "\" & fullFoldername & "\" & fullbackupfilename & Format(Now, "dd-MMM-yyyy HH.mm") & ".bak"
                    Else
                        dvBkFile = full_path & "\" & fullFoldername & "\" & fullbackupfilename & Format(Now, "dd-MMM-yyyy HH.mm") & "_" & i & ".bak"
                    End If
                    bdi = New BackupDeviceItem(dvBkFile, DeviceType.File)
                    bk.Devices.Add(bdi)
                Next

                bk.Incremental = False
                bk.SqlBackup(server)
                ' Removing the item at index 0 Count times empties the shared Backup object for
                ' its next use.
                For i = 0 To bk.Devices.Count - 1
                    bdi = bk.Devices.Item(0)
                    bk.Devices.Remove(bdi)
                Next

                WriteLogServer("Full backup complete successfully before verify")

                'Verify Backups as Soon as it completes
                Try
                    Dim rst As Restore = New Restore
                    ' Only files whose names match the full-backup naming pattern are verified, so
                    ' other files in the Full folder are left out of the restore device set.
                    Dim al As ArrayList = RemoveInvalidFilesFromBackupLoaction(Directory.GetFiles(full_path & "\" & fullFoldername))
                    For i = 0 To al.Count - 1
                        bdi = New BackupDeviceItem(al.Item(i).ToString, DeviceType.File)
                        rst.Devices.Add(bdi)
                    Next
                    Dim errstr As String = ""
                    ' SqlVerify checks that the backup set is complete and readable without
                    ' restoring it; errstr receives the server's message when verification fails.
                    Dim bkVerified As Boolean = rst.SqlVerify(server, errstr)
                    For Rmi = 0 To fullbkFiles - 1
                        bdi = rst.Devices.Item(0)
                        rst.Devices.Remove(bdi)
                    Next

                    ' A failed verification clears the flag, and so does an exception thrown
                    ' while verifying, which is logged below.
                    If Not bkVerified Then
                        blnBkVerify = False
                        WriteLogServer("Full backup could not verify at path " & dvBkFile)
                        WriteLogServer("Full backup could not verify with error message " & errstr)
                    Else
                        WriteLogServer("Full backup completed successfully and it is verified")

                    End If

                Catch excB As Exception
                    blnBkVerify = False
                    WriteLogServer("Error while verifying Full Backup. Error is " & excB.ToString)
                End Try

            ElseIf flag = "Diff" Then
                Directory.CreateDirectory(dirname)
                Dim bdi As BackupDeviceItem
                Dim dvBkFile As String = dirname & "\" & diffbackupfilename & Format(Now, "dd-MMM-yyyy HH.mm") & ".bak"
                bdi = New BackupDeviceItem(dvBkFile, DeviceType.File)
                bk.Devices.Add(bdi)
                ' In SMO, Incremental = True makes this a differential backup against the
                ' database's last full backup.
                bk.Incremental = True
                bk.SqlBackup(server)
                bk.Devices.Remove(bdi)
                WriteLogServer("Incremental Backup Complete successfully before verify")
                'Verify Incremental Backup as Soon as it completes
                Try
                    Dim rst As Restore = New Restore
                    bdi = New BackupDeviceItem(dvBkFile, DeviceType.File)
                    rst.Devices.Add(bdi)
                    Dim errstr As String = ""
                    Dim bkVerified As Boolean = rst.SqlVerify(server, errstr)
                    rst.Devices.Remove(bdi)
                    If Not bkVerified Then
                        blnBkVerify = False
                        WriteLogServer("Incremental Backup coult not verify at path " & dvBkFile)
                        WriteLogServer("Incremental Backup Could Not Verify with error message " & errstr)
                    Else
                        WriteLogServer("Incremental Backup Completed successfully and it is verified")
                    End If

                Catch excB As Exception
                    WriteLogServer("Error while verifying Incremental Backup. Error is " & excB.ToString)
                End Try

            End If
        Catch ex As Exception
            WriteLogServer("Backup Failed")
            WriteLogServer(ex.ToString)
            If blnShowError Then
                MessageBox.Show(ex.ToString)
            End If
            If Not exception_flag Then
                WriteLogServer(Message("BR40"))
                exception_flag = True
            End If
            ' The partial folder is removed (the whole set for Full, the differential folder for
            ' Diff). DeleteFolder logs its own errors, so this Catch only sees errors that
            ' DeleteFolder rethrows.
            Try
                WriteLogServer("Deleting folder from " & full_path & "location")
                If flag = "Full" Then
                    WriteLogServer("Deleting folder from " & full_path & "location")
                    DeleteFolder(full_path)
                ElseIf flag = "Diff" Then
                    WriteLogServer("Deleting folder from " & dirname & "location")
                    DeleteFolder(dirname)
                End If

            Catch exR As Exception

                WriteLogServer("Error while deleting folder " & exR.ToString)
            End Try

            If flag = "Diff" Then
                Dim str1 As String = ex.ToString()
                If (str1.IndexOf("because a current database backup does not exist", 0) <> -1) Then
                    If (attempt = False) Then
                        attempt = True
                        Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("backupflag", "manual")
                        Process.Start(Application.StartupPath & "\dvScheduleBackup.exe", "\I")
                        End
                    Else
                        ' A second occurrence in the same process is rethrown instead of
                        ' restarting again.
                        Throw ex
                    End If
                Else
                    Throw ex
                End If
            Else
                Throw ex
            End If

        End Try

    End Sub
    'Filter the valid backup files out of the files of the backup folder
    Private Function RemoveInvalidFilesFromBackupLoaction(ByVal fileName As String()) As ArrayList
        Dim alFileList As ArrayList
        Try
            alFileList = New ArrayList
            For i As Integer = 0 To fileName.Length - 1
                Dim Str As String() = fileName(i).ToString.Split("\"c, "/"c)
                Dim strfileName As String = Str.Last
                If strfileName.ToUpper.EndsWith(".BAK") Then
                    Dim strLen As Integer = strfileName.Length
                    Dim spaceSep As Integer = strfileName.Split(" "c).Length - 1
                    Dim hypheSep As Integer = strfileName.Split("-"c).Length - 1
                    Dim quatSep As Integer = strfileName.Split("."c).Length - 1
                    ' Accepts names like "Full Backup dd-MMM-yyyy HH.mm.bak": 12 + 11 + 1 + 5 + 4
                    ' = 33 characters, with three spaces, two hyphens and two dots. With a "_1"
                    ' stripe suffix the name is 35 characters, and with "_10" it is 36.
                    If ((strLen = 33 Or strLen = 35 Or strLen = 36) And spaceSep = 3 And hypheSep = 2 And quatSep = 2) Then
                        'had validated the file name as its of 33 character
                        alFileList.Add(fileName(i))
                    End If
                End If
            Next
            Return alFileList
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Same filter for names without the "Full Backup " prefix, so one space is expected instead of
    ''' three.
    ''' </summary>
    Private Function RemoveInvalidFilesFromBackupLoaction(ByVal filename As Array) As ArrayList
        Dim alFileList As ArrayList
        Try
            alFileList = New ArrayList
            For i As Integer = 0 To filename.Length - 1
                Dim Str As String() = filename(i).ToString.Split("\"c, "/"c)
                Dim strfileName As String = Str.Last
                If strfileName.ToUpper.EndsWith(".BAK") Then
                    Dim strLen As Integer = strfileName.Length
                    Dim spaceSep As Integer = strfileName.Split(" "c).Length - 1
                    Dim hypheSep As Integer = strfileName.Split("-"c).Length - 1
                    Dim quatSep As Integer = strfileName.Split("."c).Length - 1
                    ' For example, "dd-MMM-yyyy HH.mm.bak" is 11 + 1 + 5 + 4 = 21 characters; "_1"
                    ' gives 23 and "_10" gives 24.
                    If ((strLen = 21 Or strLen = 23 Or strLen = 24) And spaceSep = 1 And hypheSep = 2 And quatSep = 2) Then
                        'had validated the file name as its of 23 character
                        alFileList.Add(filename(i))
                    End If
                End If
            Next
            Return alFileList
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Looks up a localized text in the module's message resources. A missing tag gives Nothing,
    ''' and an exception is logged and also gives Nothing.
    ''' </summary>
    Public Function Message(ByVal tag As String) As String
        Try
            Message = LocRM.GetString(tag)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try

    End Function
    ''' <summary>
    ''' Deletes bottom-up: subfolders first, then files with their attributes reset to Normal so
    ''' read-only files can be removed, then the now-empty folder itself. Errors are logged and not
    ''' rethrown, so a failure can leave part of the tree behind.
    ''' </summary>
    Public Sub DeleteFolder(ByVal dirName As String)
        Try

            Dim dirInfo As New DirectoryInfo(dirName)
            Dim di As DirectoryInfo() = dirInfo.GetDirectories
            Dim i As Short
            For i = 0 To (di.Length - 1)
                DeleteFolder(di(i).FullName)
            Next
            Dim fi As FileInfo() = dirInfo.GetFiles
            For i = 0 To (fi.Length - 1)
                ' Remove the ReadOnly and system attributes from the file.
                fi(i).Attributes = FileAttributes.Normal
                ' Delete the file.
                File.Delete(fi(i).FullName)
            Next
            dirInfo.Attributes = FileAttributes.Normal
            Directory.Delete(dirName)

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If blnShowError Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Adds file sizes in Static variables that persist across the recursion. flag remembers the
    ''' top-level path, and only the call for that path returns the total and resets flag for the
    ''' next use.
    ''' </summary>
    Private Function GetFolderSize(ByVal FolderPath As Object) As Long
        Static fsize As Long
        Static flag As String

        ' For example, a top call on "C:\a" sets flag to "C:\a". A nested call on "C:\a\b" adds
        ' its files to fsize and returns 0 because its path differs from flag, and the top call
        ' then returns the full sum.
        If flag = "" Then
            fsize = 0
            flag = FolderPath
        End If
        Dim dirInfo As New DirectoryInfo(FolderPath)

        Dim i As Short
        ' First, process all the files directly under this folder 
        Dim di As DirectoryInfo() = dirInfo.GetDirectories
        Dim fi As FileInfo() = dirInfo.GetFiles
        For i = 0 To (fi.Length - 1)
            fsize = fsize + fi(i).Length
        Next
        For i = 0 To (di.Length - 1)

            GetFolderSize(di(i).FullName)
        Next
        If (FolderPath = flag) Then
            flag = ""
            GetFolderSize = fsize
        End If

    End Function
    ''' <summary>
    ''' Stops the services in a fixed order, guard then indexer, polling every 100 ms with no time
    ''' limit until each reports Stopped. Errors are logged and not rethrown.
    ''' </summary>
    Private Sub stop_indexing()
        'Disable the indexing service
        Try

            docsGuard.Refresh()
            If docsGuard.Status = ServiceControllerStatus.Running Then
                docsGuard.Stop()
                While (docsGuard.Status <> ServiceControllerStatus.Stopped)
                    System.Threading.Thread.Sleep(100)
                    docsGuard.Refresh()
                End While
            End If
            docsIndexer.Refresh()
            If docsIndexer.Status = ServiceControllerStatus.Running Then
                docsIndexer.Stop()
                While (docsIndexer.Status <> ServiceControllerStatus.Stopped)
                    System.Threading.Thread.Sleep(100)
                    docsIndexer.Refresh()
                End While
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Restarts the services in the reverse order of stop_indexing (indexer then guard), waiting
    ''' the same way until each reports Running.
    ''' </summary>
    Private Sub start_indexing()
        'Start the indexing service again
        Try
            docsIndexer.Refresh()
            If docsIndexer.Status = ServiceControllerStatus.Stopped Then
                docsIndexer.Start()
                While (docsIndexer.Status <> ServiceControllerStatus.Running)
                    System.Threading.Thread.Sleep(100)
                    docsIndexer.Refresh()
                End While
            End If
            docsGuard.Refresh()
            If docsGuard.Status = ServiceControllerStatus.Stopped Then
                docsGuard.Start()
                While (docsGuard.Status <> ServiceControllerStatus.Running)
                    System.Threading.Thread.Sleep(100)
                    docsGuard.Refresh()
                End While
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Orders folder paths by creation time ascending, so the first element after sorting is the
    ''' oldest folder.
    ''' </summary>
    Public Class DateComparer
        Implements IComparer

        ''' <summary>
        ''' Each argument is converted to a path string and compared by its CreationTime; equal
        ''' times return 0.
        ''' </summary>
        Function Compare(ByVal info1 As Object, ByVal info2 As Object) As Integer Implements IComparer.Compare

            ' Must return -1, 0, 1 for <, =, > respectively.
            Dim file1 As DirectoryInfo = New DirectoryInfo(info1.ToString)
            Dim file2 As DirectoryInfo = New DirectoryInfo(info2.ToString)
            Dim file1Time As DateTime = file1.CreationTime
            Dim file2Time As DateTime = file2.CreationTime

            If file1Time > file2Time Then Return 1
            If file1Time < file2Time Then Return -1
            Return 0

        End Function
    End Class
End Module
