' Asks for a category name in a dialog built in code. OK passes the mode, the caller's category ID
' and the trimmed name to a stored procedure through objDB. The caller picks add or edit and can
' pre-fill or read the name through newCategoryName. The dialog closes with OK only when that call
' raises no exception.
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain

''' <summary>
''' These values are sent as MODE, so add must stay 0 and edit 1.
''' </summary>
Public Enum CategoryAction
    add = 0
    edit = 1
End Enum

''' <summary>
''' Adds or renames an e-form category through EFORM_ADDUPDATECATEGORY (MODE 0 adds, 1 renames).
''' </summary>
Public Class frmCategory
    Inherits XtraForm

    Private ReadOnly action As CategoryAction
    Private ReadOnly categoryID As Object
    Private ReadOnly txtName As New TextEdit
    Private ReadOnly btnOK As New SimpleButton
    Private ReadOnly btnCancel As New SimpleButton

    Public Sub New(ByVal act As CategoryAction, ByVal conString As String, ByVal catID As Object)
        action = act
        categoryID = catID
        Dim lbl As New LabelControl
        lbl.Text = My.Resources.CategoryName
        lbl.Location = New Point(12, 15)
        txtName.Location = New Point(12, 35)
        txtName.Width = 300
        btnOK.Text = My.Resources.OK
        btnOK.Location = New Point(156, 70)
        btnCancel.Text = My.Resources.Cancel
        btnCancel.Location = New Point(237, 70)
        btnCancel.DialogResult = DialogResult.Cancel
        AddHandler btnOK.Click, AddressOf btnOK_Click
        Controls.AddRange(New Control() {lbl, txtName, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(326, 105)
        Text = If(act = CategoryAction.add, My.Resources.CREATE, My.Resources.EDIT) & " " & My.Resources.Category
        LoadApplicationIcon(Me)
    End Sub

    Public Property newCategoryName As String
        Get
            ' Trimmed on read, so "  Sales " is saved as "Sales".
            Return txtName.Text.Trim
        End Get
        Set(value As String)
            txtName.Text = value
        End Set
    End Property

    Private Sub btnOK_Click(sender As Object, e As EventArgs)
        Try
            ' Names and values are matched by position, so each parameter name and its value must
            ' be added in the same order.
            Dim arrParam As New ArrayList
            Dim arrValue As New ArrayList
            arrParam.Add("MODE")
            arrValue.Add(CInt(action))
            arrParam.Add("CATEGORYID")
            arrValue.Add(categoryID)
            arrParam.Add("NAME")
            arrValue.Add(newCategoryName)
            objDB.storeProcedureNonQuery("EFORM_ADDUPDATECATEGORY", arrParam, arrValue)
            DialogResult = DialogResult.OK
        Catch ex As Exception
            ' The dialog stays open on failure, and when controlUseAt is neither Client nor Server
            ' nothing is logged.
            If controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
End Class
