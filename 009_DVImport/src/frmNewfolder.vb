''' <summary>
''' A new folder under strPath (an id path; its last id is the parent): the name typed, made through CREATEFOLDERPATH
''' with the user as owner. NewFolderID holds the new folder's id.
''' </summary>
Public Class frmNewfolder
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly strParent As String
    Public ReadOnly txtName As New DevExpress.XtraEditors.TextEdit With {.Dock = DockStyle.Top}
    Private WithEvents btnOK As New DevExpress.XtraEditors.SimpleButton With {.Text = "OK", .Dock = DockStyle.Bottom}
    Public NewFolderID As String

    Public Sub New(ByVal strPath As String, ByVal strName As String, ByVal blnCabinet As Boolean)
        strParent = IO.Path.GetFileName(strPath.TrimEnd("\"c))
        Text = strDVTitleClient
        Size = New Size(320, 110)
        StartPosition = FormStartPosition.CenterParent
        txtName.Text = strName
        Controls.Add(txtName)
        Controls.Add(btnOK)
        AcceptButton = btnOK
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If txtName.Text.Trim = "" Then
            DevExpress.XtraEditors.XtraMessageBox.Show(Message("A420"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim arrOutput As New ArrayList
        objDB.storeProcedureNonQuery("CREATEFOLDERPATH", New ArrayList From {"FOLDERPATH", "FOLDERID", "UID", "FOLDERIDPATH"},
            New ArrayList From {txtName.Text.Trim, strParent, strUserId, DBNull.Value}, New ArrayList From {1, 1, 1, 2}, arrOutput,
            New ArrayList From {SqlDbType.NVarChar, SqlDbType.VarChar, SqlDbType.Char, SqlDbType.Char}, New ArrayList From {255, 11, 6, 10})
        NewFolderID = arrOutput(0).ToString.Trim
        DialogResult = DialogResult.OK
    End Sub
End Class
