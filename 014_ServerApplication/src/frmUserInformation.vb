' Shows a modal dialog that collects a Windows user name and password, checks them with an
' interactive logon, and reports the outcome to the caller through DialogResult. The mode string
' given to the constructor chooses the message and whether the skip checkbox appears on Load. The
' chkStatus field links the handlers: OK and Ignore clear it, so FormClosing forces Cancel only
' when the window is closed some other way. Only in WIN2003 mode does a successful OK save the
' name and an encrypted password under HKEY_LOCAL_MACHINE.
Imports DevExpress.XtraEditors
Imports System.Security.Principal
Imports GalbeRio
Public Class frmUserInformation
    ''' <summary>
    ''' Stays True until a button handler picks a result; FormClosing reads it to decide whether to
    ''' force Cancel.
    ''' </summary>
    Private chkStatus As Boolean = True
    Private Declare Auto Function LogonUser Lib "advapi32.dll" _
    Alias "LogonUser" (ByVal lpszUsername As String, _
    ByVal lpszDomain As String, _
    ByVal lpszPassword As String, _
    ByVal dwLogonType As Integer, _
    ByVal dwLogonProvider As Integer, _
    ByRef phToken As IntPtr) As Boolean
    Private Declare Auto Function CloseHandle Lib "kernel32.dll" (ByVal hObject As IntPtr) As Boolean

    ''' <summary>
    ''' callFor should match one of the mode strings tested on Load; any other value keeps the
    ''' designer's message and checkbox visibility.
    ''' </summary>
    Sub New(ByVal callFor As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        status = callFor
    End Sub

    Private status As String
    Private Sub frmUserInformation_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' OK and Ignore set chkStatus to False first, so their results survive the close
            ' instead of being replaced by Cancel.
            If chkStatus = True Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub frmUserInformation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)

            If status = "WIN2003" Then
                lblMsg.Text = My.Resources.frmUserInfo_Msg1
                chkSkipBackup.Visible = False
            ElseIf status = "BACKUP" Then
                lblMsg.Text = My.Resources.frmUserInfo_Msg2
                chkSkipBackup.Visible = True
            ElseIf status = "BACKUP_NETWORK" Then
                lblMsg.Text = My.Resources.frmUserInfo_Msg2
                chkSkipBackup.Visible = False
            ElseIf status = "EXPORT" Then
                lblMsg.Text = My.Resources.frmUserInfo_Msg3
                chkSkipBackup.Visible = False
            ElseIf status = "EMAILSCHEDULE" Then
                lblMsg.Text = "Enter a Windows username and password to run for Email Scheduler even when not logged on:"
                chkSkipBackup.Visible = False
            End If
            Dim userName As WindowsIdentity = WindowsIdentity.GetCurrent
            txtUserName.Text = userName.Name.ToString
            txtUserName.DeselectAll()
            txtPassword.Select()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim token As New IntPtr(0)
        Try


            ' Skipping returns OK at once, with no credential check and no registry write.
            If chkSkipBackup.Checked = True Then
                chkStatus = False
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Exit Sub
            End If


            token = IntPtr.Zero
            Dim user As String
            Dim pwd As String
            Dim domain As String

            If txtUserName.Text.Trim.Contains("@") = True Then
                user = txtUserName.Text.Trim.Substring(0, txtUserName.Text.Trim.IndexOf("@"))
            ElseIf txtUserName.Text.Trim.Contains("\") = True Then
                ' Remove domain and slash from the username
                user = txtUserName.Text.Trim.Substring(txtUserName.Text.Trim.IndexOf("\") + 1)
            Else
                user = txtUserName.Text.Trim
            End If

            domain = Environment.UserDomainName

            pwd = txtPassword.Text

            ' Type 2 is an interactive logon and provider 0 is the default provider. On failure
            ' the form stays open, because neither DialogResult nor chkStatus changes.
            If LogonUser(user, domain, pwd, 2, 0, token) = False Then
                XtraMessageBox.Show(Message("UL1"), CStr(strDVTitleServer), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' The token only proves that the credentials are valid, so it is released right away.
            CloseHandle(token)

            chkStatus = False
            If status = "WIN2003" Then
                ' Stores the full trimmed text as typed, including any domain part, not the
                ' stripped user name.
                Call Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("win2003User", txtUserName.Text.Trim)
                Call Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("win2003pwd", EncryptString(txtPassword.Text, "1m22vvv5"))
            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns Ignore, which the caller can tell apart from Cancel and from OK.
    ''' </summary>
    Private Sub SimpleButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        Try
            chkStatus = False
            Me.DialogResult = Windows.Forms.DialogResult.Ignore
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub chkSkipBackup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSkipBackup.CheckedChanged
        Try
            ' Blanks out the credential fields while skipping, because OK will not read them.
            txtUserName.Enabled = Not chkSkipBackup.Checked
            txtPassword.Enabled = Not chkSkipBackup.Checked
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
End Class
