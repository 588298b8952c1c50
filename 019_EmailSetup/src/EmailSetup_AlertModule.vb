' Shared state and helpers for the email setup screens. RefreshEmailAlertFlags reads the
' SERVERSETTINGS rows with TAGCATEGORY 0 through objDB and copies each tag's value into
' SMTPSettings, decrypting some of them. Forms such as the broadcast form then send mail with
' those values. _controlUseAt decides, in each helper, whether errors go to the client or server
' log and which embedded icon is used. Message loads texts from the EmailSetup.messages resources,
' and LoadApplicationIcon sets a form's icon and then trims the working set through
' OptimizeMemory.
#Region "Imports"
Imports System.Resources
Imports DevExpress.XtraEditors
Imports DBOperation
Imports System.Drawing
Imports System.Management
Imports GalbeRio

#End Region 'Imports
Public Module EmailSetup_AlertModule

#Region "Declarations"
    Public emailalert As New EmailAlert
    Public emailsetup As New EmailSetup
    ''' <summary>
    ''' This selects client or server behaviour across the module: the log location in each Catch,
    ''' the icon resource and, in FrmBroadcastEmail, the registry hive read for the skin. It starts
    ''' as Client until something assigns it.
    ''' </summary>
    Public _controlUseAt As UseAt = UseAt.Client
    Public msgForm As XtraMessageBox
    ''' <summary>
    ''' This holds the last ResourceManager built by Message, and each call to Message replaces it.
    ''' </summary>
    Public LocRM As ResourceManager
    Public objDB As clsSQLDBOperation
    Public strUserName As String
    Public strUserId As String
    Public strConnectMode As String
    Public CpuId As String
    Public arrParam As ArrayList
    Public arrValue As ArrayList
    Public arrType As ArrayList
    Public arrDbType As ArrayList
    Public arrSize As ArrayList
    Public arrReturn As ArrayList
    Public paramType As ArrayList
    Public blnTrail As Boolean = False
    ''' <summary>
    ''' RefreshEmailAlertFlags fills this table. The reference is replaced by the query result, so
    ''' afterwards it holds only the rows with TAGCATEGORY 0.
    ''' </summary>
    Public dtServerSettings As New DataTable
    Public connectionString As String = ""
    Public LockCheckBoxEvent As Boolean
    Private curCursor As Cursor
    ''' <summary>
    ''' dvServerModule has the same value as Server (1), so any test against UseAt.Server also
    ''' matches it.
    ''' </summary>
    Enum UseAt
        Client = 0
        Server = 1
        dvServerModule = Server
    End Enum
    Private Declare Auto Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal procHandle As IntPtr, ByVal min As IntPtr, ByVal max As IntPtr) As Boolean
    Public newImage As Icon
    Public filltxtSMTPName As Boolean = False
    Public dbPwd As String
#End Region 'Declarations

