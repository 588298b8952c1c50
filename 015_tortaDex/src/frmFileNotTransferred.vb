Imports DevExpress.XtraEditors

''' <summary>
''' Shown by frmUpdateStatus's OK when some documents could not be moved into the database: the list the transfer
''' kept (its ERROR.XML table: id, name, path and the error), with an OK button.
''' </summary>
Public Class frmFileNotTransferred
    Inherits XtraForm

    Friend WithEvents grdFiles As DataGridView
    Friend WithEvents btnOK As SimpleButton

    Public Sub New(ByVal files As DataTable)
        grdFiles = New DataGridView With {.Location = New Point(12, 12), .Size = New Size(560, 260), .ReadOnly = True, .AllowUserToAddRows = False,
                                          .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .DataSource = files}
        btnOK = New SimpleButton With {.Location = New Point(497, 282), .Size = New Size(75, 23), .Text = "OK", .DialogResult = DialogResult.OK,
                                       .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
        Controls.AddRange(New Control() {grdFiles, btnOK})
        AcceptButton = btnOK
        ClientSize = New Size(584, 317)
        StartPosition = FormStartPosition.CenterParent
        Text = strDVTitleServer & " - " & My.Resources.Title1
    End Sub
End Class
