' Adds or renames an email template category. The caller passes a mode ("NEW" or another value)
' and, for a rename, the category id and current name. Save validates the trimmed text, then adds
' or updates it through an EMAILTEMP_CATEGORY instance and closes with OK. Errors are logged and
' shown only when show_error is set.
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain

Public Class frmEmailtemp_cat
    Dim mode As String
    ''' <summary>
    ''' Stays -1 when the caller passes no id.
    ''' </summary>
    Dim strcategoryid As Integer = -1
    Dim Emlcategory As New JalraVex.EMAILTEMP_CATEGORY
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Public Sub New(ByVal md As String, Optional ByVal catid As Int32 = -1, Optional catname As String = "")

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        mode = md
        strcategoryid = catid
        If catname <> "" Then
            txtCatg.Text = catname.Trim
        End If

    End Sub
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            If VALIDATIONS() = False Then Exit Sub
            If mode = "NEW" Then
                Emlcategory.AddCategory(txtCatg.Text.Trim)
            Else
                ' Any mode other than "NEW" updates the category identified by strcategoryid.
                Emlcategory.SetCategory_Details(strcategoryid, txtCatg.Text.Trim)
            End If
            ' Closes the modal dialog only on success; a validation failure or exception leaves it
            ' open.
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
    Private Function VALIDATIONS() As Boolean
        Try
            If txtCatg.Text.Trim = "" Then
                XtraMessageBox.Show(Me, My.Resources.blankcat, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtCatg.Focus()
                Return False
            End If
            ' A False result is treated as the name already being in use, so the save is rejected.
            If Emlcategory.CheckIfCatExist(mode, txtCatg.Text.Trim, strcategoryid) = False Then
                XtraMessageBox.Show(Me, My.Resources.catexsits, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtCatg.Focus()
                Return False
            End If
            Return True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            ' An exception during validation also blocks the save.
            Return False
        End Try
    End Function
    Private Sub frmEmailtemp_cat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' A failure to load the icon is ignored, so the form still opens.
            Me.Icon = My.Resources.AppIcon
        Catch ex As Exception

        End Try
    End Sub
End Class
