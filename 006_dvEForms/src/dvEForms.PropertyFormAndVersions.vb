' Builds an e-form designer's field list and handles its version, destination-folder and category
' controls. openPropertyForm turns a clicked palette item into a new field: it opens the settings
' dialog for the item's group, and on OK adds one row to dtChild under the section ID held in the
' shared counter i, which HEADER items advance by adding dtMaster rows. The version grid's context
' menu promotes a chosen version through a stored procedure, resets i from dtMaster, and raises
' ControlClosed. The destination-folder box is resolved segment by segment into known folder IDs
' and not-yet-existing names, stored in dynamicFolderpath. Every handler logs and optionally shows
' its exceptions rather than passing them on.
Imports System.IO
Imports System.Windows.Forms
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraTabbedMdi
Imports DevExpress.Utils
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.Office.Utils
Imports System.Drawing.Imaging
Imports DevExpress.XtraEditors
Imports CustomEditor
Imports DevExpress.XtraRichEdit.API
Imports DevExpress.XtraPrinting.Native
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet.Model
Imports DevExpress.XtraSpreadsheet.Commands.Internal
Imports DevExpress.XtraSpreadsheet.Import.OpenXml
Imports System.Text.RegularExpressions
Imports DevExpress.Office.Model
Imports DevExpress.XtraTreeList
Imports AppVariables
Imports GalbeRio.ModMain

