' Drives the index-mapping grid of the watch-folder wizard, choosing for each row how its FORMAT
' cell can be edited and whether the row is valid. It also loads the property list that the
' mapped-index lookup offers. lkpProfile_EditValueChanged fills DSTMP and snapshots it into
' DSTMP_copy. It then adds the DV pseudo-properties and a blank row to DSTMP only. The cell-editor
' and validation handlers read data types from DSTMP_copy. The FORMAT cell of the Received
' property is greyed out and locked while email metadata is checked. Each handler logs any
' exception through WriteLogServer and shows it in a message box only when show_error is True.
Imports Server_Application.MainModule
Imports GalbeRio.ModMain
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors.Controls
Imports System.Drawing
Imports System.ComponentModel

Partial Class frmWatchFolderWizard
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Chooses the editor for each FORMAT cell from the data type of the row's property. DATE gives
    ''' a date-format lookup where the user can type a new format. NUMERIC gives a pick-only list
    ''' from DTNUMBERS. Any other type, an unknown property, an empty property, or the locked
    ''' Received row gets a read-only text box. Other columns keep their default editor.
    ''' </summary>
    Private Sub gvIndexMapped_CustomRowCellEdit(sender As Object, e As CustomRowCellEditEventArgs) Handles gvIndexMapped.CustomRowCellEdit
        Try
            Dim view As ColumnView = TryCast(sender, ColumnView)


            If e.Column Is view.Columns("FORMAT") Then

                'If this is Email Metadata - 'Propery Recieved' property mapping should be readonly, so, YES, NO, YYYY-MM-DD etc... list will not be show here.
                If (Not CHKEMAILMETADATA.Checked) Or (gvIndexMapped.GetRowCellValue(e.RowHandle, "MAPPEDINDEXNAME").ToString() <> My.Resources.Prop_Received) Then

                    Dim strIndexId As String
                    strIndexId = Convert.ToString(view.GetRowCellValue(e.RowHandle, "PROPERTYID"))
                    If strIndexId <> "" Then

                        ' DSTMP_copy was taken before the DV rows were added, so only database
                        ' properties are found here. For example, DV0001 gives no match and gets a
                        ' read-only editor. DV0004 gets no match either, so it is special-cased
                        ' below as a DATE.
                        Dim drfiltered() As DataRow = DSTMP_copy.Tables(0).Select("PROPERTYID='" & strIndexId & "'")
                        If drfiltered.Count > 0 Or strIndexId = "DV0004" Then

                            Dim v_datatype As String = "TEXT"
                            If drfiltered.Count > 0 Then
                                v_datatype = drfiltered(0).Item("DATATYPE").ToString
                            ElseIf strIndexId = "DV0004" Then 'Document Date
                                v_datatype = "DATE"
                            End If

                            If v_datatype.ToString.ToUpper(Cl_En) = "DATE" Then
                                ' A fresh item is assigned to the WithEvents field on every call.
                                ' The Handles clause of lkpIndexFormat_ProcessNewValue follows the
                                ' field to the new instance, so typed formats reach that handler.
                                lkpIndexFormat = New RepositoryItemGridLookUpEdit()

                                With lkpIndexFormat

                                    .View.OptionsView.ShowColumnHeaders = False
                                    .DataSource = DTDATES
                                    .NullText = " "
                                    .ReadOnly = False
                                    .ShowFooter = False
                                    .PopulateViewColumns()

                                    ' The first column supplies the displayed text and the second
                                    ' the stored value. The first column is then hidden, so the
                                    ' popup lists only the remaining columns.
                                    .DisplayMember = DTDATES.Columns(0).ColumnName
                                    .ValueMember = DTDATES.Columns(1).ColumnName
                                    .View.Columns(0).Visible = False
                                    ' A Standard text box lets the user type a format that is not
                                    ' in DTDATES. Typed text that has no match raises
                                    ' ProcessNewValue.
                                    .TextEditStyle = TextEditStyles.Standard
                                    .View.OptionsView.ShowIndicator = False
                                    .View.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.False
                                    .View.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.False
                                    .BestFitMode = BestFitMode.BestFitResizePopup
                                End With

                                e.RepositoryItem = lkpIndexFormat

                            ElseIf v_datatype.ToString.ToUpper(Cl_En) = "NUMERIC" Then
                                lkpIndexFormat_NUM = New RepositoryItemGridLookUpEdit()
                                With lkpIndexFormat_NUM

                                    .View.OptionsView.ShowColumnHeaders = False
                                    .DataSource = DTNUMBERS
                                    .NullText = " "
                                    .ReadOnly = False
                                    .ShowFooter = False
                                    ' HideTextEditor removes typing, so numeric formats can only
                                    ' be picked from DTNUMBERS and never reach a new-value
                                    ' handler.
                                    .TextEditStyle = TextEditStyles.HideTextEditor
                                    .PopulateViewColumns()

                                    .DisplayMember = DTNUMBERS.Columns(0).ColumnName
                                    .ValueMember = DTNUMBERS.Columns(1).ColumnName
                                    .View.Columns(0).Visible = False
                                    .AutoHeight = False
                                    .PopupFormMinSize = New System.Drawing.Size(200, 100)
                                    .PopupFormSize = New System.Drawing.Size(200, 100)
                                    .View.OptionsView.ShowIndicator = False
                                    .View.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.False
                                    .View.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.False
                                    .BestFitMode = BestFitMode.BestFitResizePopup
                                End With

                                e.RepositoryItem = lkpIndexFormat_NUM
                            Else
                                ' Text types found in the profile, such as TEXT, need no format,
                                ' so their cell is shown but cannot be edited.
                                reptxt_readonly = New RepositoryItemTextEdit()
                                reptxt_readonly.ReadOnly = True
                                e.RepositoryItem = reptxt_readonly
                            End If
                        Else
                            reptxt_readonly = New RepositoryItemTextEdit()
                            reptxt_readonly.ReadOnly = True
                            e.RepositoryItem = reptxt_readonly
                        End If

                    Else
                        reptxt_readonly = New RepositoryItemTextEdit()
                        reptxt_readonly.ReadOnly = True
                        e.RepositoryItem = reptxt_readonly
                    End If
                Else
                    reptxt_readonly = New RepositoryItemTextEdit()
                    reptxt_readonly.ReadOnly = True
                    e.RepositoryItem = reptxt_readonly
                End If

            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a date format typed into the FORMAT lookup. Clearing the text sets the cell to
    ''' Nothing. Any other text is appended to the lookup's data source and becomes the cell value.
    ''' For example, typing dd.MM.yyyy adds a row whose display and value columns both hold
    ''' dd.MM.yyyy. Because every date lookup binds to the same DTDATES table, the added format is
    ''' offered in later rows too.
    ''' </summary>
    Private Sub lkpIndexFormat_ProcessNewValue(sender As Object, e As ProcessNewValueEventArgs) Handles lkpIndexFormat.ProcessNewValue
        Try
            Dim lookUpEdit As GridLookUpEdit
            ' The open cell editor is the GridLookUpEdit built in CustomRowCellEdit, so its
            ' DataSource is the DTDATES table.
            lookUpEdit = gvIndexMapped.ActiveEditor
            If e.DisplayValue.ToString = String.Empty Then
                lookUpEdit.EditValue = Nothing
                e.Handled = True
            Else
                Dim T1 As DataTable = lookUpEdit.Properties.DataSource


                Dim NewRow As DataRow = T1.NewRow()
                NewRow("DATEFORMAT_1") = e.DisplayValue
                NewRow("DATEFORMAT") = e.DisplayValue
                ' A typed format has no sample date, so a single space fills that column.
                NewRow("DATE_SAMPLE") = " "
                T1.Rows.Add(NewRow)
                lookUpEdit.EditValue = e.DisplayValue
                lookUpEdit.ToolTip = e.DisplayValue
                ' Marking the event handled keeps the lookup from rejecting text that was not in
                ' its list before.
                e.Handled = True
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Paints the FORMAT text silver on the Received row while email metadata is checked. This
    ''' makes the row visibly locked, matching the read-only editor and the cancelled editing.
    ''' </summary>
    Private Sub gvIndexMapped_RowCellStyle(sender As Object, e As RowCellStyleEventArgs) Handles gvIndexMapped.RowCellStyle
        Try
            Dim view As ColumnView = TryCast(sender, ColumnView)

            If e.Column Is view.Columns("FORMAT") Then
                If (CHKEMAILMETADATA.Checked) And (gvIndexMapped.GetRowCellValue(e.RowHandle, "MAPPEDINDEXNAME").ToString() = My.Resources.Prop_Received) Then

                    e.Appearance.ForeColor = Color.Silver

                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Stops the FORMAT editor from opening on the Received row while email metadata is checked.
    ''' The check uses the focused row, since ShowingEditor carries no row handle.
    ''' </summary>
    Private Sub gvIndexMapped_ShowingEditor(sender As Object, e As CancelEventArgs) Handles gvIndexMapped.ShowingEditor
        Try
            Dim view As ColumnView = TryCast(sender, ColumnView)
            If gvIndexMapped.FocusedColumn Is view.Columns("FORMAT") Then
                If (CHKEMAILMETADATA.Checked) And (gvIndexMapped.GetFocusedRowCellValue("MAPPEDINDEXNAME").ToString() = My.Resources.Prop_Received) Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the data-type lookup of CustomRowCellEdit, so the two agree on which rows are DATE
    ''' or NUMERIC. Such a row fails validation until FORMAT holds text. Convert.ToString turns
    ''' Nothing or DBNull into an empty string, so a null FORMAT fails the same way as a blank one.
    ''' Every other row passes.
    ''' </summary>
    Private Sub gvIndexMapped_ValidateRow(sender As Object, e As ValidateRowEventArgs) Handles gvIndexMapped.ValidateRow
        Try

            Dim view As ColumnView = TryCast(sender, ColumnView)

            Dim strIndexId As String
            strIndexId = Convert.ToString(view.GetRowCellValue(e.RowHandle, "PROPERTYID"))
            If strIndexId <> "" Then

                Dim drfiltered() As DataRow = DSTMP_copy.Tables(0).Select("PROPERTYID='" & strIndexId & "'")
                If drfiltered.Count > 0 Or strIndexId = "DV0004" Then
                    Dim v_datatype As String = "TEXT"
                    If drfiltered.Count > 0 Then
                        v_datatype = drfiltered(0).Item("DATATYPE").ToString
                    ElseIf strIndexId = "DV0004" Then 'Document Date
                        v_datatype = "DATE"
                    End If

                    ' For a DATE row with no FORMAT, the grid keeps the row in error with the
                    ' message below until a format is chosen or typed.
                    If v_datatype.ToString.ToUpper(Cl_En) = "DATE" Then
                        If Convert.ToString(view.GetRowCellValue(e.RowHandle, "FORMAT")) = "" Then
                            e.ErrorText = "Select a date format."
                            e.Valid = False
                        Else
                            e.ErrorText = ""
                            e.Valid = True
                        End If
                    ElseIf v_datatype.ToString.ToUpper(Cl_En) = "NUMERIC" Then
                        If Convert.ToString(view.GetRowCellValue(e.RowHandle, "FORMAT")) = "" Then
                            e.ErrorText = "Select a format."
                            e.Valid = False
                        Else
                            e.ErrorText = ""
                            e.Valid = True
                        End If
                    Else
                        ' TEXT and any other type are accepted with no format.
                        e.ErrorText = ""
                        e.Valid = True
                    End If
                Else
                    e.ErrorText = ""
                    e.Valid = True
                End If

            Else
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the property list of the mapped-index lookup when the profile changes. The value
    ''' "-1" loads every property, and any other value loads only that profile's properties. Both
    ''' branches copy the result into DSTMP_copy before adding the DV pseudo-properties and a
    ''' leading blank row. Only the profile branch then clears grid mappings whose property is
    ''' missing from the new list.
    ''' </summary>
    Private Sub lkpProfile_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles lkpProfile.EditValueChanged
        Try
            ' The profile ID is built into the query with single quotes doubled, so an ID
            ' containing a quote stays inside the string literal.
            If lkpProfile.EditValue <> "-1" Then
                'Get the profile property mapping
                DSTMP = objDB.cmdDataset("SELECT PR.PROPERTYID, " _
                                        & "PR.PROPERTYNAME, " _
                                        & "PR.DATATYPE FROM PROPERTIES PR INNER JOIN " _
                                        & "PROFILEPROPERTIES PP ON PP.PROPERTYID =PR.PROPERTYID " _
                                        & "WHERE PP.PROFILEID='" & Replace(Convert.ToString(lkpProfile.EditValue), "'", "''") & "' ORDER BY PROPERTYNAME")
                ' The copy is taken here, before the DV rows are added. The other handlers
                ' therefore look up data types only for database properties.
                DSTMP_copy = DSTMP.Copy
                lkpIndexmapped.DataSource = DSTMP.Tables(0)
                lkpIndexmapped.PopulateColumns()
                With lkpIndexmapped
                    .DisplayMember = DSTMP.Tables(0).Columns("PROPERTYNAME").ToString
                    .ValueMember = DSTMP.Tables(0).Columns("PROPERTYID").ToString
                    .TextEditStyle = TextEditStyles.Standard
                    .ImmediatePopup = False
                    .AutoHeight = False
                    .CaseSensitiveSearch = False

                    ' The drop-down height is set from the count before the extra rows are added.
                    ' For example, 3 properties give 8 rows and 4 give 9. Five or more give 7.
                    If DSTMP.Tables(0).Rows.Count < 5 Then .DropDownRows = DSTMP.Tables(0).Rows.Count + 5 Else .DropDownRows = 7
                    .HotTrackItems = True
                    .NullText = " "
                    .ReadOnly = False
                    ' Index 1 follows the column order of the SELECT, which is the PROPERTYNAME
                    ' column.
                    .SortColumnIndex = 1
                    .ShowFooter = False
                    .ShowHeader = False
                End With

                ' These DV rows are added to DSTMP only, so they can be picked in the lookup but
                ' stay out of DSTMP_copy.
                Dim DRPRNOTE As DataRow
                DRPRNOTE = DSTMP.Tables(0).NewRow
                DRPRNOTE("PROPERTYID") = "DV0001"
                DRPRNOTE("PROPERTYNAME") = "File Description"
                DRPRNOTE("DATATYPE") = "TEXT"
                DSTMP.Tables(0).Rows.Add(DRPRNOTE)

                'Document notes added as property
                DRPRNOTE = DSTMP.Tables(0).NewRow
                DRPRNOTE("PROPERTYID") = "DV0003"
                DRPRNOTE("PROPERTYNAME") = "Document Notes"
                DRPRNOTE("DATATYPE") = "TEXT"
                DSTMP.Tables(0).Rows.Add(DRPRNOTE)

                'Version notes added as property
                DRPRNOTE = DSTMP.Tables(0).NewRow
                DRPRNOTE("PROPERTYID") = "DV0005"
                DRPRNOTE("PROPERTYNAME") = "Version Notes"
                DRPRNOTE("DATATYPE") = "TEXT"
                DSTMP.Tables(0).Rows.Add(DRPRNOTE)

                'Document Date
                DRPRNOTE = DSTMP.Tables(0).NewRow
                DRPRNOTE("PROPERTYID") = "DV0004"
                ' DV0004 is the only added row typed DATE. CustomRowCellEdit and ValidateRow treat
                ' it as a date by its ID because it is absent from DSTMP_copy.
                DRPRNOTE("PROPERTYNAME") = "Date type - used for filename/location"
                DRPRNOTE("DATATYPE") = "DATE"
                DSTMP.Tables(0).Rows.Add(DRPRNOTE)

                DRPRNOTE = DSTMP.Tables(0).NewRow
                DRPRNOTE("PROPERTYID") = "DV0002"
                DRPRNOTE("PROPERTYNAME") = "Section"
                DRPRNOTE("DATATYPE") = "TEXT"
                DSTMP.Tables(0).Rows.Add(DRPRNOTE)

                DRPRNOTE = DSTMP.Tables(0).NewRow
                DRPRNOTE("PROPERTYID") = ""
                DRPRNOTE("PROPERTYNAME") = ""
                DRPRNOTE("DATATYPE") = "TEXT"
                ' The blank row is inserted at index 0 rather than added, so the empty choice
                ' appears first. Picking it leaves a row unmapped.
                DSTMP.Tables(0).Rows.InsertAt(DRPRNOTE, 0)

                ' PROPERTYID and DATATYPE are hidden, so the drop-down shows only PROPERTYNAME.
                lkpIndexmapped.Columns("PROPERTYID").Visible = False
                lkpIndexmapped.Columns("DATATYPE").Visible = False

                ' Checks each grid row against the new list, which includes the DV rows and the
                ' blank row. A mapped property that the new profile lacks is cleared, and so is
                ' its FORMAT, so no stale date or numeric format is left on the row.
                For N = 0 To gvIndexMapped.RowCount - 1 'IndexMapped
                    If gvIndexMapped.GetRowCellValue(N, "PROPERTYID").ToString <> "" Then
                        Dim DRPRO As DataRow() = DSTMP.Tables(0).Select("PROPERTYID='" & gvIndexMapped.GetRowCellValue(N, "PROPERTYID").ToString & "'")
                        If DRPRO.Count = 0 Then
                            gvIndexMapped.SetRowCellValue(N, "PROPERTYID", "")
                            'under Email Metadata if 'Prop_Received' property is changed from other profile with formatted date, it should be converted to YYYY-MM-DD
                            If (rdgCapture_Type.SelectedIndex = 2 And CHKEMAILMETADATA.Checked And gvIndexMapped.GetRowCellValue(N, "MAPPEDINDEXNAME").ToString() = My.Resources.Prop_Received) Then
                                gvIndexMapped.SetRowCellValue(N, "FORMAT", "yyyy-MM-dd")
                            Else
                                gvIndexMapped.SetRowCellValue(N, "FORMAT", "")
                            End If
                        End If
                    End If
                Next
            Else
                ' Without a profile, every property in the table is offered. The reconciliation
                ' loop is not run in this branch, so existing grid mappings are kept as they are.
                DSTMP = objDB.cmdDataset("SELECT PROPERTYID, PROPERTYNAME,DATATYPE FROM PROPERTIES ORDER BY PROPERTYNAME")
                DSTMP_copy = DSTMP.Copy
                lkpIndexmapped.DataSource = DSTMP.Tables(0)
                lkpIndexmapped.PopulateColumns()
                With lkpIndexmapped
                    .DisplayMember = DSTMP.Tables(0).Columns("PROPERTYNAME").ToString
                    .ValueMember = DSTMP.Tables(0).Columns("PROPERTYID").ToString
                    .TextEditStyle = TextEditStyles.Standard
                    .ImmediatePopup = False
                    .AutoHeight = False
                    .CaseSensitiveSearch = False

                    If DSTMP.Tables(0).Rows.Count < 5 Then .DropDownRows = DSTMP.Tables(0).Rows.Count + 5 Else .DropDownRows = 7
                    .HotTrackItems = True
                    .NullText = " "
                    .ReadOnly = False
                    .SortColumnIndex = 1
                    .ShowFooter = False
                    .ShowHeader = False
                End With


                Dim DRPRNOTE As DataRow
                DRPRNOTE = DSTMP.Tables(0).NewRow
                DRPRNOTE("PROPERTYID") = "DV0001"
                DRPRNOTE("PROPERTYNAME") = "File Description"
                DRPRNOTE("DATATYPE") = "TEXT"
                DSTMP.Tables(0).Rows.Add(DRPRNOTE)


                'Document notes added as property
                DRPRNOTE = DSTMP.Tables(0).NewRow
                DRPRNOTE("PROPERTYID") = "DV0003"
                DRPRNOTE("PROPERTYNAME") = "Document Notes"
                DRPRNOTE("DATATYPE") = "TEXT"
                DSTMP.Tables(0).Rows.Add(DRPRNOTE)

                'Version notes added as property
                DRPRNOTE = DSTMP.Tables(0).NewRow
                DRPRNOTE("PROPERTYID") = "DV0005"
                DRPRNOTE("PROPERTYNAME") = "Version Notes"
                DRPRNOTE("DATATYPE") = "TEXT"
                DSTMP.Tables(0).Rows.Add(DRPRNOTE)

                'Document Date
                DRPRNOTE = DSTMP.Tables(0).NewRow
                DRPRNOTE("PROPERTYID") = "DV0004"
                DRPRNOTE("PROPERTYNAME") = "Date type - used for filename/location"
                DRPRNOTE("DATATYPE") = "DATE"
                DSTMP.Tables(0).Rows.Add(DRPRNOTE)

                DRPRNOTE = DSTMP.Tables(0).NewRow
                DRPRNOTE("PROPERTYID") = "DV0002"
                DRPRNOTE("PROPERTYNAME") = "Section"
                DRPRNOTE("DATATYPE") = "TEXT"
                DSTMP.Tables(0).Rows.Add(DRPRNOTE)

                ' Same leading blank row as in the profile branch, so the empty choice is also
                ' available when all properties are listed.
                DRPRNOTE = DSTMP.Tables(0).NewRow
                DRPRNOTE("PROPERTYID") = ""
                DRPRNOTE("PROPERTYNAME") = ""
                DRPRNOTE("DATATYPE") = "TEXT"
                DSTMP.Tables(0).Rows.InsertAt(DRPRNOTE, 0)

                lkpIndexmapped.Columns("PROPERTYID").Visible = False
                lkpIndexmapped.Columns("DATATYPE").Visible = False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The value-separator text box can only be edited while its check box is ticked.
    ''' </summary>
    Private Sub chkValSep_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkValSep.CheckedChanged
        Try
            If chkValSep.Checked = False Then
                txtValSep.Enabled = False
            Else
                txtValSep.Enabled = True
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

End Class
