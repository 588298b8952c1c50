''' <summary>
''' Asks what to do with an e-mail that is already in the repository (its message id and subject): Yes files it again,
''' No skips it.
''' </summary>
Public Class frmDuplicateMsg
    Inherits DevExpress.XtraEditors.XtraForm

    Public Sub New(ByVal msgid As String, ByVal subject As String)
        Text = strDVTitleClient
        Size = New Size(420, 140)
        StartPosition = FormStartPosition.CenterParent
        Dim lbl As New Label With {.Dock = DockStyle.Fill, .Text = My.Resources.DuplicateMail & vbNewLine & subject & vbNewLine & msgid}
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Dim btnNo As New DevExpress.XtraEditors.SimpleButton With {.Text = "No", .DialogResult = DialogResult.No}
        Dim btnYes As New DevExpress.XtraEditors.SimpleButton With {.Text = "Yes", .DialogResult = DialogResult.Yes}
        pnl.Controls.Add(btnNo)
        pnl.Controls.Add(btnYes)
        Controls.Add(lbl)
        Controls.Add(pnl)
        CancelButton = btnNo
    End Sub
End Class
