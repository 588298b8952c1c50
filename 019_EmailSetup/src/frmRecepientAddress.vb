' Asks the user for a recipient email address and closes with OK only once the trimmed text passes
' validation. Unlike the log form, it applies the client or server icon and registry skin in Load
' rather than in the constructor. Load errors and send errors go to the log that matches the same
' client/server mode. An invalid address shows message EA18, refocuses the text box and leaves the
' dialog open for correction. Cancel closes without any check.
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports GalbeRio.ModMain

Public Class frmRecepientAddress
    Public strSkinName As String

    Private Sub frmRecepientAddress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            LoadApplicationIcon(Me)
            Me.Text = strGalbeRioTitle & " - " & Me.Text
            If _controlUseAt = UseAt.Client Then
                newImage = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(EmailSetup_AlertModule), "AppIconClient.ico"))
                strSkinName = Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", False).GetValue("SKIN")
                Me.LookAndFeel.SkinName = strSkinName
            ElseIf _controlUseAt = UseAt.Server Then
                newImage = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(EmailSetup_AlertModule), "AppIconServer.ico"))
                strSkinName = Registry.LocalMachine.OpenSubKey("SOFTWARE\MELRANEX\DVSB\SERVER\", False).GetValue("SKIN")
                Me.LookAndFeel.SkinName = strSkinName
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        Try
            If IsValidEmailAddress(txtEmail.Text.Trim) = False Then
                Dim strMsg As String = Message("EA18")
                XtraMessageBox.Show(strMsg, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtEmail.Focus()
                ' Leaving DialogResult unset keeps the modal dialog open.
                Exit Sub
            End If
            ' Setting DialogResult on a modal form closes it and returns OK from ShowDialog.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