#Region "Funct Message(Value As String) As String"
    '------------------------------------------------------------------------------
    'Function Name	: Message
    '------------------------------------------------------------------------------
    ' Returns reading messages from Resource file
    '------------------------------------------------------------------------------
    ' Arguments     :   Value As String
    '------------------------------------------------------------------------------
    Function Message(ByVal tag As String) As String
        Try
            ' Each call builds a new ResourceManager over the EmailSetup.messages resources of
            ' this assembly. GetString returns Nothing for an unknown tag. After a logged
            ' exception the function also returns Nothing.
            Dim rm As New ResourceManager("EmailSetup.messages", GetType(EmailSetup_AlertModule).Assembly)
            LocRM = rm
            Message = rm.GetString(tag)
        Catch ex As Exception
            ' The error is logged to the location that matches _controlUseAt. The same pattern
            ' repeats in every Catch of these files.
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Function
#End Region 'Funct Message(Value As String) As String
    ''' <summary>
    ''' Reads the volume serial number of the drive that holds the Windows system folder. It tries
    ''' up to four times (cnt 0 through 3) and returns the first value it reads. After four failures
    ''' the returned Object is Nothing.
    ''' </summary>
    Friend Function GetCpuid()
        Dim strDrive As String
        Dim cnt As Int16 = 0
        Dim nCnt As Int16 = 3 'Max Retry on Hard Disk Sr.No error i.e. 3 Times 
        Try
            For cnt = 0 To nCnt
                Try
                    ' The first two characters of the system folder path give the drive id, e.g.
                    ' C: from C:\Windows\system32, which builds the WMI path
                    ' win32_logicaldisk.deviceid='C:'.
                    strDrive = Environment.GetFolderPath(Environment.SpecialFolder.System).Substring(0, 2)
                    Dim disk As New ManagementObject("win32_logicaldisk.deviceid='" & strDrive & "'")
                    disk.Get()
                    Return (disk("VolumeSerialNumber").ToString())
                Catch ex As Exception
                End Try
            Next
            ' When every attempt has failed, the For loop leaves cnt at 4, one past nCnt, so this
            ' test holds and SR11 is shown.
            If cnt > nCnt Then
                XtraMessageBox.Show(Message("SR11"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            WriteLogServer(exp.ToString)
            If show_error Then
                MessageBox.Show(exp.ToString)
            End If
        End Try
    End Function


#Region "Funct IsValidEmailAddress(ByVal adr As String) As Boolean"
    Public Function IsValidEmailAddress(ByVal adr As String) As Boolean
        Try
            Return System.Text.RegularExpressions.Regex.Match(adr, "^([\w-]+\.)*?[\w-]+@[\w-]+\.([\w-]+\.)*?[\w]+$").Success
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            ' Regex.Match throws on a Nothing address, so that case also ends here as False after
            ' logging.
            Return False
        End Try
    End Function
#End Region 'Funct IsValidEmailAddress(ByVal adr As String) As Boolean

#Region "Proc LoadApplicationIcon(ByVal frm As Form)"
    '------------------------------------------------------------------------------
    'Function Name  : LoadApplicationIcon
    '------------------------------------------------------------------------------
    ' Arguments     :   ByVal frm As Form
    '------------------------------------------------------------------------------
    Public Sub LoadApplicationIcon(ByVal frm As Form)
        ' The stream name resolves relative to the namespace of EmailSetup_AlertModule. The chosen
        ' icon is kept in newImage as well as set on frm. If the resource is missing, the Icon
        ' constructor fails and the error is only logged.
        Try
            If _controlUseAt = UseAt.Client Then
                newImage = New Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(EmailSetup_AlertModule), "AppIconClient.ico"))
                frm.Icon = newImage
                OptimizeMemory()

            Else
                newImage = New Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(EmailSetup_AlertModule), "AppIconServer.ico"))
                frm.Icon = newImage
                OptimizeMemory()

                frm.Icon = newImage
                OptimizeMemory()

            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
#End Region 'Proc LoadApplicationIcon(ByVal frm As Form)

#Region "Proc OptimizeMemory"
    '------------------------------------------------------------------------------
    'Function Name   : OptimizeMemory
    '------------------------------------------------------------------------------
    ' Returns       :   void
    '------------------------------------------------------------------------------
    ' Arguments     :   None
    '------------------------------------------------------------------------------
    Public Sub OptimizeMemory()
        ' Passing -1 for both the minimum and the maximum asks Windows to remove as many pages as
        ' it can from the process working set. This does not collect managed objects.
        Try
            SetProcessWorkingSetSize(Diagnostics.Process.GetCurrentProcess.Handle, New IntPtr(-1), New IntPtr(-1))
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
#End Region 'Proc OptimizeMemory

#Region "Proc RefreshEmailAlertFlags"
    '------------------------------------------------------------------------------
    'Function Name  : RefreshEmailAlertFlags
    '------------------------------------------------------------------------------
    ' Returns       :   void
    '------------------------------------------------------------------------------
    ' Arguments     :   None
    '------------------------------------------------------------------------------
    Public Sub RefreshEmailAlertFlags()
        ' Copies each email setting from the SERVERSETTINGS rows into SMTPSettings, looking up one
        ' TAGNAME at a time. If the query returns no rows, SMTPSettings keeps its earlier values.
        Try
            Dim dr() As DataRow

            dtServerSettings.Rows.Clear()
            dtServerSettings = objDB.cmdDataTable("SELECT * FROM SERVERSETTINGS WHERE TAGCATEGORY=0")
            If dtServerSettings.Rows.Count > 0 Then
                'To get the Value of SMTP Host from the table
                dr = dtServerSettings.Select("TAGNAME ='SMTPHOST'")
                ' dr(0) expects the tag to exist. A missing tag raises an exception that jumps to
                ' the Catch, so fields read before it stay updated and those after it keep their
                ' old values.
                SMTPSettings.SMTPHost = dr(0)("TAGVAL").ToString

                'To get the Value of SMTP PortNo from the table
                dr = dtServerSettings.Select("TAGNAME ='SMTPPORTNO'")
                SMTPSettings.PortNo = dr(0)("TAGVAL").ToString

                'To get the Value of SMTP Username from the table
                dr = dtServerSettings.Select("TAGNAME ='SMTPUSERNAME'")
                SMTPSettings.UserName = dr(0)("TAGVAL").ToString

                'To get the Value of SMTP PWD from the table
                dr = dtServerSettings.Select("TAGNAME ='SMTPPWD'")
                ' Only this tag and the two APPCLIENT tags are passed through DecryptString in
                ' this method.
                If dr(0)("TAGVAL").ToString <> "" Then
                    SMTPSettings.Pwd = DecryptString(dr(0)("TAGVAL").ToString, "", False)
                Else
                    SMTPSettings.Pwd = ""
                End If

                'To get the Value of EnabledSSL Value from the table
                dr = dtServerSettings.Select("TAGNAME ='ENABLEDSSL'")
                ' When TAGVAL holds text, Convert.ToBoolean accepts only True or False in any
                ' case. Other text, such as 1, throws and stops the refresh at this tag.
                ' ENABLEEMAILALERT, CLIENTSIDEALERT and DISABLEONBEHALF are converted the same
                ' way.
                SMTPSettings.EnabledSSL = Convert.ToBoolean(dr(0)("TAGVAL"))

                'To get the Value of Sender email from the table
                dr = dtServerSettings.Select("TAGNAME ='SENDEREMAIL'")
                SMTPSettings.SenderEmail = dr(0)("TAGVAL").ToString

                'To get the Value of Sender Name from the table
                dr = dtServerSettings.Select("TAGNAME ='SENDERNAME'")
                SMTPSettings.SenderName = dr(0)("TAGVAL").ToString

                'To get the Value of Recipient email  from the table
                dr = dtServerSettings.Select("TAGNAME ='EMAILTO'")
                SMTPSettings.RecepientEmail = dr(0)("TAGVAL").ToString

                'To get the Value of Flag that whether email alert is enabled or not 
                dr = dtServerSettings.Select("TAGNAME ='ENABLEEMAILALERT'")
                SMTPSettings.EnableEmailAlerts = Convert.ToBoolean(dr(0)("TAGVAL"))

                'To get the Value of SMTP name  from the table
                dr = dtServerSettings.Select("TAGNAME = 'SMTPDISPLAYNAME'")
                SMTPSettings.SMTPDisplayname = dr(0)("TAGVAL").ToString

                dr = dtServerSettings.Select("TAGNAME ='CLIENTSIDEALERT'")
                SMTPSettings.ClientSideAlert = Convert.ToBoolean(dr(0)("TAGVAL"))

                dr = dtServerSettings.Select("TAGNAME ='EMAILCHECKFREQ'")
                SMTPSettings.EMAILCHECKFREQ = dr(0)("TAGVAL").ToString

                dr = dtServerSettings.Select("TAGNAME ='DISABLEONBEHALF'")
                SMTPSettings.DisableOnBehalf = Convert.ToBoolean(dr(0)("TAGVAL"))

                dr = dtServerSettings.Select("TAGNAME ='MAILSERVERTYPE'")
                ' The value must convert to Int16, so non-numeric text or a number outside -32768
                ' to 32767 ends the refresh here.
                SMTPSettings.MailServerType = Convert.ToInt16(dr(0)("TAGVAL"))

                dr = dtServerSettings.Select("TAGNAME ='OAUTH2DATA'")
                SMTPSettings.OAuth2Data = dr(0)("TAGVAL").ToString

                dr = dtServerSettings.Select("TAGNAME ='OAUTH2CONNECTED'")
                SMTPSettings.OAuth2Connected = dr(0)("TAGVAL").ToString

                dr = dtServerSettings.Select("TAGNAME='APPCLIENTID'")
                ' As for SMTPPWD, an empty stored value stays empty and is not passed to DecryptString.
                SMTPSettings.AppClientID = If(dr(0)("TAGVAL").ToString = "", "", DecryptString(dr(0)("TAGVAL").ToString, "", False))

                dr = dtServerSettings.Select("TAGNAME='APPCLIENTPSWD'")
                SMTPSettings.AppClientPswd = If(dr(0)("TAGVAL").ToString = "", "", DecryptString(dr(0)("TAGVAL").ToString, "", False))
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
#End Region 'Proc RefreshEmailAlertFlags

End Module
