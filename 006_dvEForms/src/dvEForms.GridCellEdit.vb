' Each cell of the property grid GridView3 gets its in-place editor from the column and from that
' row's TYPE, LINENUMBER, ITEMS and PROPERTYID values. The master grid GridView2 gets a delete
' button that removes the focused row from dtMaster after the user confirms. Master rows with a
' non-empty NAME are shaded, and clicks on txtFooter switch between selecting and deselecting its
' text. Each editor event builds a new repository item and stores it in a shared field, so those
' fields only ever hold the item made for the most recent cell. Every handler logs errors to the
' client or server location chosen by ControlUseAt, and shows them only when show_error is set.
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports DevExpress.Tutorials
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Navigation
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.ButtonsPanelControl
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraRichEdit
Imports GalbeRio
Imports OpenVault.ServerRecordObjects
Imports System.ComponentModel

Partial Public Class dvEForms
    Inherits System.Windows.Forms.UserControl

    'CustomProps: Custom Properties RepositoryItems

    Private Sub GridView3_CustomRowCellEdit(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles GridView3.CustomRowCellEdit
        ' The grid raises this event for every cell it draws or edits. Nothing is cached, so
        ' editors are rebuilt and lookup queries rerun each time a cell is shown. Cells whose
        ' column or TYPE match no branch keep the grid's default editor.
        Try
            Dim View As GridView = sender
            'CustomProp 
            If e.Column.FieldName = "NAME" Then
                controMemoEdit = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
                controMemoEdit.Appearance.Options.UseBackColor = True
                controMemoEdit.Name = "controlMemoEdit"
                controMemoEdit.AutoHeight = True
                ' The NAME cell shows the row's own NAME text as NullText, so a label still
                ' appears if the cell value is null.
                controMemoEdit.NullText = View.GetRowCellValue(e.RowHandle, View.Columns("NAME")).ToString()
                ' IIf evaluates both branches before choosing. A blank LINENUMBER gives 1 line;
                ' otherwise the text is converted to an integer, so "3" gives three lines. Any
                ' non-numeric text ends in the Catch block.
                controMemoEdit.LinesCount = IIf(View.GetRowCellValue(e.RowHandle, View.Columns("LINENUMBER")).ToString() = "", 1, View.GetRowCellValue(e.RowHandle, View.Columns("LINENUMBER")).ToString)
                controMemoEdit.BorderStyle = BorderStyles.NoBorder
                controMemoEdit.ScrollBars = ScrollBars.None
                e.RepositoryItem = controMemoEdit
            ElseIf e.Column.FieldName = "VALUE" Then
                ' These memo TYPE names are compared case-sensitively, unlike INPUT, NUMBER,
                ' STATIC and DATE, which are upper-cased with Cl_En first. Or does not
                ' short-circuit, so all three reads run.
                If (View.GetRowCellValue(e.RowHandle, View.Columns("TYPE")).ToString() = "MEMONOTES") Or (View.GetRowCellValue(e.RowHandle, View.Columns("TYPE")).ToString() = "MEMODESC") Or (View.GetRowCellValue(e.RowHandle, View.Columns("TYPE")).ToString() = "MEMOTEXTBOX") Then
                    controMemoEdit = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
                    controMemoEdit.Appearance.Options.UseBackColor = True
                    controMemoEdit.Name = "controlMemoEdit"
                    controMemoEdit.AutoHeight = True
                    ' There is no blank check here, so LINENUMBER must hold a number. A blank
                    ' value fails the conversion, the Catch block runs, and the cell keeps its
                    ' default editor.
                    controMemoEdit.LinesCount = (View.GetRowCellValue(e.RowHandle, View.Columns("LINENUMBER")).ToString())
                    controMemoEdit.BorderStyle = BorderStyles.Flat
                    controMemoEdit.ScrollBars = ScrollBars.None
                    e.RepositoryItem = controMemoEdit
                ElseIf (View.GetRowCellValue(e.RowHandle, View.Columns("TYPE")).ToString() = "TEXTBOX") Or (View.GetRowCellValue(e.RowHandle, View.Columns("TYPE")).ToString().ToUpper(Cl_En) = "TEXT") Then
                    controlTextEdit = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
                    controlTextEdit.Appearance.Options.UseBackColor = True
                    controlTextEdit.Name = "controlTextEdit"
                    controlTextEdit.BorderStyle = BorderStyles.Flat
                    e.RepositoryItem = controlTextEdit
                ElseIf View.GetRowCellValue(e.RowHandle, View.Columns("TYPE")).ToString() = "READONLYLABEL" Then
                    ' READONLYLABEL rows get a flat, read-only text editor. SPACER rows later
                    ' reuse the same field with no border.
                    controlTextEditro = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
                    controlTextEditro.Appearance.Options.UseBackColor = True
                    controlTextEditro.Name = "controlTextEditro"
                    controlTextEditro.BorderStyle = BorderStyles.Flat
                    controlTextEditro.ReadOnly = True
                    e.RepositoryItem = controlTextEditro
                ElseIf (View.GetRowCellValue(e.RowHandle, View.Columns("TYPE")).ToString().ToUpper(Cl_En) = "INPUT") Or (View.GetRowCellValue(e.RowHandle, View.Columns("TYPE")).ToString().ToUpper(Cl_En) = "SECTION") Then
                    controlTextBox = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
                    controlTextBox.Appearance.Options.UseBackColor = True
                    controlTextBox.Name = "controlTextBox"
                    controlTextBox.BorderStyle = BorderStyles.Flat
                    e.RepositoryItem = controlTextBox
                ElseIf View.GetRowCellValue(e.RowHandle, View.Columns("TYPE")).ToString().ToUpper(Cl_En) = "NUMBER" Then
                    ' NUMBER rows get a spin editor with default settings, so no range or
                    ' increment is imposed here.
                    controlSpinner = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
                    controlSpinner.Appearance.Options.UseBackColor = True
                    controlSpinner.Name = "controlSpinner"
                    controlSpinner.BorderStyle = BorderStyles.Flat
                    e.RepositoryItem = controlSpinner
                ElseIf View.GetRowCellValue(e.RowHandle, View.Columns("TYPE")).ToString().ToUpper(Cl_En) = "STATIC" Then
                    controlLookup = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                    controlLookup.Appearance.Options.UseBackColor = True
                    controlLookup.Name = "controlLookup"
                    controlLookup.BorderStyle = BorderStyles.Flat
                    ' The dropdown lists the distinct PROPERTYVALUE entries stored for this row's
                    ' PROPERTYID. Single quotes are doubled before the ID is placed in the
                    ' literal, so A'1 becomes 'A''1'. One column is both the value and the display
                    ' text.
                    controlLookup.DataSource = objDB.cmdDataTable("SELECT DISTINCT(PROPERTYVALUE) FROM PROPERTYVALUE WHERE PROPERTYID = '" + View.GetRowCellValue(e.RowHandle, View.Columns("PROPERTYID")).ToString().Replace("'", "''") + "'")
                    controlLookup.ValueMember = "PROPERTYVALUE"
                    controlLookup.DisplayMember = "PROPERTYVALUE"
                    controlLookup.ShowHeader = False
                    e.RepositoryItem = controlLookup
                ElseIf View.GetRowCellValue(e.RowHandle, View.Columns("TYPE")).ToString().ToUpper(Cl_En) = "DATE" Then
                    controlDTPicker = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
                    controlDTPicker.Appearance.Options.UseBackColor = True
                    controlDTPicker.Name = "controlDTPicker"
                    controlDTPicker.BorderStyle = BorderStyles.Flat
                    ' HideTextEditor means a date can only be picked from the calendar dropdown,
                    ' not typed in.
                    controlDTPicker.TextEditStyle = TextEditStyles.HideTextEditor
                    e.RepositoryItem = controlDTPicker
                ElseIf View.GetRowCellValue(e.RowHandle, View.Columns("TYPE")).ToString() = "CHECKBOX" Then
                    controlTextComboCheck = New DevExpress.XtraEditors.Repository.RepositoryItemCheckedComboBoxEdit
                    controlTextComboCheck.Name = "controlTextCHECKBOX"
                    controlTextComboCheck.BorderStyle = BorderStyles.Flat
                    ' ITEMS is a comma list. Each part is trimmed before it is added, so "Red,
                    ' Green ,Blue" gives Red, Green and Blue. An empty ITEMS value gives a single
                    ' empty item.
                    arrCheckBOxItems = View.GetRowCellValue(e.RowHandle, View.Columns("ITEMS")).ToString().Split(",")
                    controlTextComboCheck.Items.Clear()
                    For i = 0 To arrCheckBOxItems.Count - 1
                        controlTextComboCheck.Items.Add(arrCheckBOxItems(i).ToString().Trim())
                    Next
                    e.RepositoryItem = controlTextComboCheck
                ElseIf View.GetRowCellValue(e.RowHandle, View.Columns("TYPE")).ToString() = "RADIOBUTTON" Then
                    controlTextRBN = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup
                    controlTextRBN.Appearance.Options.UseBackColor = True
                    controlTextRBN.Name = "controlTextRBN"
                    controlTextRBN.BorderStyle = BorderStyles.Default
                    arrRadioItems = View.GetRowCellValue(e.RowHandle, View.Columns("ITEMS")).ToString().Split(",")
                    controlTextRBN.Items.Clear()
                    For i = 0 To arrRadioItems.Count - 1
                        ' Each item's value keeps the untrimmed text, but its caption is trimmed.
                        ' So "A, B" gives values "A" and " B" with captions "A" and "B", and
                        ' stored values must keep that leading space to select the second item.
                        controlTextRBN.Items.Add(New RadioGroupItem(arrRadioItems(i).ToString(), arrRadioItems(i).ToString.Trim))
                    Next
                    e.RepositoryItem = controlTextRBN
                ElseIf View.GetRowCellValue(e.RowHandle, View.Columns("TYPE")).ToString() = "COMBOBOX" Then
                    controlTextCMB = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
                    controlTextCMB.Appearance.Options.UseBackColor = True
                    controlTextCMB.Name = "controlTextCMB"
                    controlTextCMB.BorderStyle = BorderStyles.Default
                    controlTextCMB.Items.Clear()
                    ' With HideTextEditor the user can only choose from the ITEMS list, not type
                    ' free text.
                    controlTextCMB.TextEditStyle = TextEditStyles.HideTextEditor
                    arrComboBOxItems = View.GetRowCellValue(e.RowHandle, View.Columns("ITEMS")).ToString().Split(",")
                    For i = 0 To arrComboBOxItems.Count - 1
                        controlTextCMB.Items.Add(arrComboBOxItems(i).ToString().Trim())
                    Next
                    ' This replaces the Default border set above, so the combo box ends up Flat
                    ' like the other editors.
                    controlTextCMB.BorderStyle = BorderStyles.Flat
                    e.RepositoryItem = controlTextCMB
                ElseIf View.GetRowCellValue(e.RowHandle, View.Columns("TYPE")).ToString() = "SPACER" Then
                    controlTextEditro = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
                    controlTextEditro.Appearance.Options.UseBackColor = True
                    controlTextEditro.Name = "controlTextEditro"
                    controlTextEditro.BorderStyle = BorderStyles.NoBorder
                    controlTextEditro.ReadOnly = True
                    e.RepositoryItem = controlTextEditro
                ElseIf View.GetRowCellValue(e.RowHandle, View.Columns("TYPE")).ToString() = "TABLE" Then
                    ' TABLE rows host a new CustomEditor.EditorContent control inside an
                    ' any-control repository item. myeditorContent1 refers only to the one made
                    ' for the latest cell.
                    rep = New CustomEditor.RepositoryItemAnyControl
                    myeditorContent1 = New CustomEditor.EditorContent
                    rep.Control = myeditorContent1
                    e.RepositoryItem = rep
                End If

            ElseIf e.Column.FieldName = "EDIT" Then
                ' The EDIT column shows two 10-pixel buttons, an edit glyph and a delete button,
                ' and typing is disabled. showEditForm gets clicks from both buttons and must tell
                ' them apart by the button.
                repEditButton = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
                repEditButton.TextEditStyle = TextEditStyles.DisableTextEditor
                repEditButton.Buttons.Clear()
                repEditButton.Buttons.Add(New EditorButton(ButtonPredefines.Glyph, My.Resources.EditField))
                repEditButton.Buttons.Add(New EditorButton(ButtonPredefines.Delete, My.Resources.DeleteField))
                repEditButton.Buttons(0).Width = 10
                repEditButton.Buttons(1).Width = 10
                ' The handler is attached to the freshly created item, so handlers do not pile up
                ' on one shared item across repeated events.
                AddHandler repEditButton.ButtonClick, AddressOf showEditForm
                ' SPACER rows cannot be edited, but their delete button stays enabled.
                If View.GetRowCellValue(e.RowHandle, View.Columns("TYPE")).ToString() = "SPACER" Then
                    repEditButton.Buttons(0).Enabled = False
                Else
                    repEditButton.Buttons(0).Enabled = True
                End If
                e.RepositoryItem = repEditButton
            ElseIf e.Column.FieldName = "MANDATORYFIELD" Then
                ' Mandatory flags use a check editor with user-defined images from imgProfProp.
                ' Image 0 marks the checked state, and a null value shows as unchecked.
                mandateField = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
                mandateField.NullStyle = StyleIndeterminate.Unchecked
                mandateField.Tag = "Mandatory Field"
                mandateField.Caption = "Robin"
                mandateField.Name = "chkmandateField"
                mandateField.Images = imgProfProp
                mandateField.CheckStyle = CheckStyles.UserDefined
                mandateField.ImageIndexChecked = 0
                e.RepositoryItem = mandateField
            End If


        Catch ex As Exception
            ' Any failure while building an editor is logged instead of being raised, and the cell
            ' falls back to its default editor. If ControlUseAt is neither value, nothing is
            ' logged.
            Select Case ControlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub


    Private Sub GridView3_RowCellStyle(sender As Object, e As RowCellStyleEventArgs) Handles GridView3.RowCellStyle
    End Sub

    Private Sub GridView2_CustomRowCellEdit(sender As Object, e As CustomRowCellEditEventArgs) Handles GridView2.CustomRowCellEdit
        Try
            Dim View As GridView = sender
            ' Only the DELETE column of the master grid gets a button, and its clicks go to
            ' deleteMasterRow.
            If e.Column.FieldName = "DELETE" Then
                repEditButton = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
                repEditButton.TextEditStyle = TextEditStyles.DisableTextEditor
                repEditButton.Buttons.Clear()
                repEditButton.Buttons.Add(New EditorButton(ButtonPredefines.Delete, My.Resources.DeleteField))
                AddHandler repEditButton.ButtonClick, AddressOf deleteMasterRow
                e.RepositoryItem = repEditButton
            End If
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
    Private Sub deleteMasterRow(sender As Object, e As ButtonPressedEventArgs)
        Try
            ' Only the Delete button acts, and only after the user answers Yes to MSG26.
            If e.Button.Kind = ButtonPredefines.Delete Then
                If XtraMessageBox.Show(Me, My.Resources.MSG26, strGalbeRioTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Dim View As GridView
                    View = GridControl2.MainView
                    ' The row to remove is found in dtMaster by the focused grid row's ID, not by
                    ' the button's row. If no row matches, dtR(0) throws and the Catch block logs
                    ' it.
                    Dim dtR = dtMaster.Select("ID='" & View.GetRowCellValue(View.FocusedRowHandle, "ID") & "'")
                    dtMaster.Rows.Remove(dtR(0))
                    If dtMaster.Rows.Count > 0 Then
                        ' i is set to the ID of the last remaining row, or to 0 when the table is
                        ' empty. With IDs 1, 2, 3, deleting 3 sets it to 2, and deleting 1 sets it
                        ' to 3.
                        i = dtMaster.Rows((dtMaster.Rows.Count - 1))("ID").ToString
                    Else
                        i = 0
                    End If

                End If
            End If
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
    ''' <summary>
    ''' TryCast yields Nothing if the sender is not a GridView. In that case the first call inside
    ''' Try throws, and the Catch block logs it.
    ''' </summary>
    Private Sub GridView2_RowStyle(sender As Object, e As RowStyleEventArgs) Handles GridView2.RowStyle
        Dim View As GridView = TryCast(sender, GridView)

        Try
            ' The Nothing check comes first because calling ToString on a missing NAME value would
            ' throw. Rows whose NAME is non-empty are painted light gray, and all others keep the
            ' default back color.
            If View.GetRowCellValue(e.RowHandle, "NAME") IsNot Nothing Then
                If View.GetRowCellValue(e.RowHandle, "NAME").ToString() <> "" Then
                    e.Appearance.BackColor = Color.LightGray
                End If
            End If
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

    Private Sub picLogo_Click(sender As Object, e As EventArgs) Handles picLogo.Click
    End Sub

    Private Sub txtFooter_Click(sender As Object, e As EventArgs) Handles txtFooter.Click
        ' blnSwitch flips on every click, so clicks alternate between selecting all footer text
        ' and clearing the selection.
        If blnSwitch = True Then
            txtFooter.DeselectAll()
            blnSwitch = False
        Else
            txtFooter.SelectAll()
            blnSwitch = True
        End If
    End Sub

End Class
