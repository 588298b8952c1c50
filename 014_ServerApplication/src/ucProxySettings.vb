' Lets the user view and edit the server's proxy settings, stored as values under one HKLM
' registry key. On load, ReadSettingFromRegistry fills the option group and text boxes, falling
' back to the system proxy for an empty address or port. OK calls SetSettingInRegistry to write
' the values back, encrypting the password first. Option index 2 enables the manual fields and is
' the only case where the port is checked to be numeric.
Imports DevExpress.XtraEditors
Imports Microsoft.Win32
Imports GalbeRio

Public Class ucProxySettings
    Private Sub ucProxySettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ReadSettingFromRegistry()

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Each value is read through a fresh OpenSubKey call. If the key does not exist, OpenSubKey
    ''' returns Nothing, and the first statement throws before any control is set; the exception is
    ''' then logged.
    ''' </summary>
    Private Sub ReadSettingFromRegistry()
        Try
            'Read Setting from registry

            If Not String.IsNullOrEmpty(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("PxSetting", "").ToString) Then
                ' PxSetting holds the radio group index, and an empty or missing value falls back to index 1.
                rdoproxyoption.SelectedIndex = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("PxSetting")
            Else
                rdoproxyoption.SelectedIndex = 1
            End If

            ' The system proxy for a sample address supplies the host and port when PxIP or PxPort
            ' is empty or missing. When no proxy applies, GetProxy returns that address itself.
            Dim myProxy As Uri = System.Net.WebRequest.GetSystemWebProxy.GetProxy(New Uri("http://www.google.com"))

            txtProxyIP.Text = IIf(String.IsNullOrEmpty(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("PxIP", "").ToString), myProxy.Host, Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("PxIP", "").ToString)
            ' IIf evaluates both branches, so the proxy port is always computed. With PxPort empty
            ' and no system proxy, the box shows 80, the default port of the http sample address.
            txtPort.Text = IIf(String.IsNullOrEmpty(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("PxPort", "").ToString), myProxy.Port, Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("PxPort", "").ToString)

            txtUser.Text = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("PxUser", "").ToString

            ' An empty or missing PxPwd means no password is stored, and only non-empty values are decrypted.
            If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("PxPwd", "").ToString <> "" Then
                txtPassword.Text = DecryptString(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("PxPwd").ToString, "", False)
            Else
                txtPassword.Text = ""
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then
                MessageBox.Show(ex.ToString())
            End If

        End Try

    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        SetSettingInRegistry()
    End Sub

    ''' <summary>
    ''' All four values are written whatever option is selected, so manual entries survive switching
    ''' to another option. The key is opened writable, which needs write access to HKLM; a failure
    ''' is logged.
    ''' </summary>
    Private Sub SetSettingInRegistry()
        Try
            ''Write Setting in registry

            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("PxSetting", rdoproxyoption.SelectedIndex)
            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("PxIP", txtProxyIP.Text)
            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("PxPort", txtPort.Text)
            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("PxUser", txtUser.Text)

            ' An empty box stores an empty PxPwd, which ReadSettingFromRegistry reads back as no
            ' password.
            If txtPassword.Text <> "" Then
                Dim sEncPwd As String
                Dim EncryptionKey As String = "1m22vvv5"
                sEncPwd = EncryptString(txtPassword.Text, EncryptionKey)
                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("PxPwd", sEncPwd)

            Else
                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("PxPwd", "")

            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then
                MessageBox.Show(ex.ToString())
            End If

        End Try
    End Sub

    ''' <summary>
    ''' The port is checked only under the manual option. IsNumeric passes text such as 8080 and
    ''' rejects abc, and setting Cancel keeps focus in the box.
    ''' </summary>
    Private Sub txtPort_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtPort.Validating
        If rdoproxyoption.SelectedIndex = 2 Then
            If IsNumeric(txtPort.Text) = False Then
                XtraMessageBox.Show(Message("EM3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Index 2 is the manual option, the only one whose address, port and credentials can be
    ''' edited. Loading a stored index that differs from the current one also raises this event.
    ''' </summary>
    Private Sub rdoproxyoption_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rdoproxyoption.SelectedIndexChanged
        If rdoproxyoption.SelectedIndex = 2 Then
            txtProxyIP.Enabled = True
            txtPort.Enabled = True
            txtUser.Enabled = True
            txtPassword.Enabled = True
        Else
            txtProxyIP.Enabled = False
            txtPort.Enabled = False
            txtUser.Enabled = False
            txtPassword.Enabled = False
        End If

    End Sub

End Class
