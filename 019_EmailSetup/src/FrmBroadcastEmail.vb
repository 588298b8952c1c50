' This form sends one message that the user types to the email address of each user row selected
' from USERMASTER. The constructor picks the icon and skin from _controlUseAt, and Load sets the
' icon and title. The Send button checks the SMTP host, subject, body and recipient list. It then
' passes them, with the SMTPSettings values that RefreshEmailAlertFlags loads, to
' DVSendEmail.clsSendEmail.SendEmail. A send without error closes the form; otherwise the error
' text is shown and the form stays open.
#Region "Imports"
Imports DevExpress.XtraEditors
Imports System.Resources
Imports GalbeRio
#End Region 'Imports

Public Class FrmBroadcastEmail
    Public strSkinName As String
    Private Sub FrmBroadcastEmail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' LoadApplicationIcon loads the icon for the current mode again, replacing newImage,
            ' and also trims the working set.
            LoadApplicationIcon(Me)
            Me.Text = strGalbeRioTitle & " - " & Me.Text
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
#Region "Constructor and Destructor"
    '------------------------------------------------------------------------------
    ' Function: To Perform Constructor and Destructor Operations
    '------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Client mode reads the skin name from the current user's registry hive, and server mode
        ' reads it from the local machine hive. There is no Try here. A missing key makes
        ' OpenSubKey return Nothing, and the GetValue call then throws out of the constructor.
        If _controlUseAt = UseAt.Client Then
            newImage = New Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(EmailSetup_AlertModule), "AppIconClient.ico"))
            strSkinName = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", False).GetValue("SKIN")
            LookAndFeel.SkinName = strSkinName
        ElseIf _controlUseAt = UseAt.Server Then
            newImage = New Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(EmailSetup_AlertModule), "AppIconServer.ico"))
            strSkinName = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\MELRANEX\DVSB\SERVER\", False).GetValue("SKIN")
            LookAndFeel.SkinName = strSkinName
        End If

    End Sub
#End Region

#Region "Proc CMD_Send_Click"
    '------------------------------------------------------------------------------
    'Procedure Name	: CMD_Send_Click
    '------------------------------------------------------------------------------
    ' Returns       :   void
    '------------------------------------------------------------------------------
    ' Arguments     :   ByVal sender As System.Object
    '                   ByVal e As System.EventArgs
    '------------------------------------------------------------------------------
    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        Try
            ' The checks run in this order and each stops at the first failure: SMTP host,
            ' subject, body, then recipients. In VB a Nothing string also compares equal to "", so
            ' an unset host is caught here too.
            If SMTPSettings.SMTPHost = "" Then
                XtraMessageBox.Show(Me, Message("EA2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If txtSubject.Text.Trim = "" Then
                txtSubject.Focus()
                XtraMessageBox.Show(Me, Message("EA10"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If txtMsg.Text.Trim = "" Then
                txtMsg.Focus()
                XtraMessageBox.Show(Me, Message("EA11"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' An empty result covers both no matching users and a failed query, because
            ' GetUserEmailIDs returns "" after logging an error.
            Dim strUserEmailIDs As String = GetUserEmailIDs()
            If strUserEmailIDs = "" Then
                XtraMessageBox.Show(Me, Message("EA12"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' All recipients go as one comma-separated string in the first argument, with the
            ' trimmed subject and body and the SMTP values from SMTPSettings. An empty returned
            ' string counts as success; any other text is the error shown to the user.
            Dim strErrMsg As String = DVSendEmail.clsSendEmail.SendEmail(strUserEmailIDs, "", "", SMTPSettings.SenderEmail, txtSubject.Text.Trim(), txtMsg.Text.Trim(), Nothing, SMTPSettings.SMTPHost, SMTPSettings.PortNo, SMTPSettings.UserName, SMTPSettings.Pwd, SMTPSettings.EnabledSSL, SMTPSettings.SenderName)
            If strErrMsg = "" Then
                XtraMessageBox.Show(Me, Message("EA13"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            Else
                XtraMessageBox.Show(Message("EA20") & vbCrLf & strErrMsg, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
#End Region 'Proc CMD_Send_Click

#Region "Proc CMD_Close_Click"
    '------------------------------------------------------------------------------
    'Procedure Name	: CMD_Close_Click
    '------------------------------------------------------------------------------
    ' Returns       :   void
    '------------------------------------------------------------------------------
    ' Arguments     :   ByVal sender As System.Object
    '                   ByVal e As System.EventArgs
    '------------------------------------------------------------------------------
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
#End Region 'Proc CMD_Close_Click
    Private Function GetUserEmailIDs() As String
        Dim objTDs As New DataSet
        Try
            Dim strSql, strResult As String
            strResult = ""
            strSql = "SELECT EMAIL FROM USERMASTER WHERE DELFLAG='1' AND ACTIVE = 1"
            objTDs = objDB.cmdDataset(strSql)
            If objTDs.Tables(0).Rows.Count > 0 Then
                Dim intCount As Integer
                For intCount = 0 To objTDs.Tables(0).Rows.Count - 1
                    If Convert.ToString(objTDs.Tables(0).Rows(intCount)("EMAIL")) <> "" Then
                        strResult &= (objTDs.Tables(0).Rows(intCount)("EMAIL") & ",")
                    End If
                Next
                If strResult <> "" Then
                    strResult = strResult.Substring(0, strResult.Length - 1)
                End If
            End If
            Return strResult
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            Return ""
        Finally
            ' The dataset is disposed on every path, including after the Return inside Try.
            objTDs.Dispose()
        End Try
    End Function

End Class