Partial Public Class dvEForms
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Adds one field (or a section header) to the designer tables from the clicked palette item;
    ''' cancelling any dialog returns without adding a field row.
    ''' </summary>
    Public Sub openPropertyForm(navItem As NavBarItemLink)
        Try
            Dim row As DataRow
            ' A header starts a new section: i is bumped and a dtMaster row with that ID and the
            ' name HEADER is added.
            If navItem.Item.Tag = "HEADER" Then
                ' When dtChild has rows but none carries the current section ID i, the method
                ' returns and no header is added, so a new section needs at least one field in the
                ' previous one; with an empty dtChild the loop body never runs and the header is
                ' always added.
                For index As Integer = 0 To dtChild.Rows.Count - 1
                    If dtChild.Select("ID= '" & i & "'").Length = 0 Then
                        Exit Sub
                    End If
                Next
                i += 1
                row = dtMaster.NewRow()
                row("ID") = i
                row("NAME") = "HEADER"
                dtMaster.Rows.Add(row)
                row = dtChild.NewRow()
            Else
                ' Fields added before any header need a parent section, so an unnamed dtMaster row
                ' is created first; it stays even if the dialog below is cancelled.
                If dtMaster.Rows.Count = 0 Then
                    i += 1
                    row = dtMaster.NewRow()
                    row("ID") = i
                    row("NAME") = ""
                    dtMaster.Rows.Add(row)
                End If
                row = dtChild.NewRow()
                ' getGroupName maps the palette item's name to its group, and the group picks the
                ' dialog; a group matching none of the branches below reaches the add with only
                ' GROUPENUM set.
                Dim group As SelecterNavBarGroup = getGroupName(navItem.Item.Name)
                If group = SelecterNavBarGroup.Index Then
                    ' Each dialog receives a copy of dtChild as dtForSameNameCheck, so it can
                    ' compare the new caption against existing fields without touching the live
                    ' table.
                    Dim indexForm As New frmIndexProp(CStr(navItem.Item.Tag), 0, navItem.Caption)
                    indexForm.dtForSameNameCheck = dtChild.Copy()
                    indexForm.formName = navItem.Caption
                    If indexForm.ShowDialog() = DialogResult.OK Then
                        row("ID") = i
                        ' CHILDID is the row count before this row is added, so the first field
                        ' gets 0, the second 1 and so on; it follows position in dtChild, not the
                        ' section.
                        row("CHILDID") = dtChild.Rows.Count
                        row("NAME") = indexForm.caption
                        row("VALUE") = indexForm.value
                        row("FORMNAME") = navItem.Caption
                        ' TYPE keeps only the part of the item's tag before the first ♠; a tag
                        ' without ♠ is stored whole.
                        row("TYPE") = navItem.Item.Tag.ToString().Split("♠"c).First()
                        row("ITEMS") = indexForm.ControlProp
                        row("LINENUMBER") = indexForm.lineNumber
                        row("MANDATORYFIELD") = indexForm.isMandatory
                        row("HINT") = indexForm.Hint
                        row("EXTENSIONS") = indexForm.Extensions
                        row("APPENDTOPDF") = indexForm.AppendToPDF
                        row("ISATTACHMENT") = indexForm.IsAttachment
                        row("ATTACHMENTOPP") = indexForm.AttachOpp
                        row("ATTACHMENTSIZE") = indexForm.AttachmentSize
                        row("SIZE") = indexForm.selectedSizeIndex
                        ' The property name is looked up by the palette caption, with single
                        ' quotes doubled for the SQL literal; a result of "-1" is stored as an
                        ' empty PROPERTYID.
                        Dim propertyID As String = CStr(objDB.cmdExecuteScalar("SELECT PROPERTYID FROM PROPERTIES WHERE PROPERTYNAME = '" & navItem.Caption.Replace("'", "''") & "'", False))
                        If propertyID <> "-1" Then
                            row("PROPERTYID") = propertyID
                        Else
                            row("PROPERTYID") = ""
                        End If
                    Else
                        Exit Sub
                    End If
                ElseIf group = SelecterNavBarGroup.DocumentProperty Then
                    ' Document-property fields take the same columns as index fields, except that
                    ' PROPERTYID is always empty here.
                    Dim docForm As New frmDocProp(CStr(navItem.Item.Tag), 0, navItem.Caption)
                    docForm.dtForSameNameCheck = dtChild.Copy()
                    docForm.formName = navItem.Caption
                    If docForm.ShowDialog() = DialogResult.OK Then
                        row("ID") = i
                        row("CHILDID") = dtChild.Rows.Count
                        row("NAME") = docForm.caption
                        row("VALUE") = docForm.value
                        row("FORMNAME") = navItem.Caption
                        row("TYPE") = navItem.Item.Tag.ToString().Split("♠"c).First()
                        row("ITEMS") = docForm.ControlProp
                        row("LINENUMBER") = docForm.lineNumber
                        row("MANDATORYFIELD") = docForm.isMandatory
                        row("HINT") = docForm.Hint
                        row("EXTENSIONS") = docForm.Extensions
                        row("APPENDTOPDF") = docForm.AppendToPDF
                        row("ISATTACHMENT") = docForm.IsAttachment
                        row("ATTACHMENTOPP") = docForm.AttachOpp
                        row("ATTACHMENTSIZE") = docForm.AttachmentSize
                        row("PROPERTYID") = ""
                        row("SIZE") = docForm.selectedSizeIndex
                    Else
                        Exit Sub
                    End If
                ElseIf group = SelecterNavBarGroup.Attachment Then
                    ' Attachment fields have no value, items or line number; their size is fixed
                    ' at "2" instead of coming from the dialog.
                    Dim attachForm As New frmAttachments(CStr(navItem.Item.Tag), 0, navItem.Caption)
                    attachForm.formName = "Attachment"
                    attachForm.dtForSameNameCheck = dtChild.Copy()
                    If attachForm.ShowDialog() = DialogResult.OK Then
                        row("ID") = i
                        row("CHILDID") = dtChild.Rows.Count
                        row("NAME") = attachForm.caption
                        row("VALUE") = DBNull.Value
                        row("FORMNAME") = navItem.Caption
                        row("TYPE") = navItem.Item.Tag.ToString().Split("♠"c).First()
                        row("ITEMS") = DBNull.Value
                        row("LINENUMBER") = DBNull.Value
                        row("MANDATORYFIELD") = attachForm.isMandatory
                        row("HINT") = attachForm.Hint
                        row("EXTENSIONS") = attachForm.Extensions
                        row("APPENDTOPDF") = attachForm.AppendToPDF
                        row("ISATTACHMENT") = attachForm.IsAttachment
                        row("ATTACHMENTOPP") = attachForm.AttachOpp
                        row("ATTACHMENTSIZE") = attachForm.AttachmentSize
                        row("PROPERTYID") = ""
                        row("SIZE") = "2"
                    Else
                        Exit Sub
                    End If
                ElseIf group = SelecterNavBarGroup.Table Then
                    ' A table field stores its grid in VALUE as a MyItem object rather than text;
                    ' the object holds the dialog's final grid, is marked editable, and keeps the
                    ' dialog's column-header choice.
                    Dim tableForm As New frmTable(0)
                    tableForm.formName = "Table"
                    tableForm.dtForSameNameCheck = dtChild.Copy()
                    If tableForm.ShowDialog() = DialogResult.OK Then
                        row("ID") = i
                        row("CHILDID") = dtChild.Rows.Count
                        row("NAME") = tableForm.caption
                        Dim tableItem As New MyItem()
                        tableItem.dtGrid = tableForm.dtGridFinal
                        tableItem.Edittable = True
                        tableItem.showColHeader = tableForm.showHeader
                        row("VALUE") = tableItem
                        row("FORMNAME") = navItem.Caption
                        row("TYPE") = navItem.Item.Tag.ToString().Split("♠"c).First()
                        row("ITEMS") = DBNull.Value
                        row("LINENUMBER") = DBNull.Value
                        row("MANDATORYFIELD") = tableForm.isMandatory
                        row("HINT") = tableForm.Hint
                        row("EXTENSIONS") = DBNull.Value
                        row("APPENDTOPDF") = DBNull.Value
                        row("ISATTACHMENT") = DBNull.Value
                        row("ATTACHMENTOPP") = DBNull.Value
                        row("ATTACHMENTSIZE") = DBNull.Value
                        row("PROPERTYID") = ""
                        row("SIZE") = ""
                    Else
                        Exit Sub
                    End If
                ElseIf group = SelecterNavBarGroup.UserControl Then
                    ' A SPACER tag adds a placeholder field with no dialog, marked by ITEMS =
                    ' "SPACER" and empty caption, value and hint.
                    If navItem.Item.Tag = "SPACER" Then
                        row("ID") = i
                        row("CHILDID") = dtChild.Rows.Count
                        row("NAME") = ""
                        row("VALUE") = ""
                        row("FORMNAME") = navItem.Caption
                        row("TYPE") = navItem.Item.Tag.ToString().Split("♠"c).First()
                        row("ITEMS") = "SPACER"
                        row("LINENUMBER") = ""
                        row("MANDATORYFIELD") = False
                        row("HINT") = ""
                        row("EXTENSIONS") = DBNull.Value
                        row("APPENDTOPDF") = DBNull.Value
                        row("ISATTACHMENT") = DBNull.Value
                        row("ATTACHMENTOPP") = DBNull.Value
                        row("ATTACHMENTSIZE") = DBNull.Value
                        row("PROPERTYID") = ""
                        row("SIZE") = ""
                    Else
                        Dim itemsForm As New frmItems(CStr(navItem.Item.Tag), 0, navItem.Caption)
                        itemsForm.formName = navItem.Caption
                        itemsForm.dtForSameNameCheck = dtChild.Copy()
                        ' Only the items dialog is shown with the containing form as its owner.
                        If itemsForm.ShowDialog(Me.FindForm()) = DialogResult.OK Then
                            row("ID") = i
                            row("CHILDID") = dtChild.Rows.Count
                            row("NAME") = itemsForm.caption
                            row("VALUE") = itemsForm.defaultValue
                            row("FORMNAME") = navItem.Caption
                            row("TYPE") = navItem.Item.Tag.ToString().Split("♠"c).First()
                            row("ITEMS") = itemsForm.ControlProp
                            row("LINENUMBER") = DBNull.Value
                            row("MANDATORYFIELD") = itemsForm.isMandatory
                            row("HINT") = itemsForm.Hint
                            row("EXTENSIONS") = DBNull.Value
                            row("APPENDTOPDF") = DBNull.Value
                            row("ISATTACHMENT") = DBNull.Value
                            row("ATTACHMENTOPP") = DBNull.Value
                            row("ATTACHMENTSIZE") = DBNull.Value
                            row("PROPERTYID") = ""
                            row("SIZE") = itemsForm.selectedSizeIndex
                        Else
                            Exit Sub
                        End If
                    End If
                ElseIf group = SelecterNavBarGroup.DynamicIndex Then
                    ' Dynamic fields get their VALUE from a resource string chosen by the palette
                    ' item's name; a name not listed here leaves VALUE at the new row's default.
                    Dim dynamicForm As New frmDynamicFields(0, CStr(navItem.Item.Tag), "")
                    dynamicForm.formName = navItem.Caption
                    dynamicForm.dtForSameNameCheck = dtChild.Copy()
                    If dynamicForm.ShowDialog() = DialogResult.OK Then
                        row("ID") = i
                        row("CHILDID") = dtChild.Rows.Count
                        row("NAME") = dynamicForm.caption
                        Select Case navItem.Item.Name.ToString()
                            Case "nbiUserName"
                                row("VALUE") = My.Resources.Username
                            Case "NbiCurrentDate"
                                row("VALUE") = My.Resources.CurrentDate
                            Case "nbiCurrentVersion"
                                row("VALUE") = My.Resources.CurrentVersion
                        End Select
                        row("FORMNAME") = navItem.Caption
                        row("TYPE") = navItem.Item.Tag.ToString().Split("♠"c).First()
                        row("ITEMS") = DBNull.Value
                        row("LINENUMBER") = DBNull.Value
                        row("MANDATORYFIELD") = dynamicForm.isMandatory
                        row("HINT") = dynamicForm.Hint
                        row("EXTENSIONS") = DBNull.Value
                        row("APPENDTOPDF") = DBNull.Value
                        row("ISATTACHMENT") = DBNull.Value
                        row("ATTACHMENTOPP") = DBNull.Value
                        row("ATTACHMENTSIZE") = DBNull.Value
                        row("PROPERTYID") = ""
                        row("SIZE") = "0"
                    Else
                        Exit Sub
                    End If
                End If
                ' GROUPENUM is set after the branches so every field row records the group that
                ' built it; the row joins dtChild only at this point, after its dialog returned
                ' OK.
                row("GROUPENUM") = group
                dtChild.Rows.Add(row)
            End If
        Catch ex As Exception
            ' Errors are logged only for the Client and Server uses. show_error decides whether
            ' the full exception text is also shown.
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Makes a version current: frmVersion collects a version number and note, which are saved
    ''' through the EFORM_MAKEASCURRENTVERSION procedure.
    ''' </summary>
    Private Sub barMakeCurrentVersion_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles barMakeCurrentVersion.ItemClick
        Try
            Dim frm As New frmVersion(inputAccess.newVersion, previousVersionNo, "")
            If frm.ShowDialog() = DialogResult.OK Then
                ' The label shows the new number as soon as the dialog returns OK, before the
                ' procedure runs.
                lblVersion.Text = frm.versionNo
                Dim nameList As New ArrayList
                Dim valueList As New ArrayList
                Dim variantList As New ArrayList
                Dim newValueList As New ArrayList
                Dim typeList As New ArrayList
                Dim lengthList As New ArrayList
                ' The six lists are parallel: the same position in each describes one procedure
                ' parameter (name, value, variant flag, SQL type, length), so entries must be
                ' added in step.
                nameList.Add("FORMID")
                valueList.Add(FormID)
                variantList.Add(1)
                typeList.Add(SqlDbType.NVarChar)
                lengthList.Add(10)

                nameList.Add("VERSIONID")
                ' The version being promoted is the row focused in gvVersionNotes when the menu
                ' was used.
                valueList.Add(gvVersionNotes.GetRowCellValue(gvVersionNotes.FocusedRowHandle, "VERSIONID"))
                variantList.Add(1)
                typeList.Add(SqlDbType.Int)
                lengthList.Add(10)

                nameList.Add("VERSIONNO")
                valueList.Add(frm.versionNo)
                variantList.Add(1)
                typeList.Add(SqlDbType.NVarChar)
                lengthList.Add(256)

                nameList.Add("VERSIONNOTES")
                valueList.Add(frm.versionNote)
                variantList.Add(1)
                typeList.Add(SqlDbType.NVarChar)
                lengthList.Add(256)

                objDB.storeProcedureNonQuery("EFORM_MAKEASCURRENTVERSION", nameList, valueList, variantList, newValueList, typeList, lengthList)
                ' After promotion the section counter restarts from the dtMaster row count, so the
                ' next header ID follows the sections already held; e.g. three master rows put i
                ' at 3 and the next header gets 4.
                i = dtMaster.Rows.Count
                ' ControlClosed is raised only after a successful procedure call; an exception
                ' skips it.
                RaiseEvent ControlClosed()
            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the version menu from the keyboard's context-menu key.
    ''' </summary>
    Private Sub gvVersionNotes_KeyUp(sender As Object, e As KeyEventArgs) Handles gvVersionNotes.KeyUp
        Dim info As New GridHitInfo
        Dim grid As GridView = sender
        Try
            If e.KeyCode = Keys.Apps Then
                If gvVersionNotes.RowCount > 0 Then
                    ' No menu is offered for the row whose VERSIONID equals versionID; a null cell
                    ' would throw from ToString and end in the catch.
                    If grid.GetFocusedRowCellValue("VERSIONID").ToString() = versionID Then
                        Exit Sub
                    End If
                    ' The popup appears at the mouse pointer, not at the focused row.
                    popUpVersion.ShowPopup(Control.MousePosition)
                End If
            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the version menu on a right-click over a grid row.
    ''' </summary>
    Private Sub gvVersionNotes_MouseUp(sender As Object, e As MouseEventArgs) Handles gvVersionNotes.MouseUp
        Dim info As New GridHitInfo
        Dim grid As GridView = sender
        Try

            If gvVersionNotes.RowCount <= 0 Then
                Exit Sub
            End If
            ' The hit test comes from the click point, while the versionID check below reads the
            ' focused row, so both must pass for the menu to open.
            info = gvVersionNotes.CalcHitInfo(New Point(e.X, e.Y))
            If grid.GetFocusedRowCellValue("VERSIONID").ToString() = versionID Then
                Exit Sub
            End If
            If e.Button = MouseButtons.Right And info.HitTest = GridHitTest.Row Then
                popUpVersion.ShowPopup(Control.MousePosition)
            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' On leaving the destination box, checks the typed path and splits it into folders that
    ''' already exist and those still to be created, storing the result in dynamicFolderpath.
    ''' </summary>
    Private Sub btnDestFolder_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDestFolder.LostFocus
        Try
            Dim folderName As String
            Dim folderID As String = ""
            Dim existingPath As String = ""
            Dim newPath As String = ""
            If Not String.IsNullOrEmpty(btnDestFolder.Text.Trim()) Then
                ' Only the first segment is checked here, and it must be a top-level folder (one
                ' with no FOLDERHEADER); otherwise the box is cleared, refocused and a warning
                ' shown.
                Dim firstFolder As String = btnDestFolder.Text.Trim().ToString().Split("\"c).First().ToString()

                Dim result As Integer = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME='" & firstFolder.Replace("'", "''") & "'" & " AND FOLDERHEADER IS NULL", False)
                If result <= 0 Then
                    btnDestFolder.Text = ""
                    btnDestFolder.Select()
                    DevExpress.XtraEditors.XtraMessageBox.Show(Me, My.Resources.MSG22, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If

                ' A trailing backslash is added to a single-segment path; the empty piece it
                ' produces in the split is skipped by the whitespace check below.
                If Not btnDestFolder.Text.ToString().Contains("\") Then
                    btnDestFolder.Text = btnDestFolder.Text & "\"
                End If
                Dim folders As String() = btnDestFolder.Text.Trim().Split("\"c).ToArray()
                Dim nameList As New ArrayList
                Dim valueList As New ArrayList
                Dim variantList As New ArrayList
                Dim newValueList As New ArrayList
                Dim typeList As New ArrayList
                Dim lengthList As New ArrayList
                ' Each segment is looked up under the ID of the one before it; found IDs join
                ' existingPath and missing names join newPath. E.g. "Root\A\B" with Root = 5, A =
                ' 9 and B not found gives existingPath "5\9", newPath "B" and dynamicFolderpath
                ' "5\9♠B".
                For index As Integer = 0 To folders.Count() - 1
                    If Not String.IsNullOrWhiteSpace(folders(index).ToString()) Then
                        folderName = folders(index)
                        ' Fresh lists per segment mean each FOLDEREXISTS call receives only this
                        ' segment's two parameters.
                        nameList = New ArrayList
                        valueList = New ArrayList
                        variantList = New ArrayList
                        newValueList = New ArrayList
                        typeList = New ArrayList
                        lengthList = New ArrayList
                        nameList.Add("FOLDERNAME")
                        valueList.Add(folderName)
                        variantList.Add(1)
                        typeList.Add(SqlDbType.NVarChar)
                        lengthList.Add(255)
                        ' The first segment is looked up with a null FOLDERHEADER, matching the
                        ' top-level check above; if that lookup returns nothing the loop stops and
                        ' both paths stay as they are.
                        If index = 0 Then
                            nameList.Add("FOLDERHEADER")
                            valueList.Add(DBNull.Value)
                            variantList.Add(1)
                            typeList.Add(SqlDbType.Char)
                            lengthList.Add(10)
                            folderID = objDB.storeProcedureScalar("DBO.[FOLDEREXISTS]", nameList, valueList, variantList, newValueList, typeList, lengthList).ToString()
                            If String.IsNullOrEmpty(folderID) Then
                                Exit For
                            End If
                            existingPath = folderID
                        Else
                            ' Later segments pass the previous result as FOLDERHEADER; once a
                            ' segment is not found, folderID is empty, so the next lookup is made
                            ' with an empty header.
                            nameList.Add("FOLDERHEADER")
                            valueList.Add(folderID)
                            variantList.Add(1)
                            typeList.Add(SqlDbType.Char)
                            lengthList.Add(10)
                            folderID = objDB.storeProcedureScalar("DBO.[FOLDEREXISTS]", nameList, valueList, variantList, newValueList, typeList, lengthList).ToString()
                            If String.IsNullOrEmpty(folderID) Then
                                If newPath = "" Then
                                    newPath = folderName
                                Else
                                    newPath = newPath & "\" & folderName
                                End If
                            Else
                                existingPath = existingPath & "\" & folderID
                            End If
                        End If
                        nameList.Clear()
                        valueList.Clear()
                        variantList.Clear()
                        newValueList.Clear()
                        typeList.Clear()
                        lengthList.Clear()
                    End If
                Next
            End If
            ' existingPath and newPath are joined with ♠; an empty box yields just "♠".
            dynamicFolderpath = existingPath & "♠" & newPath
            ' The caret is moved to the end of the text, which may now carry an added backslash.
            btnDestFolder.SelectionLength = 0
            btnDestFolder.SelectionStart = btnDestFolder.Text.Length

        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''--ENH0040204: open folder  path for SEP operations

    Private Sub drpFolderName_Click(sender As Object, e As EventArgs) Handles drpFolderName.Click
        Try
            ' The clicked button's tag is kept in filefolderName, and only the tag "FOLDER" makes
            ' the folder separator item visible.
            filefolderName = CType(sender, DropDownButton).Tag
            If filefolderName = "FOLDER" Then
                barFolderSep.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
            Else
                barFolderSep.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''--
    Private Sub btnEditCategory_Click(sender As Object, e As EventArgs) Handles btnEditCategory.Click
        Try
            ' Editing needs a chosen category; with an empty lookup text a warning is shown and no
            ' dialog opens.
            If lkpCategory.Text = "" Then
                XtraMessageBox.Show(Me, My.Resources.MSG14, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Dim frm As frmCategory
            ' The dialog opens in edit mode with the lookup's EditValue as the category key and
            ' the current text as the starting name.
            frm = New frmCategory(CategoryAction.edit, _ConString, lkpCategory.EditValue)
            frm.newCategoryName = lkpCategory.Text
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' fillCategory reloads the list before the new name is put into the lookup, so the
                ' renamed entry is present when the text is set.
                fillCategory()
                lkpCategory.Text = frm.newCategoryName
            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Private Sub btnAddCategory_Click(sender As Object, e As EventArgs) Handles btnAddCategory.Click
        Try
            Dim frm As frmCategory
            ' Add mode passes -1 where edit mode passes the selected category's value.
            frm = New frmCategory(CategoryAction.add, _ConString, -1)
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' As with editing, the list is refilled before the new category's name is written
                ' into lkpCategory.
                fillCategory()
                lkpCategory.Text = frm.newCategoryName
            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
