' Builds its dialog in code, then on OK runs two separate steps, each in its own Try: a web
' request whose STATUS response header decides acceptance, and registry writes that reset the
' stored install date and flag. A failed request leaves status empty and is handled like a
' rejection. DialogResult becomes OK only when both steps succeed, and that is what closes the
' dialog for the caller.
Imports Microsoft.Win32
Imports DevExpress.XtraEditors

''' <summary>
''' Extends the trial from frmActivation: the extension code is checked with the activation
''' service (the same address and STATUS header as frmActivation.getActivationStatus). Only
''' STATUS 1 restarts the 30 trial days (SYSDSBK INSTALLDATE today) and closes with OK.
''' </summary>
Public Class frmExtendTrial
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents lblCode As LabelControl
    Friend WithEvents txtCode As TextEdit
    Friend WithEvents btnOK As SimpleButton
    Friend WithEvents btnCancel As SimpleButton

    Public Sub New()
        lblCode = New LabelControl With {.Location = New Point(12, 15), .Text = "Extension code:"}
        txtCode = New TextEdit With {.Location = New Point(110, 12), .Size = New Size(240, 20)}
        btnOK = New SimpleButton With {.Location = New Point(194, 46), .Size = New Size(75, 23), .Text = "OK"}
        btnCancel = New SimpleButton With {.Location = New Point(275, 46), .Size = New Size(75, 23), .Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Controls.AddRange(New Control() {lblCode, txtCode, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        ClientSize = New Size(364, 80)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        Text = strDVTitleServer
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim status As String = ""
        Try
            ' The typed code is trimmed, its spaces and hyphens are removed, and the result is
            ' URL-escaped, so "AB12-CD 34" is sent as AB12CD34.
            Dim req As Net.HttpWebRequest = Net.HttpWebRequest.Create("https://licensing.example/redir/ProductActivation.php?active_str=" & Uri.EscapeDataString(Replace(Replace(txtCode.Text.Trim, " ", ""), "-", "")))
            req.UserAgent = "Melranex"
            Using resp As Net.HttpWebResponse = req.GetResponse()
                status = resp.Headers("STATUS")
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
        ' A missing header, an empty status after an exception, or any other value shows LC5 and
        ' returns without setting DialogResult, so the dialog stays open for another try.
        If status <> "1" Then
            XtraMessageBox.Show(Message("LC5"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Try
            ' The date is written as today's MM/dd/yyyy text, encrypted, and the flag as an
            ' encrypted "FALSE"; both keys are created if they are absent.
            Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLDATE", EncryptString(Format(Today, "MM/dd/yyyy"), "ENCRYPTION_KEY_PLACEHOLDER"))
            Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLFLAG", EncryptString("FALSE", "ENCRYPTION_KEY_PLACEHOLDER"))
            ' This runs only after both registry writes succeed; a write failure is logged and
            ' leaves leftDays and DialogResult unchanged.
            leftDays = 30
            DialogResult = DialogResult.OK
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
