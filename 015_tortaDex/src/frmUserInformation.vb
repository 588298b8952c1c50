''' <summary>
''' Checks a typed password against Windows logon for the current Windows user and reports the
''' result through the form's DialogResult. Load fills in the user name from the current Windows
''' identity. OK strips any domain part from that name, calls LogonUser with the process's domain,
''' and returns OK only when the logon succeeds. The other button returns Ignore. chkStatus stays
''' True until one of these buttons sets a result, so closing the form any other way forces Cancel.
''' </summary>
Public Class frmUserInformation
    Private chkStatus As Boolean = True

    Private Sub frmUserInformation_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If chkStatus = True Then
                Me.DialogResult = DialogResult.Cancel
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If mainMod.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub frmUserInformation_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            LoadApplicationIcon(Me)
            Dim currentIdentity As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()

            Me.txtUserName.Text = currentIdentity.Name
            ' Focus moves to the password box so the user can type the password straight away
            ' without overwriting the filled-in name.
            Me.txtUserName.DeselectAll()
            txtPassword.Select()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If mainMod.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub



    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Dim userName As String
        Dim domainName As String

        Dim password As String
        Dim token As New IntPtr(0)

        Dim Ret As Boolean

        Try
            token = IntPtr.Zero
            ' The "@" form is checked first and keeps the part before it, so "ann@corp" gives
            ' "ann". The "\" form keeps the part after it, so "CORP\ann" gives "ann". A name
            ' containing both, such as "CORP\ann@x", yields "CORP\ann".
            If Me.txtUserName.Text.Trim().Contains("@") = True Then
                userName = Me.txtUserName.Text.Trim().Substring(0, Me.txtUserName.Text.Trim().IndexOf("@"))
            Else
                If Me.txtUserName.Text.Trim().Contains("\") = True Then
                    userName = Me.txtUserName.Text.Trim().Substring(Me.txtUserName.Text.Trim().IndexOf("\") + 1)
                Else
                    userName = Me.txtUserName.Text.Trim()
                End If
            End If

            ' The domain always comes from the running process, so any domain typed into the box
            ' is discarded.
            domainName = Environment.UserDomainName()
            password = Me.txtPassword.Text

            ' Type 2 requests an interactive logon and provider 0 the default provider.
            Ret = LogonUser(userName, domainName, password, 2, 0, token)
            If Ret Then
                ' The token is only needed to prove the credentials, so it is closed at once.
                CloseHandle(token)
            End If

            If Not Ret Then

                DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.UL1, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' DialogResult is left unset here, so the form stays open for another try.
                Return

            End If

            chkStatus = False
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If mainMod.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub


    Private Sub SimpleButton1_Click(sender As System.Object, e As EventArgs) Handles SimpleButton1.Click
        Try
            chkStatus = False
            Me.DialogResult = Windows.Forms.DialogResult.Ignore
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If mainMod.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Declare Auto Function LogonUser Lib "advapi32.dll" _
    (ByVal lpszUsername As [String], _
    ByVal lpszDomain As [String], _
    ByVal lpszPassword As [String], _
    ByVal dwLogonType As Integer, _
    ByVal dwLogonProvider As Integer, _
    ByRef phToken As IntPtr) As Boolean

    Private Declare Auto Function CloseHandle Lib "kernel32.dll" _
    (ByVal hObject As IntPtr) As Boolean




End Class
