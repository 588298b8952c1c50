' Handles the buttons in the EDIT cell of the field grid. It takes the focused row of whichever
' grid view has focus. It then either removes that row from dtChild after a Yes, or opens the
' dialog chosen by the row's GROUPENUM. Each dialog is filled from the row's columns, and its
' answers are written back to the same row only on OK, so cancelling leaves the row as it was.
' UpdateGridHeight runs after a delete or a finished edit so the grid is resized to its new
' contents.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Grid
Imports GalbeRio.ModMain

Partial Public Class dvEForms

    ''' <summary>
    ''' The EDIT cell's buttons: the glyph opens the field's dialog (by its GROUPENUM) in edit mode
    ''' and writes the answers back to the row; Delete removes the field after a Yes.
    ''' </summary>
    Private Sub showEditForm(sender As Object, e As ButtonPressedEventArgs)
        Try
            ' FocusedView can be a detail view, so the row comes from the view the button was
            ' pressed in. A handle with no data row gives Nothing and ends the call.
            Dim view As GridView = CType(GridControl2.FocusedView, GridView)
            Dim row As DataRow = view.GetDataRow(view.FocusedRowHandle)
            If row Is Nothing Then Exit Sub
            If e.Button.Kind = ButtonPredefines.Delete Then
                If XtraMessageBox.Show(Me, My.Resources.MSG26, strGalbeRioTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' Rows.Remove takes the row out of dtChild at once instead of marking it
                    ' deleted, so it no longer appears when the field menu is rebuilt from
                    ' dtChild.
                    dtChild.Rows.Remove(row)
                    UpdateGridHeight()
                End If
                Exit Sub
            End If
            ' The copy is handed to each dialog as dtForSameNameCheck and still contains the row
            ' being edited.
            Dim others As DataTable = dtChild.Copy()
            Dim tag As String = row("TYPE").ToString
            ' Val reads only the leading number, so "3" and "3x" both give 3, and an empty or
            ' non-numeric GROUPENUM gives 0. A value that matches no Case opens no dialog and only
            ' resizes the grid.
            Select Case CType(CInt(Val(row("GROUPENUM").ToString)), SelecterNavBarGroup)
                Case SelecterNavBarGroup.Index
                    Dim frm As New frmIndexProp(tag, 1, row("NAME").ToString)
                    frm.caption = row("NAME").ToString : frm.value = row("VALUE").ToString
                    ' MANDATORYFIELD is written back as a Boolean, whose ToString is "True" or
                    ' "False", so this test reads it back correctly. Any other text counts as not
                    ' mandatory.
                    frm.isMandatory = (row("MANDATORYFIELD").ToString = "True") : frm.Hint = row("HINT").ToString
                    frm.formName = row("FORMNAME").ToString : frm.dtForSameNameCheck = others
                    ' On anything but OK the method returns before any column is written and
                    ' before UpdateGridHeight.
                    If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
                    row("NAME") = frm.caption : row("VALUE") = frm.value : row("ITEMS") = frm.ControlProp
                    row("LINENUMBER") = frm.lineNumber : row("MANDATORYFIELD") = frm.isMandatory
                    row("HINT") = frm.Hint : row("SIZE") = frm.selectedSizeIndex
                Case SelecterNavBarGroup.DocumentProperty
                    Dim frm As New frmDocProp(tag, 1, row("NAME").ToString)
                    frm.caption = row("NAME").ToString : frm.value = row("VALUE").ToString
                    frm.lineNumber = CInt(Val(row("LINENUMBER").ToString))
                    frm.isMandatory = (row("MANDATORYFIELD").ToString = "True") : frm.Hint = row("HINT").ToString
                    frm.formName = row("FORMNAME").ToString : frm.dtForSameNameCheck = others
                    If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
                    row("NAME") = frm.caption : row("VALUE") = frm.value : row("ITEMS") = frm.ControlProp
                    row("LINENUMBER") = frm.lineNumber : row("MANDATORYFIELD") = frm.isMandatory
                    row("HINT") = frm.Hint : row("SIZE") = frm.selectedSizeIndex
                Case SelecterNavBarGroup.UserControl
                    Dim frm As New frmItems(tag, 1, row("FORMNAME").ToString)
                    frm.caption = row("NAME").ToString : frm.defaultValue = row("VALUE").ToString
                    frm.ControlProp = row("ITEMS").ToString
                    frm.isMandatory = (row("MANDATORYFIELD").ToString = "True") : frm.Hint = row("HINT").ToString
                    frm.formName = row("FORMNAME").ToString : frm.dtForSameNameCheck = others
                    If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
                    row("NAME") = frm.caption : row("VALUE") = frm.defaultValue : row("ITEMS") = frm.ControlProp
                    row("MANDATORYFIELD") = frm.isMandatory : row("HINT") = frm.Hint : row("SIZE") = frm.selectedSizeIndex
                Case SelecterNavBarGroup.Attachment
                    Dim frm As New frmAttachments(tag, 1, row("NAME").ToString)
                    frm.Hint = row("HINT").ToString : frm.Extensions = row("EXTENSIONS").ToString
                    frm.AppendToPDF = (row("APPENDTOPDF").ToString = "True") : frm.IsAttachment = (row("ISATTACHMENT").ToString = "True")
                    frm.AttachOpp = row("ATTACHMENTOPP").ToString : frm.AttachmentSize = row("ATTACHMENTSIZE").ToString
                    frm.isMandatory = (row("MANDATORYFIELD").ToString = "True")
                    ' The Attachment and Table dialogs get a fixed formName instead of the row's
                    ' FORMNAME.
                    frm.formName = "Attachment" : frm.dtForSameNameCheck = others
                    If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
                    row("NAME") = frm.caption : row("MANDATORYFIELD") = frm.isMandatory : row("HINT") = frm.Hint
                    row("EXTENSIONS") = frm.Extensions : row("APPENDTOPDF") = frm.AppendToPDF
                    row("ISATTACHMENT") = frm.IsAttachment : row("ATTACHMENTOPP") = frm.AttachOpp
                    row("ATTACHMENTSIZE") = frm.AttachmentSize
                Case SelecterNavBarGroup.Table
                    ' For a table field, VALUE holds a MyItem object rather than text, so it is
                    ' cast directly. Any other object type throws and is handled by the Catch
                    ' below.
                    Dim item As CustomEditor.MyItem = CType(row("VALUE"), CustomEditor.MyItem)
                    Dim frm As New frmTable(1, item)
                    frm.item = item : frm.caption = row("NAME").ToString
                    frm.isMandatory = (row("MANDATORYFIELD").ToString = "True") : frm.Hint = row("HINT").ToString
                    frm.formName = "Table" : frm.dtForSameNameCheck = others
                    If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
                    ' A new MyItem replaces the old one in VALUE. It takes the grid data and the
                    ' header flag from the dialog and is always marked Edittable.
                    Dim tableItem As New CustomEditor.MyItem
                    tableItem.dtGrid = frm.dtGridFinal
                    tableItem.Edittable = True
                    tableItem.showColHeader = frm.showHeader
                    row("NAME") = frm.caption : row("VALUE") = tableItem
                    row("MANDATORYFIELD") = frm.isMandatory : row("HINT") = frm.Hint
                Case SelecterNavBarGroup.DynamicIndex
                    ' Unlike the other dialogs, this constructor takes the mode first and the TYPE
                    ' tag second.
                    Dim frm As New frmDynamicFields(1, tag, row("NAME").ToString)
                    frm.isMandatory = (row("MANDATORYFIELD").ToString = "True") : frm.Hint = row("HINT").ToString
                    frm.formName = row("FORMNAME").ToString : frm.dtForSameNameCheck = others
                    If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
                    row("NAME") = frm.caption : row("MANDATORYFIELD") = frm.isMandatory : row("HINT") = frm.Hint
            End Select
            UpdateGridHeight()
        Catch ex As Exception
            Select Case ControlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
