' Attaches and detaches the application's SQL Server database, and decides whether the server runs
' under a trial or under a license stored in the registry. dbDetach() uses Windows authentication
' on the instance named in the registry, and either detaches the database or drops it when its
' primary file is gone. dbDetach(flag) and dbAtach use SQL logins and share the module-level
' connForAtach, cmdAtach and srvConn, which each call creates again. IsRegister decrypts the
' registry license values with CpuId and tests each one as five 5-character groups against
' validators chosen by the edition flags. It then sets the user counts and feature flags, and it
' calls IsTrialPeriodExpired only when both license keys are blank. CpuId and the edition flags
' are read here but not set here.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.Management.ManagementObjectCollection
Imports System.IO
Imports Microsoft.Win32
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain


Partial Module MainModule
    ''' <summary>
    ''' User count granted while the trial runs; IsRegister assigns it to strNoOfUsers when no
    ''' license key is stored.
    ''' </summary>
    Public Const TRIAL_USER As Integer = 10
    ''' <summary>
    ''' Key passed to DecryptString for every license and add-on value in IsRegister, so it must be
    ''' set before IsRegister runs.
    ''' </summary>
    Public CpuId As String
    ''' <summary>
    ''' Folder name under the data path that dbAtach requires to exist and passes to the attach
    ''' together with the .mdf and .ldf files.
    ''' </summary>
    Public FSname As String
    ''' <summary>
    ''' Shared by dbDetach(flag) and dbAtach; each of those calls creates a new instance and
    ''' disposes it in its Finally block.
    ''' </summary>
    Private connForAtach As SqlConnection
    Private cmdAtach As SqlCommand
    ''' <summary>
    ''' Set by dbAtach for the SMO Server object and disconnected in its Finally block when it is
    ''' not Nothing.
    ''' </summary>
    Private srvConn As ServerConnection
    ''' <summary>
    ''' strEncryptedKey holds the registry DVSBKEY value, and strDecryptedKey holds its decrypted
    ''' text, which IsRegister slices at offsets 0, 5, 10, 15 and 20.
    ''' </summary>
    Public strEncryptedKey, strDecryptedKey As String
    ''' <summary>
    ''' Trial values are 10, 5 and 5; licensed values are set by UserCount or UserCountConcurrent.
    ''' </summary>
    Public strNoOfUsers, strNoOfUsers_External, strNoOfUsers_ReadOnly As Int16

    ''' <summary>
    ''' IsRegister reads blnDecrypt right after each DecryptString call as the result of that call,
    ''' and resets it to False before it retries with the older CPU id.
    ''' </summary>
    Public blnTrail, blnDecrypt As Boolean
    'Should be only called by qdb form's dtwnld method. Nowhere else. Never use anywhere
    Public Sub dbDetach()
        ' Stores the instance name in the shared sqlInstanceName, which dbDetach(flag) later uses
        ' to build its connection string.
        sqlInstanceName = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SQLInstanceName")
        Dim objConnection As New SqlConnection("Data Source='" & sqlInstanceName & "';Integrated Security=True")
        Dim objCommand As SqlCommand
        Try

            Try
                objConnection.Open()
            Catch expSql As Exception
                ' Retries with the local machine name in place of the server part, so
                ' ".\SQLEXPRESS" becomes "HOST\SQLEXPRESS" on a machine named HOST; a name without
                ' a backslash is retried unchanged.
                Dim sqlInstanceTemp As String = sqlInstanceName
                If sqlInstanceName.Contains("\") Then
                    sqlInstanceTemp = Environment.MachineName + sqlInstanceName.Substring(sqlInstanceName.IndexOf("\"))
                Else
                    sqlInstanceTemp = sqlInstanceName
                End If
                objConnection = New SqlConnection("Data Source='" & sqlInstanceTemp & "';Integrated Security=True")
                objConnection.Open()
            End Try
            ' Leaves the procedure quietly when no database with this name exists, so callers can
            ' run it without checking first.
            objCommand = New SqlCommand("SELECT COUNT(*) FROM SYS.DATABASES WHERE [NAME] = @name")
            ' If(DBName, "") sends an empty name rather than a null parameter when DBName is
            ' Nothing.
            objCommand.Parameters.AddWithValue("@name", If(DBName, ""))
            objCommand.Connection = objConnection

            If objCommand.ExecuteScalar() = 0 Then
                objCommand.Dispose()
                objConnection.Dispose()
                Exit Sub
            End If

            objCommand = New SqlCommand
            objCommand.CommandText = "SELECT FILENAME FROM MASTER..SYSDATABASES WHERE NAME=@name"
            objCommand.Parameters.AddWithValue("@name", If(DBName, ""))
            objCommand.Connection = objConnection
            ' Uses the primary file path stored for the database. If that file is still on disk,
            ' the database is detached so the files can be attached again; if it is gone, the
            ' database is dropped, since detaching would leave nothing to reattach.
            If System.IO.File.Exists(objCommand.ExecuteScalar()) Then
                objCommand = New SqlCommand
                objCommand.CommandText = "EXEC master.dbo.sp_detach_db @dbname = @name, @keepfulltextindexfile=N'true'"
                objCommand.Parameters.AddWithValue("@name", If(DBName, ""))
            Else
                objCommand = New SqlCommand
                ' Brackets inside the name are doubled so a name containing "]" cannot end the
                ' quoted identifier early.
                objCommand.CommandText = "DROP DATABASE [" & Replace(DBName, "]", "]]") & "]"

            End If
            objCommand.Connection = objConnection
            objCommand.ExecuteNonQuery()
            objCommand.Dispose()
            objConnection.Dispose()

        Catch expSql As Exception
            ' Any failure is logged, and shown only when show_error is set; nothing is raised to
            ' the caller.
            WriteLogServer(expSql.ToString())
            If show_error Then MsgBox(expSql.ToString())
        Finally
            objConnection.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The flag sets the error policy. When True, the offline step is skipped and connection or
    ''' detach failures are rethrown after logging. When False, the database is first forced
    ''' offline, and all failures are only logged.
    ''' </summary>
    Public Sub dbDetach(ByVal flag As Boolean)
        Dim tmp As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SAPwd")
        ' Decrypts the stored SA password into the shared SApwd; the connection below is built
        ' from dbUserName and DVsa.
        SApwd = DecryptString(tmp, "", False)
        connForAtach = New SqlConnection(GetSQLConnectionStringBuilder(sqlInstanceName, dbUserName, DVsa, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing))
        Try
            cmdAtach = New SqlCommand

            Try
                connForAtach.Open()
            Catch ex2 As Exception
                WriteLogServer(ex2.ToString)
                If show_error Then
                    MessageBox.Show(ex2.ToString)
                End If
                If flag Then
                    Throw ex2
                End If
                ' With flag False, a failed open returns without trying the detach.
                Exit Sub
            End Try


            If Not flag Then
                Try
                    ' ROLLBACK IMMEDIATE ends other sessions so the detach below is not blocked by
                    ' open connections; a failure here is logged and the detach is still
                    ' attempted.
                    cmdAtach.CommandText = "ALTER DATABASE [" & Replace(DBName, "]", "]]") & "] SET OFFLINE WITH ROLLBACK IMMEDIATE"

                    cmdAtach.Connection = connForAtach
                    cmdAtach.ExecuteNonQuery()
                Catch ex3 As Exception
                    WriteLogServer("Error while taking database to offline " & ex3.ToString)
                    If show_error Then
                        MessageBox.Show(ex3.ToString)
                    End If
                End Try
            End If

            cmdAtach.CommandText = "EXEC master.dbo.sp_detach_db @dbname = @name, @keepfulltextindexfile=N'true'"
            cmdAtach.Parameters.AddWithValue("@name", If(DBName, ""))
            cmdAtach.Connection = connForAtach
            Try
                cmdAtach.ExecuteNonQuery()
            Catch ex4 As Exception
                WriteLogServer(ex4.ToString)
                If show_error Then
                    MessageBox.Show(ex4.ToString)
                End If
                If flag Then
                    Throw ex4
                End If

            End Try

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            If flag Then
                Throw ex
            End If
        Finally
            cmdAtach.Dispose()
            connForAtach.Close()
            connForAtach.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the connection opens, the .mdf, .ldf and FSname folder all exist, and
    ''' SMO attaches the database. Every failure returns False, and message boxes are skipped when
    ''' callFrom is "SETUP".
    ''' </summary>
    Public Function dbAtach(ByVal instName As String, ByVal saPwd As String, ByVal strPath As String, ByVal callFrom As String, Optional DBuser As String = "sa") As Boolean
        ' DBName comes from the registry on every call, so it overrides any value set earlier in
        ' the module.
        DBName = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBName")

        connForAtach = New SqlConnection(GetSQLConnectionStringBuilder(instName, DBuser, saPwd, Nothing, Nothing, Nothing, "True", Nothing, Nothing))
        Try
            Try
                ' This open checks that the supplied credentials and instance work before SMO is
                ' used; a failure returns False with no attach attempt.
                connForAtach.Open()
            Catch ex2 As Exception
                WriteLogServer(ex2.ToString)
                If show_error Then
                    MessageBox.Show(ex2.ToString)
                End If
                Return False
            End Try


            srvConn = New ServerConnection(instName, DBuser, saPwd)
            srv = New Server(srvConn)
            Dim strmDBFiles = New Specialized.StringCollection
            ' With strPath "C:\Data" and DBName "Docs", the files checked are
            ' "C:\Data\DB\Docs.mdf" and "C:\Data\DB\Docs_log.ldf", plus the folder "C:\Data\"
            ' followed by FSname.
            Dim strMDF As String = strPath & "\DB\" & DBName & ".mdf"
            Dim strLDF As String = strPath & "\DB\" & DBName & "_log.ldf"
            Dim strFILESTR As String = strPath & "\" & FSname

            If File.Exists(strMDF) And File.Exists(strLDF) And Directory.Exists(strFILESTR) Then
                strmDBFiles.Add(strMDF)
                strmDBFiles.Add(strLDF)
                strmDBFiles.Add(strFILESTR)
            Else
                If callFrom = "SETUP" Then
                    Return False
                End If
                XtraMessageBox.Show(Message("GN20"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            cmdAtach = New SqlCommand
            ' RebuildLog lets SQL Server create a new log if the supplied log file cannot be used.
            srv.AttachDatabase(DBName, strmDBFiles, AttachOptions.RebuildLog)
            Return True

        Catch ex As Exception
            If callFrom <> "SETUP" Then XtraMessageBox.Show(Message("GN21"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            Return False
        Finally
            connForAtach.Dispose()
            If srvConn IsNot Nothing Then srvConn.Disconnect()
        End Try
    End Function
    ''' <summary>
    ''' The trial runs 30 days from SYSDSBK INSTALLDATE (MM/dd/yyyy) and ends early once
    ''' INSTALLFLAG reads TRUE. No INSTALLDATE yet is a fresh install on its first day; a date
    ''' that cannot be read counts as expired. Sets leftDays.
    ''' </summary>
    Private Function IsTrialPeriodExpired() As Boolean
        Try
            Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\SYSDSBK")
            ' A missing key or a missing INSTALLDATE is the first day of a fresh install, so the
            ' full 30 days remain.
            If key Is Nothing OrElse key.GetValue("INSTALLDATE") Is Nothing Then
                leftDays = 30
                Return False
            End If
            If DecryptString(CStr(key.GetValue("INSTALLFLAG")), "ENCRYPTION_KEY_PLACEHOLDER", False) = "TRUE" Then Return True
            Dim installDate As Date = Date.ParseExact(DecryptString(CStr(key.GetValue("INSTALLDATE")), "ENCRYPTION_KEY_PLACEHOLDER", False), "MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture)
            ' An install date 10 days before today gives leftDays 20, so the trial is not expired;
            ' 30 or more days gives 0 or less, so it is expired.
            leftDays = 30 - CInt(DateDiff(DateInterval.Day, installDate, Today))
            Return leftDays <= 0
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            ' A date that fails to decrypt or parse lands here and is reported as expired.
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when the code reaches the final Return. Every Exit Try falls through to
    ''' End Function with the default False, and so do a trial that has expired and any exception.
    ''' </summary>
    Private Function IsRegister() As Boolean
        Dim strKey1, strKey2 As String
        Dim flagNewKey1 As Boolean = False
        Dim flagNewKey2 As Boolean = False
        Dim blnDecryptCpuid As Boolean = False

        Try
            ' Both the perpetual key (DVSBKEY) and the concurrent key (CONCKEY) must be blank
            ' before the trial path is taken; if either is present, the license path runs.
            If (Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBKEY") = "") AndAlso _
                (Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CONCKEY") = "") Then 'If blank key
                If IsTrialPeriodExpired() = False Then 'if trial period not expire
                    strNoOfUsers = TRIAL_USER
                    strNoOfUsers_External = 5
                    strNoOfUsers_ReadOnly = 5
                    blnTrail = True
                Else
                    XtraMessageBox.Show(Message("LC9"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    blnTrail = False
                    Return blnTrail
                End If
            Else
                If Not Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBKEY") = "" Then
                    strEncryptedKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBKEY")
                    ' The first attempt uses the current CpuId. If it fails, the key counts as
                    ' valid for this machine and flagNewKey1 is set. If it succeeds, the code
                    ' decrypts again with the older CPU id, and when that attempt fails the stored
                    ' keys are converted and all services restarted.
                    strDecryptedKey = DecryptString(strEncryptedKey, CpuId, False)
                    blnDecryptCpuid = blnDecrypt
                    If Not blnDecryptCpuid Then
                        flagNewKey1 = True
                    Else
                        Dim cpuID_Temp As String = GetCpuid_Old() 'Get cpu id without USB registry key
                        blnDecrypt = False
                        strDecryptedKey = DecryptString(strEncryptedKey, cpuID_Temp, False)
                        If Not blnDecrypt Then ' Validate on Hardisk id (Invalid on CPU id)
                            flagNewKey1 = True
                            blnDecryptCpuid = False
                            ConvertKeysCPUtoHDD(cpuID_Temp, CpuId)
                            Stop_Service(Service.All, True)
                            Start_Service(Service.All)
                        End If
                    End If
                End If
                If Not Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CONCKEY") = "" Then
                    strKey1 = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CONCKEY")
                    ' Same two-step check as for DVSBKEY, applied to the concurrent key and
                    ' recorded in flagNewKey2.
                    strKey2 = DecryptString(strKey1, CpuId, False)
                    If Not blnDecrypt Then
                        flagNewKey2 = True
                    Else
                        Dim cpuID_Temp As String = GetCpuid_Old() 'Get cpu id without USB registry key
                        blnDecrypt = False
                        strKey2 = DecryptString(strKey1, cpuID_Temp, False)
                        If Not blnDecrypt Then ' Validate on Hardisk id (Invalid on CPU id)
                            flagNewKey2 = True
                            ConvertKeysCPUtoHDD(cpuID_Temp, CpuId)
                            Stop_Service(Service.All, True)
                            Start_Service(Service.All)
                        End If
                    End If
                End If
                ' Both decryptions still succeeding means the key was not converted, so message
                ' LC5 is shown and the function returns False.
                If blnDecryptCpuid = True And blnDecrypt = True Then ' If key is not converted to HaridiskID
                    XtraMessageBox.Show(Message("LC5"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Try
                ElseIf (flagNewKey1 AndAlso ValidateKey(strDecryptedKey.Substring(0, 5), strDecryptedKey.Substring(5, 5), strDecryptedKey.Substring(10, 5), strDecryptedKey.Substring(15, 5), strDecryptedKey.Substring(20, 5))) And (blnEnterpriseEdition = False And blnUltimate = False) Then
                    setEnterpriseSB(False)
                    UserCount()
                    blnTrail = False
                ElseIf (flagNewKey1 AndAlso ValidateKeyMelranexEnterprise(strDecryptedKey.Substring(0, 5), strDecryptedKey.Substring(5, 5), strDecryptedKey.Substring(10, 5), strDecryptedKey.Substring(15, 5), strDecryptedKey.Substring(20, 5))) And (blnEnterpriseEdition = True And blnUltimate = False) Then
                    setEnterpriseSB(True)
                    UserCount()
                    blnTrail = False
                ElseIf (flagNewKey1 AndAlso ValidateKeyMelranexEnterpriseNFR(strDecryptedKey.Substring(0, 5), strDecryptedKey.Substring(5, 5), strDecryptedKey.Substring(10, 5), strDecryptedKey.Substring(15, 5), strDecryptedKey.Substring(20, 5))) And (blnEnterpriseEdition = True And blnUltimate = False) Then
                    NFR = True
                    setEnterpriseSB(True)
                    UserCount()
                    blnTrail = False
                ElseIf (flagNewKey1 AndAlso ValidateKeyMelranexUltimate(strDecryptedKey.Substring(0, 5), strDecryptedKey.Substring(5, 5), strDecryptedKey.Substring(10, 5), strDecryptedKey.Substring(15, 5), strDecryptedKey.Substring(20, 5))) And blnUltimate Then
                    blnUltimate = True
                    UserCount()
                    blnTrail = False
                ElseIf (flagNewKey1 AndAlso ValidateKeyMelranexUltimateNFR(strDecryptedKey.Substring(0, 5), strDecryptedKey.Substring(5, 5), strDecryptedKey.Substring(10, 5), strDecryptedKey.Substring(15, 5), strDecryptedKey.Substring(20, 5))) And blnUltimate Then
                    NFR = True
                    UserCount()
                    blnTrail = False

                ElseIf (flagNewKey2 AndAlso ValidateKeyMelranexConcurrentlicense(strKey2.Substring(0, 5),
                    strKey2.Substring(5, 5), strKey2.Substring(10, 5), strKey2.Substring(15, 5),
                    strKey2.Substring(20, 5))) And Not blnUltimate And blnEnterpriseEdition Then


                    blnTrail = False
                    ShowConcurrentUser = True
                    UserCountConcurrent()

                ElseIf (flagNewKey2 AndAlso ValidateKeyMelranexConcurrentlicense_SB(strKey2.Substring(0, 5),
                    strKey2.Substring(5, 5), strKey2.Substring(10, 5), strKey2.Substring(15, 5),
                    strKey2.Substring(20, 5))) And Not blnUltimate And Not blnEnterpriseEdition Then


                    blnTrail = False
                    ShowConcurrentUser = True
                    UserCountConcurrent()
                ElseIf (flagNewKey2 AndAlso ValidateKeyConcurrentUltimate(strKey2.Substring(0, 5),
                    strKey2.Substring(5, 5), strKey2.Substring(10, 5), strKey2.Substring(15, 5),
                    strKey2.Substring(20, 5))) And blnUltimate Then
                    blnTrail = False
                    ShowConcurrentUser = True
                    blnUltimate = True
                    UserCountConcurrent()
                Else
                    ' No validator accepted either key, so the function returns False after
                    ' message LC5.
                    WriteLogServer("Not valid key is found. So exit function.")
                    XtraMessageBox.Show(Message("LC5"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Try
                End If

                If blnTrail Then 'if blank key then add sub key
                    Try
                        Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DVSBKEY", "")
                        Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("CONCKEY", "")
                        'Remove OCR key from server registry which is generating concurrent error
                        Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("OCRKEY", "")
                        Dim tmp As String = EncryptString("TRUE", "ENCRYPTION_KEY_PLACEHOLDER")
                        Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLFLAG", tmp)
                        tmp = EncryptString(Format(Today.AddDays(30), "MM/dd/yyyy"), "ENCRYPTION_KEY_PLACEHOLDER")
                        Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLDATE", tmp)
                        For i As Integer = 1 To CInt(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("Key#")) - 1
                            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("DVSB" & i)
                        Next
                        Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("Key#", "1")
                    Catch ex As Exception
                        WriteLogServer(ex.ToString)
                    End Try
                    XtraMessageBox.Show(Message("LC5"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Try
                End If
            End If
            ' Each add-on value (DVECKEY, DVEFKEY, DVAIKEY, DVIDXKEY) is decrypted with CpuId and
            ' split into 5-character groups; a 25-character value fills all five slots of
            ' strKeyOption. A blank or missing value turns that feature off.
            If Not blnTrail Then
                Dim tmp As String
                Dim strKeyOption(4), keyOptVal As String
                Dim n As Integer = 0
                tmp = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVECKEY")
                If (Not tmp Is Nothing) And (tmp <> "") Then
                    keyOptVal = DecryptString(tmp, CpuId, False)
                    ' Mid is 1-based, so i takes the values 1, 6, 11, 16 and 21 for a 25-character
                    ' value.
                    For i As Int16 = 1 To keyOptVal.Trim.Length Step 5
                        strKeyOption(n) = Mid(keyOptVal, i, 5)
                        n += 1
                    Next
                    If Not keyOptVal Is Nothing Then
                        If ValidateKeyEmailCapture(strKeyOption(0), strKeyOption(1), strKeyOption(2), strKeyOption(3), strKeyOption(4)) Then
                            ShowEmailCapture = True
                        Else
                            ShowEmailCapture = False
                        End If
                    End If
                Else
                    ShowEmailCapture = False
                End If
                ' The database helper is created only if it does not exist yet, because the eForms
                ' branches below write to SERVERSETTINGS through it.
                If objDB Is Nothing Then
                    objDB = New DBOperation.clsSQLDBOperation(connectionString)
                End If
                n = 0
                tmp = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVEFKEY")
                If (Not tmp Is Nothing) And (tmp <> "") Then
                    keyOptVal = DecryptString(tmp, CpuId, False)
                    For i As Int16 = 1 To keyOptVal.Trim.Length Step 5
                        strKeyOption(n) = Mid(keyOptVal, i, 5)
                        n += 1
                    Next
                    If Not keyOptVal Is Nothing Then
                        If ValidateKeyEForms(strKeyOption(0), strKeyOption(1), strKeyOption(2), strKeyOption(3), strKeyOption(4)) Then
                            ShowEform = True
                            ' The EFORMS row in SERVERSETTINGS gets one of two fixed stored
                            ' values, so the stored setting follows the outcome of this key check.
                            objDB.cmdExecuteNonQuery("UPDATE SERVERSETTINGS SET TAGVAL='Imw8oFMLt8/MXw7p6inSYg==' WHERE TAGNAME='EFORMS'", Nothing, Nothing, Nothing, Nothing) 'set tag value for eForm
                        Else
                            ShowEform = False
                            objDB.cmdExecuteNonQuery("UPDATE SERVERSETTINGS SET TAGVAL='e6E8bkIKTVROCDagsNk6tw==' WHERE TAGNAME='EFORMS'", Nothing, Nothing, Nothing, Nothing)
                        End If
                    End If
                Else
                    ShowEform = False
                    objDB.cmdExecuteNonQuery("UPDATE SERVERSETTINGS SET TAGVAL='e6E8bkIKTVROCDagsNk6tw==' WHERE TAGNAME='EFORMS'", Nothing, Nothing, Nothing, Nothing)
                End If
                tmp = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVAIKEY")
                n = 0
                tmp = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVAIKEY")

                If (Not tmp Is Nothing) And (tmp <> "") Then
                    keyOptVal = DecryptString(tmp, CpuId, False)
                    For i As Int16 = 1 To keyOptVal.Trim.Length Step 5
                        strKeyOption(n) = Mid(keyOptVal, i, 5)
                        n += 1
                    Next
                    If Not keyOptVal Is Nothing Then
                        If ValidateKeyAdvancedCapture(strKeyOption(0), strKeyOption(1), strKeyOption(2), strKeyOption(3), strKeyOption(4)) Then
                            ShowAdvanceImport = True
                            ' A valid advanced-capture key restarts the Misc service; an invalid
                            ' one only clears the flag.
                            Stop_Service(Service.Misc_Service, False)
                            Start_Service(Service.Misc_Service)
                        Else
                            ShowAdvanceImport = False
                        End If
                    End If
                Else
                    ShowAdvanceImport = False
                End If
                'External indexing start
                tmp = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVIDXKEY")
                n = 0
                If (Not tmp Is Nothing) And (tmp <> "") Then
                    keyOptVal = DecryptString(tmp, CpuId, False)
                    For i As Int16 = 1 To keyOptVal.Trim.Length Step 5
                        strKeyOption(n) = Mid(keyOptVal, i, 5)
                        n += 1
                    Next
                    If Not keyOptVal Is Nothing Then
                        If ValidateKeyExternalIndexAddon(strKeyOption(0), strKeyOption(1), strKeyOption(2), strKeyOption(3), strKeyOption(4)) Then
                            showExternalProperty = True
                            Stop_Service(Service.Misc_Service, False)
                            Start_Service(Service.Misc_Service)
                        Else
                            showExternalProperty = False
                        End If
                    End If
                Else
                    showExternalProperty = False
                End If
                'External indexing end

            End If

            ' Ultimate turns on every feature flag, whatever the add-on key checks above decided.
            If blnUltimate Then
                ShowDigitalCertificate = True
                ShowEmailCapture = True
                ShowEform = True
                blnAdvancedCapture = True
                ShowWorkFlow = True
                ShowExport = True
                ShowReport = True
                ShowAdvanceImport = True
                ShowExternalUser = True
                showExternalProperty = True
                ShowRetetion = True
            End If
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

End Module
