' Reads Active Directory settings from the database and binds to the directory, either with the
' stored service account or with a user's own credentials. It starts and stops the Windows
' services held in the module-level ServiceController fields, and adds small helpers for next IDs,
' folder deletion, cursors, elapsed time and memory trimming. Service control and the database are
' coupled: stopping SQL or the file server first logs users out and kills their sessions, and
' starting SQL rebuilds connectionString and objDB. Registry values under the server settings key
' are read and written along the way; SendServiceAlert is set FALSE before any stop and TRUE after
' any start, even a failed one.
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Win32
Imports Microsoft.Win32.TaskScheduler
Imports System.ServiceProcess
Imports System.DirectoryServices
Imports System.Security.Principal
Imports GalbeRio.ModMain
Imports System.Management
Imports DevExpress.XtraEditors

Partial Module MainModule
    ''' <summary>
    ''' Cursor saved by WaitCursor and put back by DefaultCursorSB; it is Nothing until WaitCursor
    ''' has run once.
    ''' </summary>
    Dim curCursor As System.Windows.Forms.Cursor
    Public newImage As System.Drawing.Icon
    ''' <summary>
    ''' Start_Service and Stop_Service call these controllers without null checks, so each one they
    ''' touch must be assigned before those methods run; sqlBrowser and docsFullText are instead
    ''' created by their own methods.
    ''' </summary>
    Public docsFileServer As ServiceController, docsOCR As ServiceController, docsSQL As ServiceController, docsMISC As ServiceController, sqlBrowser As ServiceController
    Public docsAlert As ServiceController, docsFullText As ServiceController, docsEmailCap As ServiceController

    Private mySearcher As DirectorySearcher
    ''' <summary>
    ''' Filled by ADGetData; ADPassword holds the stored form and is only passed through
    ''' DecryptString when binding.
    ''' </summary>
    Public ADDomain, ADServer, ADUser, ADPassword As String
    ''' <summary>Reads the Active Directory settings (GETADSETTINGSDATA) into ADDomain, ADServer, ADUser and ADPassword; with several rows the last wins.</summary>
    Public Sub ADGetData()
        Try
            ' With zero rows the loop does nothing and the four fields keep whatever they held
            ' before; a failure is logged and also leaves them unchanged.
            Dim dtADsettings As DataTable = objDB.storeProcedureDataTable("GETADSETTINGSDATA", New ArrayList, New ArrayList, Nothing)
            For i As Integer = 0 To dtADsettings.Rows.Count - 1
                ADDomain = dtADsettings.Rows(i)("ADDOMAIN").ToString
                ADServer = dtADsettings.Rows(i)("ADSERVER").ToString
                ADUser = dtADsettings.Rows(i)("ADUSER").ToString
                ADPassword = dtADsettings.Rows(i)("ADPASSWORD").ToString
            Next
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The ByRef parameter shadows the module field of the same name, so the new searcher goes only
    ''' to the caller's variable. Returns True only when the bind succeeds with the stored account.
    ''' </summary>
    Public Function GetActiveDirectoryUser(ByRef mySearcher As System.DirectoryServices.DirectorySearcher) As Boolean
        Dim objRootDSEy As System.DirectoryServices.DirectoryEntry
        Try
            Dim sStrForBaseDN As String = ""
            objRootDSEy = New DirectoryEntry()
            ' Reloads the settings on every call, so a change saved in the database takes effect
            ' without a restart. If ADDomain is still Nothing afterwards, the ToString below
            ' throws and the outer Catch returns False.
            Call ADGetData()
            ' Turns the dotted domain into a base DN, e.g. "sales.local" gives
            ' "/dc=sales,dc=local," and the Substring then drops the trailing comma. An empty
            ' domain yields "/dc=".
            Dim strForBaseDN As String() = ADDomain.ToString().Split("."c)
            sStrForBaseDN = "/"
            For intForBaseDN As Integer = 0 To strForBaseDN.Length - 1
                sStrForBaseDN &= "dc=" & strForBaseDN(intForBaseDN) & ","
            Next
            sStrForBaseDN = sStrForBaseDN.Substring(0, sStrForBaseDN.Length - 1)

            objRootDSEy.Path = "LDAP://" & ADServer & sStrForBaseDN
            objRootDSEy.Username = ADUser
            objRootDSEy.Password = DecryptString(ADPassword)

            objRootDSEy.AuthenticationType = AuthenticationTypes.Secure
            mySearcher = New DirectorySearcher(objRootDSEy)
            Try
                ' Reading NativeObject forces the actual bind, so this is where wrong credentials
                ' or an unreachable server surface; DirectoryEntry itself connects lazily.
                Dim nativeObject As Object = objRootDSEy.NativeObject
            Catch Exp As Exception
                ' A bind failure shows message GU29 to the operator instead of being logged,
                ' unlike other failures in this method, which go to the log.
                XtraMessageBox.Show(Message("GU29"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks a user's credentials by binding to the same base DN as GetActiveDirectoryUser with
    ''' the given name and password; True means the directory accepted the bind. A bind failure logs
    ''' only a fixed text, and the entry is disposed on every path.
    ''' </summary>
    Public Function ADUserAuthentication(ByVal UNAME As String, ByVal UPWD As String) As Boolean

        Dim ds As DataSet = New DataSet
        Dim objRootDSEy As System.DirectoryServices.DirectoryEntry = Nothing
        Dim mySearcher As DirectorySearcher
        Try
            Dim sStrForBaseDN As String = ""

            Call ADGetData()
            objRootDSEy = New DirectoryEntry()
            ' Same base DN construction as in GetActiveDirectoryUser; the two must stay in step so
            ' both bind to the same directory location.
            Dim strForBaseDN As String() = ADDomain.ToString().Split("."c)
            sStrForBaseDN = "/"
            For intForBaseDN As Integer = 0 To strForBaseDN.Length - 1
                sStrForBaseDN &= "dc=" & strForBaseDN(intForBaseDN) & ","
            Next
            sStrForBaseDN = sStrForBaseDN.Substring(0, sStrForBaseDN.Length - 1)

            objRootDSEy.Path = "LDAP://" & ADServer & sStrForBaseDN
            objRootDSEy.Username = UNAME
            objRootDSEy.Password = UPWD
            objRootDSEy.AuthenticationType = AuthenticationTypes.Secure
            mySearcher = New DirectorySearcher(objRootDSEy)
            Try
                Dim nativeObject As Object = objRootDSEy.NativeObject
            Catch Exp As Exception
                Call WriteLogServer("Authentication Fail")
                Return False
            End Try
            Return True
        Catch ex As Exception
            Call WriteLogServer(ex.ToString)
            Return False
        Finally
            If objRootDSEy IsNot Nothing Then objRootDSEy.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Returns True when the text is longer than 150 characters. For a Nothing argument,
    ''' strVal.ToString throws, the Catch logs it and the function falls through to its default
    ''' False.
    ''' </summary>
    Public Function CheckPropertyValue(ByVal strVal As String) As Boolean
        Try
            If Not strVal.ToString Is Nothing Then
                If strVal.ToString.Length > 150 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Returns the highest value of fieldname in tabname plus one. A scalar of -1 is treated as 0,
    ''' so the result is then 1; e.g. a maximum of 41 gives 42.
    ''' </summary>
    Public Function Max_ID(ByVal fieldname As String, ByVal tabname As String) As Long
        Dim strid As Long
        Try
            strid = objDB.cmdExecuteScalar("SELECT MAX(" & fieldname & ") FROM " & tabname)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
            ' The error is rethrown, so although the Finally still computes Max_ID, the caller
            ' receives the exception, not a value.
            Throw
        Finally
            If strid = -1 Then strid = 0
            Max_ID = (strid + 1)
        End Try
    End Function
    ''' <summary>
    ''' Deletes a directory tree depth first and returns True on success; the first failure stops
    ''' the walk, is logged, and returns False with the tree partly deleted.
    ''' </summary>
    Public Function DeleteFolder(ByVal dirName As String) As Boolean
        Try
            ' The trailing separator is added before GetFileSystemEntries; the entries it returns
            ' are full paths, so both the Directory.Exists test and the recursion work on absolute
            ' names.
            If Not dirName.EndsWith(Path.DirectorySeparatorChar) Then dirName &= Path.DirectorySeparatorChar

            'first recursively delete any subdirectories
            For Each dir As String In Directory.GetFileSystemEntries(dirName)
                If Directory.Exists(dir) Then
                    ' The return value of the recursive call is ignored; a failure inside a
                    ' subfolder still leaves that subfolder in place, so Directory.Delete below
                    ' fails on the non-empty parent and this level returns False.
                    DeleteFolder(dir)
                ElseIf File.Exists(dir) Then
                    ' This deletes any files in 'dirName'
                    File.SetAttributes(dir, FileAttributes.Normal)
                    ' Attributes are reset first because File.Delete refuses read-only files.
                    File.Delete(dir)
                End If
            Next

            'once everything in 'dirName' has been deleted, delete the directory itself
            Dim dirInfo As New DirectoryInfo(dirName)
            ' Clears attributes such as read-only on the folder itself so Directory.Delete, which
            ' needs an empty folder, can remove it.
            dirInfo.Attributes = FileAttributes.Normal
            Directory.Delete(dirName)
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Call before a long operation and pair with DefaultCursorSB; a second call before restoring
    ''' overwrites the saved cursor with the wait cursor.
    ''' </summary>
    Public Sub WaitCursor()
        Try
            curCursor = System.Windows.Forms.Cursor.Current
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Public Sub DefaultCursorSB()
        Try
            System.Windows.Forms.Cursor.Current = curCursor
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Starts the SQL Browser service only when the application manages SQL Server itself and the
    ''' service is fully stopped; other states, such as pending, are left alone.
    ''' </summary>
    Public Sub start_sqlbrowser()
        Try
            If blnSQLhandleByUS Then
                sqlBrowser = New ServiceController("SQLBrowser")
                Try
                    sqlBrowser.Refresh()
                    If sqlBrowser.Status = ServiceControllerStatus.Stopped Then
                        sqlBrowser.Start()
                        ' WaitForStatus without a timeout blocks this thread until the service
                        ' reports Running.
                        sqlBrowser.WaitForStatus(ServiceControllerStatus.Running)
                    End If
                Finally
                    ' The controller is disposed on every path, so the public sqlBrowser field is
                    ' left holding a disposed object after the call.
                    sqlBrowser.Dispose()
                End Try
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Restarts the SQL full-text launcher service: stop when running, then start when stopped; a
    ''' service caught in a pending state is neither stopped nor started. Runs only when the
    ''' application manages SQL Server.
    ''' </summary>
    Public Sub RestartFullText(Optional ByVal status As String = "RESTART")
        Try
            If blnSQLhandleByUS Then
                ' Disposes the previous controller before replacing it, so repeated calls do not
                ' leak service handles.
                If docsFullText IsNot Nothing Then docsFullText.Dispose()
                docsFullText = New ServiceController("MSSQLFDLauncher$MELRANEX")
                ' SpinWait counts loop iterations, not milliseconds, so this is only a very short
                ' busy pause.
                Threading.Thread.SpinWait(1000)
                docsFullText.Refresh()
                If docsFullText.Status = ServiceControllerStatus.Running Then
                    docsFullText.Stop()
                    docsFullText.WaitForStatus(ServiceControllerStatus.Stopped)
                End If
                ' A fresh Refresh is needed because Status is cached; without it the check would
                ' still see Running after the stop.
                docsFullText.Refresh()
                If docsFullText.Status = ServiceControllerStatus.Stopped Then
                    docsFullText.Start()
                    docsFullText.WaitForStatus(ServiceControllerStatus.Running)
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Starts one service, or all with Service.All, each only if it is currently Stopped. For
    ''' SQL_Server and All the connection string and objDB are rebuilt afterwards, and the Finally
    ''' always sets SendServiceAlert back to TRUE, undoing the FALSE written by Stop_Service.
    ''' </summary>
    Public Sub Start_Service(ByVal intIndex As Service)
        Try
            Select Case intIndex
                Case Service.FileServer
                    docsFileServer.Refresh()
                    If docsFileServer.Status = ServiceControllerStatus.Stopped Then
                        docsFileServer.Start()
                        docsFileServer.WaitForStatus(ServiceControllerStatus.Running)
                    End If

                Case Service.Misc_Service
                    docsMISC.Refresh()
                    If docsMISC.Status = ServiceControllerStatus.Stopped Then
                        docsMISC.Start()
                        docsMISC.WaitForStatus(ServiceControllerStatus.Running)
                    End If
                Case Service.EmailCapture
                    If ShowEmailCapture Then
                        docsEmailCap.Refresh()
                        If docsEmailCap.Status = ServiceControllerStatus.Stopped Then
                            docsEmailCap.Start()
                            docsEmailCap.WaitForStatus(ServiceControllerStatus.Running)
                        End If
                    End If
                Case Service.OCRService
                    ' The OCR service is touched only when the OCRService registry value equals
                    ' True; RestartOCRService is set TRUE below whether or not it was started.
                    If GetServerSetting("OCRService") = True Then
                        docsOCR.Refresh()
                        If docsOCR.Status = ServiceControllerStatus.Stopped Then
                            docsOCR.Start()
                            docsOCR.WaitForStatus(ServiceControllerStatus.Running)
                        End If
                    End If
                    SetServerSetting("RestartOCRService", "TRUE")

                Case Service.SQL_Server
                    If blnSQLhandleByUS Then
                        docsSQL.Refresh()
                        If docsSQL.Status = ServiceControllerStatus.Stopped Then
                            docsSQL.Start()
                            docsSQL.WaitForStatus(ServiceControllerStatus.Running)
                        End If
                    End If
                    ' The connection string is rebuilt even when SQL Server is not managed here,
                    ' so the SQL branch always refreshes it.
                    connectionString = GetSQLConnectionStringBuilder(sqlInstanceName, "DVSBSA", DVsa, DBName, True, True)
                    ' Lets the UI repaint, then waits a second so the freshly started SQL instance
                    ' can accept connections before objDB is recreated.
                    Application.DoEvents()
                    Threading.Thread.Sleep(1000)

                Case Service.DocsAlert
                    docsAlert.Refresh()
                    If docsAlert.Status = ServiceControllerStatus.Stopped Then
                        docsAlert.Start()
                        docsAlert.WaitForStatus(ServiceControllerStatus.Running)
                    End If

                ' Order matters: SQL Server comes first because the other services start after it,
                ' then the file server, OCR, misc, alert and, if shown, email capture.
                Case Service.All
                    If blnSQLhandleByUS Then
                        docsSQL.Refresh()
                        If docsSQL.Status = ServiceControllerStatus.Stopped Then
                            docsSQL.Start()
                            docsSQL.WaitForStatus(ServiceControllerStatus.Running)
                        End If
                    End If
                    connectionString = GetSQLConnectionStringBuilder(sqlInstanceName, "DVSBSA", DVsa, DBName, True, True)
                    Application.DoEvents()
                    Threading.Thread.Sleep(1000)

                    docsFileServer.Refresh()
                    If docsFileServer.Status = ServiceControllerStatus.Stopped Then
                        docsFileServer.Start()
                        docsFileServer.WaitForStatus(ServiceControllerStatus.Running)
                    End If

                    If GetServerSetting("OCRService") = True Then
                        docsOCR.Refresh()
                        If docsOCR.Status = ServiceControllerStatus.Stopped Then
                            docsOCR.Start()
                            docsOCR.WaitForStatus(ServiceControllerStatus.Running)
                        End If
                    End If
                    SetServerSetting("RestartOCRService", "TRUE")

                    docsMISC.Refresh()
                    If docsMISC.Status = ServiceControllerStatus.Stopped Then
                        docsMISC.Start()
                        docsMISC.WaitForStatus(ServiceControllerStatus.Running)
                    End If

                    docsAlert.Refresh()
                    If docsAlert.Status = ServiceControllerStatus.Stopped Then
                        docsAlert.Start()
                        docsAlert.WaitForStatus(ServiceControllerStatus.Running)
                    End If

                    If ShowEmailCapture Then
                        docsEmailCap.Refresh()
                        If docsEmailCap.Status = ServiceControllerStatus.Stopped Then
                            docsEmailCap.Start()
                            docsEmailCap.WaitForStatus(ServiceControllerStatus.Running)
                        End If
                    End If

            End Select
            ' Replaces the module-wide database object and publishes the same connection string to
            ' the other module, so later queries use the restarted instance.
            If intIndex = Service.SQL_Server Or intIndex = Service.All Then
                Threading.Thread.Sleep(1000)
                objDB = New DBOperation.clsSQLDBOperation(connectionString)
                Threading.Thread.Sleep(1000)
                JalraVex.mainmodule.ConnectionString = connectionString
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        Finally
            SetServerSetting("SendServiceAlert", "TRUE")
        End Try
    End Sub
    ''' <summary>
    ''' Marks every user logged in with LOGINFROM='0' as logged out, and kills that user's SQL
    ''' sessions on this database unless the user sits at this machine. Every error is swallowed, so
    ''' a failure here never stops the caller.
    ''' </summary>
    Public Sub clearConnection()
        Try
            Dim ds As DataSet, i As Integer
            Dim computername As String = My.Computer.Name.ToString
            ds = objDB.cmdDataset("SELECT USERNAME,COMPUTERNAME,IPADDRESS,LOGINTIME,USERID FROM USERMASTER WHERE LOGIN='1' AND LOGINFROM='0'")
            For i = 0 To ds.Tables(0).Rows.Count - 1
                ' Item(4) is USERID and Item(1) is COMPUTERNAME, by the column order of the SELECT
                ' above; embedded quotes are doubled before concatenation.
                objDB.cmdExecuteNonQuery("UPDATE USERMASTER SET LOGIN='0' WHERE USERID='" & ds.Tables(0).Rows(i).Item(4).ToString.Replace("'", "''") & "'")
                ' Case-insensitive host comparison; sessions from this computer are spared so the
                ' server's own connection is not killed.
                If String.Compare(computername, ds.Tables(0).Rows(i).Item(1).ToString, True) <> 0 Then
                    ' Collects one KILL per session for this database and host into a single batch
                    ' and runs it with EXEC.
                    objDB.cmdExecuteNonQuery("DECLARE @SQL VARCHAR(8000) SELECT @SQL=COALESCE(@SQL,'')+'KILL '+CAST(SPID AS VARCHAR(10))+ '; ' FROM SYS.SYSPROCESSES WHERE DBID=DB_ID('" & DBName.Replace("'", "''") & "') AND HOSTNAME='" & ds.Tables(0).Rows(i).Item(1).ToString.Replace("'", "''") & "' EXEC(@SQL)  ")
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Stops one service, or all with Service.All, each only if it is currently Running. Pass
    ''' blnMainModule True to keep objDB alive when stopping SQL Server.
    ''' </summary>
    Public Sub Stop_Service(ByVal intIndex As Service, Optional ByVal blnMainModule As Boolean = False)
        Try
            ' Users are logged out and their sessions killed before the services that hold their
            ' connections go down.
            If intIndex = Service.FileServer Or intIndex = Service.SQL_Server Or intIndex = Service.All Then
                Call clearConnection()
            End If
            If blnMainModule = False And (intIndex = Service.SQL_Server Or intIndex = Service.All) Then
                ' objDB is disposed only when this application manages SQL Server; Start_Service
                ' creates a new one when SQL comes back.
                If blnSQLhandleByUS Then objDB.Dispose()
            End If
            ' Written before any stop; only Start_Service sets it back to TRUE.
            SetServerSetting("SendServiceAlert", "FALSE")

            Select Case intIndex
                Case Service.FileServer
                    Threading.Thread.SpinWait(1000)
                    docsFileServer.Refresh()
                    If docsFileServer.Status = ServiceControllerStatus.Running Then
                        docsFileServer.Stop()
                        docsFileServer.WaitForStatus(ServiceControllerStatus.Stopped)
                    End If
                Case Service.Misc_Service
                    Threading.Thread.SpinWait(1000)
                    docsMISC.Refresh()
                    If docsMISC.Status = ServiceControllerStatus.Running Then
                        docsMISC.Stop()
                        docsMISC.WaitForStatus(ServiceControllerStatus.Stopped)
                    End If
                Case Service.OCRService
                    Threading.Thread.SpinWait(1000)
                    If GetServerSetting("OCRService") = True Then
                        docsOCR.Refresh()
                        If docsOCR.Status = ServiceControllerStatus.Running Then
                            docsOCR.Stop()
                            docsOCR.WaitForStatus(ServiceControllerStatus.Stopped)
                        End If
                    End If
                    SetServerSetting("RestartOCRService", "FALSE")

                Case Service.SQL_Server
                    Threading.Thread.SpinWait(1000)
                    If blnSQLhandleByUS Then
                        docsSQL.Refresh()
                        If docsSQL.Status = ServiceControllerStatus.Running Then
                            docsSQL.Stop()
                            docsSQL.WaitForStatus(ServiceControllerStatus.Stopped)
                        End If
                    End If

                Case Service.DocsAlert
                    docsAlert.Refresh()
                    If docsAlert.Status = ServiceControllerStatus.Running Then
                        docsAlert.Stop()
                        docsAlert.WaitForStatus(ServiceControllerStatus.Stopped)
                    End If

                Case Service.EmailCapture
                    If ShowEmailCapture Then
                        docsEmailCap.Refresh()
                        If docsEmailCap.Status = ServiceControllerStatus.Running Then
                            docsEmailCap.Stop()
                            docsEmailCap.WaitForStatus(ServiceControllerStatus.Stopped)
                        End If
                    End If

                ' Stop order here is file server, SQL Server, OCR, misc, alert, email capture; in
                ' this branch email capture is stopped whatever ShowEmailCapture says.
                Case Service.All
                    Threading.Thread.SpinWait(1000)


                    docsFileServer.Refresh()
                    If docsFileServer.Status = ServiceControllerStatus.Running Then
                        docsFileServer.Stop()
                        docsFileServer.WaitForStatus(ServiceControllerStatus.Stopped)
                    End If

                    If blnSQLhandleByUS Then
                        Threading.Thread.SpinWait(1000)
                        docsSQL.Refresh()
                        If docsSQL.Status = ServiceControllerStatus.Running Then
                            docsSQL.Stop()
                            docsSQL.WaitForStatus(ServiceControllerStatus.Stopped)
                        End If
                    End If

                    If GetServerSetting("OCRService") = True Then
                        Threading.Thread.SpinWait(1000)
                        docsOCR.Refresh()
                        If docsOCR.Status = ServiceControllerStatus.Running Then
                            docsOCR.Stop()
                            docsOCR.WaitForStatus(ServiceControllerStatus.Stopped)
                        End If
                    End If

                    Threading.Thread.SpinWait(1000)
                    docsMISC.Refresh()
                    If docsMISC.Status = ServiceControllerStatus.Running Then
                        docsMISC.Stop()
                        docsMISC.WaitForStatus(ServiceControllerStatus.Stopped)
                    End If

                    docsAlert.Refresh()
                    If docsAlert.Status = ServiceControllerStatus.Running Then
                        docsAlert.Stop()
                        docsAlert.WaitForStatus(ServiceControllerStatus.Stopped)
                    End If

                    docsEmailCap.Refresh()
                    If docsEmailCap.Status = ServiceControllerStatus.Running Then
                        docsEmailCap.Stop()
                        docsEmailCap.WaitForStatus(ServiceControllerStatus.Stopped)
                    End If

                    SetServerSetting("RestartOCRService", "FALSE")

            End Select

            Threading.Thread.SpinWait(1000)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Public Sub RestoreOptimization_StartService()
    End Sub
    Public Sub RestoreOptimization_StopService()
        Try
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Formats the time elapsed since dtStart as hours:minutes:seconds without zero padding. E.g.
    ''' 3725 seconds ago: hours = 3725\3600 = 1, the remaining 125 seconds give 2 minutes, leaving 5
    ''' seconds, so "1:2:5".
    ''' </summary>
    Public Function DateDifference(ByVal dtStart As DateTime) As String
        Dim results As String
        Try
            ' Integer division truncates toward zero, so a start 30 seconds in the future gives
            ' hours 0, minutes 0 and seconds -30, i.e. "0:0:-30".
            Dim hours As Long = DateDiff(DateInterval.Second, dtStart, Now) \ 3600
            Dim MinAdd As DateTime
            Dim Minutes As Long
            Dim seconds As Long
            If hours >= 0 Then
                MinAdd = DateAdd(DateInterval.Hour, hours, dtStart)
                Minutes = DateDiff(DateInterval.Second, MinAdd, Now) \ 60
                If Minutes >= 0 Then
                    MinAdd = DateAdd(DateInterval.Minute, Minutes, MinAdd)
                    seconds = DateDiff(DateInterval.Second, MinAdd, Date.Now)
                End If
            End If
            results = hours & ":" & Minutes & ":" & seconds
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
        Return results
    End Function
    ''' <summary>
    ''' Applies the shared application icon to a form and then trims the working set; any error is
    ''' ignored silently.
    ''' </summary>
    Public Sub LoadApplicationIcon(ByVal frm As Form)
        Try
            frm.Icon = newImage
            OptimizeMemory()
        Catch ex As Exception
        End Try
    End Sub
    Private Declare Auto Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal procHandle As IntPtr, ByVal min As IntPtr, ByVal max As IntPtr) As Boolean
    Public Sub OptimizeMemory()
        Try
            ' Passing -1 for both the minimum and the maximum asks Windows to remove as many pages
            ' as possible from the process working set.
            SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, New IntPtr(-1), New IntPtr(-1))
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Reads a value from the server settings key; the key is opened with write access, so this
    ''' needs write rights under HKLM even to read. If the key is absent, OpenSubKey returns Nothing
    ''' and the GetValue call throws.
    ''' </summary>
    Private Function GetServerSetting(ByVal name As String) As Object
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True)
            Return key.GetValue(name)
        End Using
    End Function
    Private Sub SetServerSetting(ByVal name As String, ByVal value As Object)
        ' Writes a server setting; it fails in the same ways as GetServerSetting when the key is
        ' missing or not writable.
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True)
            key.SetValue(name, value)
        End Using
    End Sub

End Module
