Imports DevExpress.XtraEditors

''' <summary>
''' Shown by setupStatus when the SQL Server setup archive (SQL\SQL22.7z) cannot be extracted.
''' OK goes on (setupStatus removes the archive so that it is fetched again); Cancel ends the setup.
''' </summary>
Public Class frmMessageUnrar
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents lblMessage As LabelControl
    Friend WithEvents btnRetry As SimpleButton
    Friend WithEvents btnCancel As SimpleButton

    Public Sub New()
        lblMessage = New LabelControl With {.Location = New Point(12, 12), .Text = "The SQL Server setup files could not be extracted." & vbCrLf & "The download may be incomplete. Continue the setup?"}
        btnRetry = New SimpleButton With {.Location = New Point(164, 60), .Size = New Size(75, 23), .Text = "OK", .DialogResult = DialogResult.OK}
        btnCancel = New SimpleButton With {.Location = New Point(245, 60), .Size = New Size(75, 23), .Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Controls.AddRange(New Control() {lblMessage, btnRetry, btnCancel})
        AcceptButton = btnRetry
        CancelButton = btnCancel
        ClientSize = New Size(334, 95)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        Text = strDVTitleServer
    End Sub
End Class
