' Modal prompt whose buttons each close it with a distinct DialogResult, since assigning
' DialogResult ends a ShowDialog call: save gives Yes, discard No, cancel Cancel and local save
' Ignore. On load it takes the client title and hides local save when blnMSOfficeRmvLocalSave is
' set.
Imports DevExpress.XtraEditors

Public Class MessageForm

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnDiscard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDiscard.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
    End Sub

    Private Sub MessageForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = GalbeRio.ModMain.strDVTitleClient
        Me.btnlocalsave.Visible = Not blnMSOfficeRmvLocalSave
    End Sub

    Private Sub btnlocalsave_Click(sender As Object, e As EventArgs) Handles btnlocalsave.Click
        Me.DialogResult = Windows.Forms.DialogResult.Ignore
    End Sub
End Class
