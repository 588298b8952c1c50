' Start-up and shared state of the server manager. Main first loads the skin and the registry
' settings, running frmSetup until those settings exist. It then builds the database connection in
' checkSQL_FileServer, checks the licence, logs in and runs frmServer. The public fields hold that
' state, chiefly the connection settings, objDB and the login result, and other forms read them.
' objDB must therefore be set by checkSQL_FileServer, or by InstallCerts called from setup, before
' openVaultMainNodeName, ParamTable or the alert helper touch the database. Errors are generally
' logged with WriteLogServer and shown only when show_error is set.
Imports System.IO
Imports Microsoft.Win32
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Pkcs
Imports System.DirectoryServices
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports System.net.Sockets
Imports System.Security.AccessControl
Imports System.ServiceProcess
Imports System.Net
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.Utils
Imports GalbeRio.ModMain

Partial Module MainModule

    ''' <summary>
    ''' Skin name read from the registry in Main and applied to the whole application by
    ''' SetThreadSkin.
    ''' </summary>
    Public strskinname As String
    ''' <summary>
    ''' Shared database connection created by checkSQL_FileServer, or by InstallCerts from setup;
    ''' the queries in this module and ParamTable run through it.
    ''' </summary>
    Public objDB As DBOperation.clsSQLDBOperation
    ''' <summary>
    ''' Set by checkSQL_FileServer when the password-change dialog opens because the DVSBSA login
    ''' failed rather than because objDB flagged the password (blnDBpwd).
    ''' </summary>
    Public DVSBSAfailed As Boolean
    ''' <summary>
    ''' Built by checkSQL_FileServer, either as DVSBSA with DVsa or as sa with SApwd when DVsa is
    ''' empty; Main hands it on to JalraVex.
    ''' </summary>
    Public connectionString As String
    ''' <summary>
    ''' Registry value InstallDBbyUs; when True and the database isn't in use, checkSQL_FileServer
    ''' detaches and reattaches it before connecting.
    ''' </summary>
    Public blnSQLhandleByUS As Boolean
    Public DBName As String
    Public sqlInstanceName As String
    ''' <summary>
    ''' Password paired with sa when DVsa is empty, and passed to the SMO, attach and FILESTREAM
    ''' helpers.
    ''' </summary>
    Public SApwd As String
    ''' <summary>
    ''' The DVSBSA password, decrypted in Main from the registry value DVSBSa.
    ''' </summary>
    Public DVsa As String
    ''' <summary>
    ''' Registry value DBUser; used by connectionStringDBuser, the attach and the first SMO
    ''' connection in srvconnectionMain.
    ''' </summary>
    Public dbUserName As String
    ''' <summary>
    ''' SMO server object, replaced by each connection srvconnectionMain opens.
    ''' </summary>
    Dim srv As Microsoft.SqlServer.Management.Smo.Server
    ''' <summary>The main window, made by Main and by frmActivation when it has none yet.</summary>
    Public objSerMan As frmServer
    ''' <summary>Logged-in admin (frmLogin) and the mode it connected in (ConnMode: 1 connect, 3 tray only).</summary>
    Public strUserId As String
    Public strUserName As String
    Public strConnectMode As Integer
    ''' <summary>Start hidden in the tray (frmServer_Load).</summary>
    Public blnSilent As Boolean
    ''' <summary>Folder of the workflow html templates, handed to the workflow control.</summary>
    Public WFHtmlFileLocation As String = Application.StartupPath
    ''' <summary>Trial days left, set by IsTrialPeriodExpired and by frmActivation's trial keys.</summary>
    Public leftDays As Integer
    ''' <summary>Parameter names and values handed to the stored procedure calls.</summary>
    Public arrParam, arrValue As ArrayList
    ''' <summary>Folders inside the repository "DVSB Data": database files, documents; and the
    ''' name the repository is moved aside to as the safe point of a restore.</summary>
    Public Const databaseFolderName As String = "DB"
    Public Const documentFolderName As String = "Docs"
    Public Const safepoint_foldername As String = "DVSB Data_SafePoint"
    ''' <summary>Prefix of the scheduled tasks made for the data export jobs.</summary>
    Public Const DataExportJobPrefix As String = "MelranexDataExport_"
    ''' <summary>Set by frmDBChange/frmSetup when the chosen database is new and empty.</summary>
    Public blnGotoDBempyfuncion As Boolean
    ''' <summary>Mask chosen in frmMaskProp, read back by frmAddProperties ("" for none).</summary>
    Public STRMASKID As String = ""

    ''' <summary>Connection as the database user (DBUser with the DVSBSA password) instead of sa.</summary>
    Public ReadOnly Property connectionStringDBuser As String
        Get
            ' Built anew on every read, so it follows later changes to the instance, user, DVsa or
            ' database name.
            Return GalbeRio.ModMain.GetSQLConnectionStringBuilder(sqlInstanceName, dbUserName, DVsa, DBName, "True", "True", Nothing, Nothing, Nothing)
        End Get
    End Property

    ''' <summary>Caption of the repository root in the open-vault tree (SERVERSETTINGS ROOTNODE).</summary>
    Public ReadOnly Property openVaultMainNodeName As String
        Get
            ' Needs objDB set; any failure of the query, including a missing connection, is logged
            ' and the caption falls back to "Documents".
            Try
                Return CStr(objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='ROOTNODE'", False))
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                Return "Documents"
            End Try
        End Get
    End Property

    ''' <summary>Splits a certificate subject (CN=a, O="b, c", C=US) at the commas outside quotes.</summary>
    Public Function ConvertSubjecttoStringArr(ByVal subject As String) As String()
        Dim parts As New List(Of String)
        Dim start As Integer = 0
        Dim inQuote As Boolean = False
        ' Each double quote flips the quoted state, so commas inside a quoted value don't split.
        ' For example, CN=a, O="b, c", C=US gives "CN=a", " O=""b, c""" and " C=US"; the parts
        ' keep their leading spaces, so callers trim.
        For i As Integer = 0 To subject.Length - 1
            If subject(i) = """"c Then inQuote = Not inQuote
            If subject(i) = ","c AndAlso Not inQuote Then
                parts.Add(subject.Substring(start, i - start))
                start = i + 1
            End If
        Next
        ' The text after the last splitting comma is always added, so an empty subject yields one
        ' empty part.
        parts.Add(subject.Substring(start))
        Return parts.ToArray()
    End Function

    ''' <summary>
    ''' Start of dvSvrMgr.exe: the settings (else the setup wizard), the machine id, the database
    ''' and file service check, the licence/trial check, login, then the main window.
    ''' </summary>
    Public Sub Main()
        ' Visual styles and text rendering must be set before any form is created, which is why
        ' they come first.
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        RegistryEnry()
        ' The server's skin, as 055 reads it too (empty on a first run).
        strskinname = CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Melranex\DVSB\Server", "Skin", "")) & ""
        SetThreadSkin()
        ' When the settings are missing the setup wizard runs, and Main ends unless the settings
        ' exist after it closes.
        If Not CheckMelranexRegitryEntries() Then
            Dim setup As New frmSetup
            setup.ShowDialog()
            If Not CheckMelranexRegitryEntries() Then Exit Sub
        End If
        ' These reads open the server key directly; InstallDBbyUs defaults to False when the value
        ' is absent.
        DVsa = DecryptString(CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBSa")), "", False)
        dbUserName = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBUser"))
        blnSQLhandleByUS = CBool(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("InstallDBbyUs", False))
        CpuId = GetCpuid()
        ' The database comes first: IsRegister writes the add-on flags through objDB.
        If Not checkSQL_FileServer() Then Exit Sub
        ' frmServer's constructor already reads user settings through JalraVex.
        JalraVex.mainmodule.ConnectionString = connectionString
        ' Without a valid licence, and on each start of a trial, the activation screen comes up:
        ' OK (activated, or trial extended) checks again, Ignore (Continue trial) goes on in trial.
        If Not IsRegister() OrElse blnTrail Then
            Select Case New frmActivation("S").ShowDialog()
                Case DialogResult.OK
                    If Not IsRegister() Then Exit Sub
                Case DialogResult.Ignore
                    If Not blnTrail Then Exit Sub
                Case Else
                    Exit Sub
            End Select
        End If
        ' OK keeps the mode frmLogin set, and Ignore continues in ConnMode.Logoff. Any other
        ' result, such as closing the dialog, ends Main without showing the main window.
        Select Case New frmLogin().ShowDialog()
            Case DialogResult.OK
            Case DialogResult.Ignore
                strConnectMode = ConnMode.Logoff
            Case Else
                Exit Sub
        End Select
        ' Stored in objSerMan before Application.Run so other code reaches the main window through
        ' it; Run returns when that window closes.
        objSerMan = New frmServer
        Application.Run(objSerMan)
    End Sub

    ''' <summary>Text of a message tag from the messages resource; Nothing for an unknown tag.</summary>
    Public Function Message(ByVal tag As String) As String
        ' ResourceManager.GetString returns Nothing for an unknown tag. Only an exception, such as
        ' a missing resource, takes the catch, which logs and returns "".
        Try
            Return My.Resources.messages.ResourceManager.GetString(tag)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Installs the root, intermediate and trial certificates from the DVCERTS folder into the
    ''' local machine stores, then stores the trial certificate with its pfx and key files through
    ''' ADDCERTIFICATE. With blnCalledFromSetupConfig it creates its own objDB from connectionString
    ''' and disposes it afterwards. Otherwise it uses the shared objDB and leaves it open. The first
    ''' failure after the registry step skips every remaining step and is logged.
    ''' </summary>
    Public Sub InstallCerts(ByVal blnCalledFromSetupConfig As Boolean)
        Try
            If blnCalledFromSetupConfig = True Then
                objDB = New DBOperation.clsSQLDBOperation(connectionString)
            End If

            Dim arrColumnNames, arrColumnParameters, arrColumnDirection, arrColumnType, arrColumnSize As Collections.ArrayList
            Dim arrColumnNames1 As Collections.ArrayList
            Dim ReaderVer As Short
            Dim cert As String
            Dim StoreRoot As X509Store
            Dim certToverify, CACert As X509Certificate2

            '******************Set Server application trust of CA in Registry
            Try
                ' Tries versions 7 through 19 under both reader product keys in HKCU; a version
                ' without the key is skipped. Values are overwritten only when already present,
                ' never created, and errors here are swallowed so the store installs still run.
                For ReaderVer = 7 To 19
                    If Not (Registry.CurrentUser.OpenSubKey("Software\Adobe\Acrobat Reader\" & CStr(ReaderVer) & ".0\Security\cASPKI\cMSCAPI_DirectoryProvider") Is Nothing) Then
                        If Not (Registry.CurrentUser.OpenSubKey("Software\Adobe\Acrobat Reader\" & CStr(ReaderVer) & ".0\Security\cASPKI\cMSCAPI_DirectoryProvider", False).GetValue("iMSStoreTrusted") Is Nothing) Then
                            ' Writes 62 over the existing iMSStoreTrusted; the key is reopened
                            ' writable because the earlier OpenSubKey calls open it read-only.
                            Registry.CurrentUser.OpenSubKey("Software\Adobe\Acrobat Reader\" & CStr(ReaderVer) & ".0\Security\cASPKI\cMSCAPI_DirectoryProvider", True).SetValue("iMSStoreTrusted", 62)
                        End If
                        If Not (Registry.CurrentUser.OpenSubKey("Software\Adobe\Acrobat Reader\" & CStr(ReaderVer) & ".0\Security\cASPKI\cASPKI\cVerify", False).GetValue("iReqRevCheck") Is Nothing) Then
                            Registry.CurrentUser.OpenSubKey("Software\Adobe\Acrobat Reader\" & CStr(ReaderVer) & ".0\Security\cASPKI\cASPKI\cVerify", True).SetValue("iReqRevCheck", 0)
                        End If
                    End If

                    If Not (Registry.CurrentUser.OpenSubKey("Software\Adobe\Adobe Acrobat\" & CStr(ReaderVer) & ".0\Security\cASPKI\cMSCAPI_DirectoryProvider") Is Nothing) Then
                        If Not (Registry.CurrentUser.OpenSubKey("Software\Adobe\Adobe Acrobat\" & CStr(ReaderVer) & ".0\Security\cASPKI\cMSCAPI_DirectoryProvider", False).GetValue("iMSStoreTrusted") Is Nothing) Then
                            Registry.CurrentUser.OpenSubKey("Software\Adobe\Adobe Acrobat\" & CStr(ReaderVer) & ".0\Security\cASPKI\cMSCAPI_DirectoryProvider", True).SetValue("iMSStoreTrusted", 62)
                        End If
                        If Not (Registry.CurrentUser.OpenSubKey("Software\Adobe\Adobe Acrobat\" & CStr(ReaderVer) & ".0\Security\cASPKI\cASPKI\cVerify", False).GetValue("iReqRevCheck") Is Nothing) Then
                            Registry.CurrentUser.OpenSubKey("Software\Adobe\Adobe Acrobat\" & CStr(ReaderVer) & ".0\Security\cASPKI\cASPKI\cVerify", True).SetValue("iReqRevCheck", 0)
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
            '********************************************

            '**********Write Root Certificate to Root store in Local Machine
            cert = Application.StartupPath & "\DVCERTS\ca.crt"
            ' Opening the LocalMachine stores ReadWrite needs rights to the machine store; without
            ' them Open throws and the outer catch ends the method.
            StoreRoot = New X509Store(StoreName.Root, StoreLocation.LocalMachine)

            StoreRoot.Open(OpenFlags.ReadWrite)

            Dim colcert, colcertSelect As X509Certificate2Collection
            colcert = New X509Certificate2Collection
            ' A missing or unreadable certificate file throws here and, like every later step,
            ' ends the method through the outer catch.
            certToverify = New X509Certificate2(X509Certificate.CreateFromCertFile(cert))
            ' FriendlyName (a Windows store's name; Unix has none) is set before Add so the stored entry carries this name.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then certToverify.FriendlyName = "MelraNex Root CA"
            colcertSelect = StoreRoot.Certificates.Find(X509FindType.FindByThumbprint, certToverify.Thumbprint.ToString, True)

            StoreRoot.Add(certToverify)
            StoreRoot.Close()
            '**************************************************************************************
            '**********Write Intermediate Certificate to Intermediate store in Local Machine
            cert = Application.StartupPath & "\DVCERTS\ia.crt"
            StoreRoot = New X509Store(StoreName.CertificateAuthority, StoreLocation.LocalMachine)
            StoreRoot.Open(OpenFlags.ReadWrite)

            CACert = New X509Certificate2(X509Certificate.CreateFromCertFile(cert))
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then CACert.FriendlyName = "MelraNex Document Signing CA"
            StoreRoot.Add(CACert)
            StoreRoot.Close()

            '*********Adding CA Trial cert in certificate store in LocalMachine
            cert = Application.StartupPath & "\DVCERTS\CoCA.crt"
            StoreRoot = New X509Store(StoreName.CertificateAuthority, StoreLocation.LocalMachine)
            StoreRoot.Open(OpenFlags.ReadWrite)
            certToverify = New X509Certificate2(X509Certificate.CreateFromCertFile(cert))
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then certToverify.FriendlyName = "MelraNex DS Trial"
            ' The lookup uses validOnly True, so only valid certificates match. An expired or
            ' untrusted copy already in the store counts as absent, and the file's certificate is
            ' added.
            colcertSelect = StoreRoot.Certificates.Find(X509FindType.FindByThumbprint, certToverify.Thumbprint.ToString, True)

            ' When a matching certificate is already present, the store isn't written and only a
            ' log line records it.
            If colcertSelect.Count = 0 Then
                StoreRoot.Add(certToverify)
                StoreRoot.Close()
            Else
                WriteLogServer("Melranex trial certificate already exists")
            End If
            '***************************************************
            arrColumnNames = New Collections.ArrayList
            arrColumnParameters = New Collections.ArrayList
            arrColumnDirection = New Collections.ArrayList
            arrColumnType = New Collections.ArrayList
            arrColumnSize = New Collections.ArrayList
            arrColumnNames1 = New Collections.ArrayList
            'Adding Adobe trial Cert in DB
            Dim CDSCert As X509Certificate2
            ' The same CoCA.crt is read again, here for its subject, serial number, name and
            ' expiry.
            CDSCert = New X509Certificate2(X509Certificate.CreateFromCertFile(Application.StartupPath & "\DVCERTS\CoCA.crt"))

            Dim arrSub As String()
            arrSub = ConvertSubjecttoStringArr(CDSCert.Subject.ToString)

            Dim strCommonname As String = ""
            Dim sEmailid As String = ""
            Dim item As String
            For Each item In arrSub
                ' Takes each part starting with E, keeps the text after "=" and strips one pair of
                ' surrounding double quotes. A later match overwrites an earlier one, and no match
                ' leaves "".
                If item.Trim.StartsWith("E") Then
                    Dim s1 As String = item.Trim.Substring(item.IndexOf("=") + 1)
                    If s1.Trim.StartsWith("""") And s1.Trim.EndsWith("""") Then
                        s1 = s1.Trim.Substring(1, s1.Length - 2)
                    End If
                    sEmailid = s1
                End If
            Next
            ' SimpleName gives the subject's simple name, normally its CN.
            strCommonname = CDSCert.GetNameInfo(X509NameType.SimpleName, False)
            Dim expdate As Date = CDSCert.NotAfter

            arrColumnNames.Add("UID")
            ' Fixed user id UR0000; direction 1 is ParameterDirection.Input, as for every
            ' parameter here.
            arrColumnParameters.Add("UR0000")
            arrColumnDirection.Add(1)
            arrColumnType.Add(SqlDbType.Char)
            arrColumnSize.Add(6)

            arrColumnNames.Add("CRTNO")
            arrColumnParameters.Add(CDSCert.SerialNumber)
            arrColumnDirection.Add(1)
            arrColumnType.Add(SqlDbType.NVarChar)
            ' The size is the serial's text length, so a serial of 16 hex digits gives 16.
            arrColumnSize.Add(CDSCert.SerialNumber.ToString.Length)

            arrColumnNames.Add("CRTFILE")
            Dim filestr As New FileStream(Application.StartupPath & "\DVCERTS\CoCA.crt", FileMode.Open, FileAccess.Read)
            ' The array is sized from the file length, so a 1,200-byte file gives indexes 0 to
            ' 1199; one Read call then fills it, and the same pattern is used for the pfx and key
            ' files.
            Dim CRTbyte(filestr.Length() - 1) As Byte
            filestr.Read(CRTbyte, 0, Convert.ToInt32(filestr.Length()))
            filestr.Close()

            arrColumnParameters.Add(CRTbyte)
            arrColumnDirection.Add(1)
            arrColumnType.Add(SqlDbType.VarBinary)
            arrColumnSize.Add(CRTbyte.Length)

            arrColumnNames.Add("PFXFILE")
            Dim filestr1 As New FileStream(Application.StartupPath & "\DVCERTS\CoCA.pfx", FileMode.Open, FileAccess.Read)
            Dim PFXbyte(filestr1.Length() - 1) As Byte
            filestr1.Read(PFXbyte, 0, Convert.ToInt32(filestr1.Length()))
            filestr1.Close()

            arrColumnParameters.Add(PFXbyte)
            arrColumnDirection.Add(1)
            arrColumnType.Add(SqlDbType.VarBinary)
            arrColumnSize.Add(PFXbyte.Length)

            arrColumnNames.Add("PSWD")
            ' An empty password is sent with a declared size of 12.
            arrColumnParameters.Add("")
            arrColumnDirection.Add(1)
            arrColumnType.Add(SqlDbType.NVarChar)
            arrColumnSize.Add(12)

            arrColumnNames.Add("EXPIRY")
            arrColumnParameters.Add(expdate)
            arrColumnDirection.Add(1)
            arrColumnType.Add(SqlDbType.DateTime)
            arrColumnSize.Add(8)

            arrColumnNames.Add("COMMONNAME")
            arrColumnParameters.Add(strCommonname)
            arrColumnDirection.Add(1)
            arrColumnType.Add(SqlDbType.NVarChar)
            arrColumnSize.Add(50)

            arrColumnNames.Add("EMAILID")
            arrColumnParameters.Add(sEmailid)
            arrColumnDirection.Add(1)
            arrColumnType.Add(SqlDbType.NVarChar)
            arrColumnSize.Add(50)

            arrColumnNames.Add("STATUS")
            ' The new row gets status 0.
            arrColumnParameters.Add(0)
            arrColumnDirection.Add(1)
            arrColumnType.Add(SqlDbType.SmallInt)
            arrColumnSize.Add(1)

            arrColumnNames.Add("DOTKEY")
            Dim filestr2 As New FileStream(Application.StartupPath & "\DVCERTS\CoCA.key", FileMode.Open, FileAccess.Read)
            Dim DOTbyte(filestr2.Length() - 1) As Byte
            filestr2.Read(DOTbyte, 0, Convert.ToInt32(filestr2.Length()))
            filestr2.Close()

            arrColumnParameters.Add(DOTbyte)
            arrColumnDirection.Add(1)
            arrColumnType.Add(SqlDbType.VarBinary)
            arrColumnSize.Add(DOTbyte.Length)

            ' All ten parameters go to ADDCERTIFICATE in one call.
            objDB.storeProcedureNonQuery("ADDCERTIFICATE", arrColumnNames, arrColumnParameters, arrColumnDirection, arrColumnNames1, arrColumnType, arrColumnSize)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        Finally
            '*******dispose object
            If blnCalledFromSetupConfig = True Then
                ' Only the objDB made by this method is disposed; when called from the running
                ' application, the shared connection stays open.
                objDB.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Maps the platform and version numbers to a label. An NT major version not listed, such as
    ''' 10, gives "Unknown". An unlisted minor under NT 5 or 6, such as 6.3, or a platform not
    ''' listed, such as Unix, never assigns the result, so the function returns Nothing.
    ''' </summary>
    Public Function GetOSVersion() As String
        Select Case System.Environment.OSVersion.Platform
            Case PlatformID.Win32S
                GetOSVersion = "Win 3.1"
            Case PlatformID.Win32Windows
                Select Case System.Environment.OSVersion.Version.Minor
                    Case 0
                        GetOSVersion = "Win95"
                    Case 10
                        GetOSVersion = "Win98"
                    Case 90
                        GetOSVersion = "WinME"
                    Case Else
                        GetOSVersion = "Unknown"
                End Select
            Case PlatformID.Win32NT
                Select Case System.Environment.OSVersion.Version.Major
                    Case 3
                        GetOSVersion = "NT 3.51"
                    Case 4
                        GetOSVersion = "NT 4.0"
                    Case 5
                        Select Case System.Environment.OSVersion.Version.Minor
                            Case 0
                                GetOSVersion = "Win2000"
                            Case 1
                                GetOSVersion = "WinXP"
                            Case 2
                                GetOSVersion = "Win2003"
                        End Select
                    Case 6
                        Select Case System.Environment.OSVersion.Version.Minor
                            Case 0
                                GetOSVersion = "Vista/Win2008Server"
                            Case 1
                                GetOSVersion = "Win7/Win2008Server R2"
                            Case 2
                                GetOSVersion = "Win8/Win2012Server"
                        End Select
                    Case Else
                        GetOSVersion = "Unknown"
                End Select
            Case PlatformID.WinCE
                GetOSVersion = "Win CE"
        End Select
    End Function


    ''' <summary>
    ''' The ProgramFiles(x86) environment variable exists on 64-bit Windows, so the result is True
    ''' whenever that variable is set.
    ''' </summary>
    Public Function is64Bit() As Boolean
        Dim bln64 As Boolean = False
        If Not Environment.GetEnvironmentVariable("ProgramFiles(x86)") Is Nothing OrElse Environment.GetEnvironmentVariable("ProgramFiles(x86)") <> "" Then
            bln64 = True
        End If

        Return bln64
    End Function

    ''' <summary>
    ''' Makes sure the HKCU server key and its DVHandle value exist, writing an empty DVHandle on
    ''' first run and leaving an existing value as it is. Failures are logged, and Main carries on.
    ''' </summary>
    Private Sub RegistryEnry()
        Try
            Registry.CurrentUser.CreateSubKey("Software\Melranex\Server")
            If Registry.CurrentUser.OpenSubKey("Software\Melranex\Server").GetValue("DVHandle") Is Nothing Then
                Registry.CurrentUser.OpenSubKey("Software\Melranex\Server", True).SetValue("DVHandle", "")
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' When chkFileStreamStatus returns 1 or 3, it enables FILESTREAM on the instance, restarts SQL
    ''' Server and checks again. A second 1 or 3 shows SE29 and ends the process. Other statuses
    ''' return True, and exceptions are logged and return False.
    ''' </summary>
    Public Function checkFSforUpdater() As Boolean
        Try
            Dim s As String = chkFileStreamStatus(sqlInstanceName, SApwd, DBName, dbUserName)
            If (s = 1) Or (s = 3) Then
                enableFileStream("MELRANEX")
                Stop_Service(Service.SQL_Server, False)
                Start_Service(Service.SQL_Server)
                s = chkFileStreamStatus(sqlInstanceName, SApwd, DBName, dbUserName)
                If (s = 1) Or (s = 3) Then
                    XtraMessageBox.Show(Message("SE29"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End
                    Exit Function
                End If
                Return True
            End If
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reads the last optimization date (optimize) and the interval in days (optimizeDays) from the
    ''' registry. It then inserts, updates or deletes the fixed alert row OP00000001 in
    ''' EMAILALERTFREQUENCY, with the due date set to the stored date plus the interval.
    ''' </summary>
    Public Sub ProcessOptimizationAlert(ByVal alertop As AlertOperation)
        Try
            Dim strdate As String
            strdate = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("optimize")
            Dim strfreq As String
            strfreq = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("optimizeDays")
            Dim dd, mm, yyyy As Integer
            ' The date text is read by position: characters 1-2 are the month, 4-5 the day and
            ' 7-10 the year, so it must be in month/day/year order with two-digit month and day.
            ' With optimizeDays 7, for example, the due date falls seven days after that date.
            mm = Mid(strdate, 1, 2)
            dd = Mid(strdate, 4, 2)
            yyyy = Mid(strdate, 7, 4)
            Dim dueDate As DateTime
            dueDate = New DateTime(yyyy, mm, dd)
            dueDate = DateAdd(DateInterval.Day, Val(strfreq), dueDate)

            Select Case alertop
                Case AlertOperation.Insert
                    ' Values are placed in the SQL text: strfreq as a number, and Now and dueDate
                    ' in the current culture's date format. The alert belongs to UR0001 and starts
                    ' as PENDING.
                    objDB.cmdExecuteNonQuery("INSERT INTO EMAILALERTFREQUENCY(EMAILALERTID,EMAILALERTNAME,USERID,FREQUENCYTYPE,FREQUENCYDAY,FREQUENCYTIME,DUEDATE,SENDSTATUS,APPLYSUBFDFLG) VALUES ('OP00000001','Optimization Alert','UR0001','DayInterval'," & strfreq & ",'" & Now & "','" & dueDate & "','PENDING',0)", Nothing, Nothing, Nothing, Nothing)
                Case AlertOperation.Update
                    objDB.cmdExecuteNonQuery("UPDATE EMAILALERTFREQUENCY SET FREQUENCYDAY=" & strfreq & ", FREQUENCYTIME='" & Now & "',DUEDATE='" & dueDate & "' WHERE EMAILALERTID='OP00000001'", Nothing, Nothing, Nothing, Nothing)
                Case AlertOperation.Remove
                    objDB.cmdExecuteNonQuery("DELETE FROM EMAILALERTFREQUENCY WHERE EMAILALERTID='OP00000001'", Nothing, Nothing, Nothing, Nothing)
            End Select
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

#Region "services_operations"
    ''' <summary>
    ''' Applies strskinname as the default DevExpress skin; Main calls it before creating any form
    ''' so every form starts with it.
    ''' </summary>
    Public Sub SetThreadSkin()
        Try
            DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName = strskinname

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)

        End Try

    End Sub
    ''' <summary>
    ''' Returns True only when objDB opened and localhost port 3831 accepts a TCP connection. First
    ''' it may repair access: a flagged password or a failed DVSBSA login opens frmChangeSapwd,
    ''' where Cancel ends the process, and then restarts all services. An unused database installed
    ''' by the application is detached, reattached from DocsLocation, and SQL Server is restarted.
    ''' </summary>
    Public Function checkSQL_FileServer() As Boolean
        Dim w As DevExpress.Utils.WaitDialogForm = Nothing
        Try
            Dim err As Exception = Nothing
            Dim strdberr As String
            Dim sockets As Socket
            '**********************************check SQL server connection
            If DVsa = "" Or DVsa Is Nothing Then
                connectionString = GalbeRio.ModMain.GetSQLConnectionStringBuilder(sqlInstanceName, "sa", SApwd, DBName, "True", "True", Nothing, Nothing, Nothing)
            Else
                connectionString = GalbeRio.ModMain.GetSQLConnectionStringBuilder(sqlInstanceName, "DVSBSA", DVsa, DBName, "True", "True", Nothing, Nothing, Nothing)
            End If

            objDB = New DBOperation.clsSQLDBOperation(connectionString)
            ' AndAlso binds tighter than OrElse, so the dialog opens when blnDBpwd is True, or
            ' when the connection failed with a DVSBSA login failure.
            If objDB.blnDBpwd = True OrElse objDB.blnConOpen = False AndAlso (objDB.sqlException.ToString).Contains("Login failed for user 'DVSBSA'") Then
                ' DVSBSAfailed records that the login failure alone led here.
                If objDB.blnDBpwd = False Then DVSBSAfailed = True
                objDB = Nothing
                Dim ef As New frmChangeSapwd
                If ef.ShowDialog() = DialogResult.Cancel Then
                    End
                End If
                ' A wait dialog stays up while all services stop and start.
                w = New DevExpress.Utils.WaitDialogForm("", My.Resources.App_PleaseWait, New System.Drawing.Size(150, 50))
                w.Show()
                Stop_Service(Service.All, False)
                Start_Service(Service.All)
                w.Dispose()
            ElseIf objDB.blnDBused = False AndAlso blnSQLhandleByUS = True Then
                Dim DocsLoc As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DocsLocation")

                ' Open connections are killed first because SQL Server won't detach a database
                ' that is still in use.
                srvconnectionMain()
                dbDetach(False)
                If dbAtach(sqlInstanceName, SApwd, DocsLoc, "MAIN", dbUserName) = False Then
                    Return False
                End If

                Stop_Service(Service.SQL_Server, False)
                Start_Service(Service.SQL_Server)
            End If

            ' With the connection open, the port probe alone decides the result.
            If objDB.blnConOpen = True Then
                Try
                    sockets = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
                    Dim ipAddr As IPAddress = Dns.Resolve("localhost").AddressList(0)
                    Dim localEndPoint As New IPEndPoint(ipAddr, 3831)
                    sockets.Connect(localEndPoint)
                    If sockets.Connected = True Then
                        sockets.Close()
                    End If

                Catch ex As Exception
                    err = ex
                End Try
                If err Is Nothing Then
                    Return True
                Else
                    strdberr = err.Message

                    ' The message depends on the start of the socket error text: SR3 when the
                    ' connection was refused, SR4 when it timed out, and SR5 otherwise.
                    If strdberr.StartsWith("No connection could be made because the target machine actively refused it") Then
                        XtraMessageBox.Show(Message("SR3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ElseIf strdberr.StartsWith("A connection attempt failed because the connected party did not properly respond after a period of time, or established connection failed because connected host has failed to respond") Then
                        XtraMessageBox.Show(Message("SR4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        XtraMessageBox.Show(Message("SR5"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    Return False
                End If
            End If
            '***************************
            Try
                ' Reached only when the connection didn't open; the port is probed again to choose
                ' the message.
                sockets = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
                Dim ipAddr As IPAddress = Dns.Resolve("localhost").AddressList(0)
                Dim localEndPoint As New IPEndPoint(ipAddr, 3831)
                sockets.Connect(localEndPoint)
                If sockets.Connected = True Then
                    sockets.Close()
                End If

            Catch ex As Exception
                err = ex
            End Try
            '****************************************
            If err Is Nothing Then
                strdberr = objDB.sqlException.Message
                If InStr(strdberr, My.Resources.Err_NetworkRequest) <> 0 Then
                    XtraMessageBox.Show(Message("SR6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    XtraMessageBox.Show(strdberr, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                ' With the port unreachable, the message is SR8 when refused and SR9 for a failed
                ' attempt. A SQL connection failure gives SR13 with the database and instance
                ' names, and anything else gives SR10.
                strdberr = err.Message
                If strdberr.StartsWith(My.Resources.Err_ConnRefuse) Then
                    XtraMessageBox.Show(Message("SR8"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf strdberr.StartsWith(My.Resources.Err_ConnAttempFail) Then
                    XtraMessageBox.Show(Message("SR9"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf InStr(strdberr, My.Resources.Err_SQLConnfail) <> 0 Then
                    XtraMessageBox.Show(String.Format(Message("SR13"), DBName, sqlInstanceName), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    XtraMessageBox.Show(Message("SR10"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            ' Every path through the failure messages returns False; the catch below also ends
            ' with the default False.
            Return False

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
            ' Disposes the wait dialog when an exception came while services were restarting.
            If w IsNot Nothing Then
                w.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Kills all processes on DBName twice, first connected as dbUserName with SApwd, then as
    ''' DVSBSA with DVsa. Each attempt has its own Try, so a failed login on the first still lets
    ''' the second run. Each successful connection replaces srv.
    ''' </summary>
    Private Sub srvconnectionMain()
        Try
            Dim conn As Microsoft.SqlServer.Management.Common.ServerConnection
            conn = New Microsoft.SqlServer.Management.Common.ServerConnection(sqlInstanceName, dbUserName, SApwd)
            srv = New Microsoft.SqlServer.Management.Smo.Server(conn)
            If srv.Databases(DBName) IsNot Nothing Then
                srv.KillAllProcesses(DBName)

            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
        Try
            Dim conn As Microsoft.SqlServer.Management.Common.ServerConnection
            conn = New Microsoft.SqlServer.Management.Common.ServerConnection(sqlInstanceName, "DVSBSA", DVsa)
            srv = New Microsoft.SqlServer.Management.Smo.Server(conn)

            If srv.Databases(DBName) IsNot Nothing Then
                srv.KillAllProcesses(DBName)

            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try

    End Sub


#End Region



    ''' <summary>The rows of sql run on objDB with the values as @P0, @P1 ...</summary>
    Public Function ParamTable(ByVal sql As String, ParamArray values() As Object) As DataTable
        ' Runs sql over objDB's connection, so objDB must be set; value i is bound to @Pi. For
        ' example, ParamTable("SELECT * FROM T WHERE A=@P0 AND B=@P1", x, y) binds x and y.
        ' AddWithValue infers each SQL type from the .NET value, and the adapter fills the table.
        Dim dt As New DataTable
        Using cmd As New SqlClient.SqlCommand(sql, objDB.sqlcon), da As New SqlClient.SqlDataAdapter(cmd)
            For i As Integer = 0 To values.Length - 1 : cmd.Parameters.AddWithValue("@P" & i, values(i)) : Next
            da.Fill(dt)
        End Using
        Return dt
    End Function
End Module
