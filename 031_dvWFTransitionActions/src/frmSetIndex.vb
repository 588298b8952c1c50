' Lets the user review a table of index properties and set a value for each one, picking the cell
' editor from each row's DATATYPE and writing the chosen values back into the caller's DataTable.
' The constructor binds that table to gvIndex. CustomRowCellEdit then supplies a lookup, a date
' button, a static list, an external combo or a user/group grid for the DTPROPERTYVALUE cell, and
' caches the lookup lists per PROPERTYID in form-level DataSets for the form's lifetime. Popup
' menu items write placeholder tokens such as "<<CURRENTDATE>> + N" or "<<Num_Incr N>>" into both
' PROPERTYVALUE and DTPROPERTYVALUE, and some also pass them through repLkpupEdit_ProcessNewValue
' so the lookup gains a matching row. On OK, flagged rows copy their trimmed DTPROPERTYVALUE into
' PROPERTYVALUE and the table's changes are accepted before the dialog closes.
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain

Public Class frmSetIndex
    ''' <summary>
    ''' Holds the same DataTable instance the caller passes in, so grid edits and the OK handler
    ''' change the caller's rows directly.
    ''' </summary>
    Dim dtIndex As New DataTable
    Private WithEvents repcmbedit_Ext As RepositoryItemComboBox
    ''' <summary>
    ''' Replaced by a new instance each time a TEXT or NUMERIC cell asks for its editor. Its
    ''' ProcessNewValue and ButtonClick handlers are attached with AddHandler to each new instance
    ''' rather than through a Handles clause.
    ''' </summary>
    Private WithEvents repLkpupEdit As RepositoryItemLookUpEdit
    Private WithEvents repLkpupEdit_Static As RepositoryItemLookUpEdit
    Private WithEvents repLkpupEdit_UG As RepositoryItemGridLookUpEdit
    ''' <summary>
    ''' One shared instance serves every DATE cell. Its ButtonClick is wired by Handles, and the
    ''' constructor adds its Delete button once.
    ''' </summary>
    Private WithEvents repDateedit As New RepositoryItemButtonEdit
    Dim repspnedit As New RepositoryItemSpinEdit
    ''' <summary>
    ''' Cache for STATIC lookups: one table per PROPERTYID, named by that ID, loaded on first use
    ''' and reused for the form's lifetime.
    ''' </summary>
    Dim dslkpstatic As New DataSet
    ''' <summary>
    ''' Replaced by each GETVALUES call for an EXTERNAL cell and emptied right after its rows are
    ''' copied into the combo.
    ''' </summary>
    Dim dslkpstatic_Ext As New DataSet
    ''' <summary>
    ''' Cache shared by TEXT/NUMERIC lookups and USERGROUP grids, keyed by PROPERTYID. Rows added by
    ''' repLkpupEdit_ProcessNewValue stay in it, so a typed value also appears for other rows with
    ''' the same property.
    ''' </summary>
    Dim dslkp As New DataSet
    Public Sub New(ByVal dtIndex As DataTable)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.dtIndex = dtIndex
        ' Binding the caller's table means the grid writes edits straight into it.
        gdIndex.DataSource = dtIndex
        ' Creates one grid column per table column. Every column named below must exist in
        ' dtIndex, otherwise the lookup by field name finds no column and the constructor fails.
        gvIndex.PopulateColumns()
        gvIndex.Columns("DYNAMIC_TAGS").Visible = False
        gvIndex.Columns("PROPERTYID").Visible = False
        gvIndex.Columns("PROPERTYNAME").Caption = My.Resources.capIndexes
        gvIndex.Columns("PROPERTYNAME").OptionsColumn.AllowEdit = False
        gvIndex.Columns("DATATYPE").Visible = False
        ' PROPERTYVALUE stays hidden and the user edits DTPROPERTYVALUE. The value is copied
        ' across on OK, while the menu items and Delete buttons write both columns at once.
        gvIndex.Columns("PROPERTYVALUE").Visible = False
        gvIndex.Columns("DTPROPERTYVALUE").Caption = My.Resources.capIndexVal
        ' FLG becomes the first column, narrow and without a caption. btnOk_Click only copies
        ' values for rows where it is true.
        gvIndex.Columns("FLG").VisibleIndex = 0
        gvIndex.Columns("FLG").Width = 30
        gvIndex.Columns("FLG").OptionsColumn.ShowCaption = False
        gvIndex.Columns("PROPERTYNAME").Width = 100
        ' Gives the value column whatever grid width remains after 100 for the name and 30 for
        ' FLG, with 20 left spare. For example, a 600-pixel grid gives 450. The width is taken
        ' once, at construction time.
        gvIndex.Columns("DTPROPERTYVALUE").Width = gdIndex.Width - 150
        ' This Delete button clears the cell through repDateedit_ButtonClick. Any other button on
        ' this editor opens the date menu.
        repDateedit.Buttons.Add(New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete, My.Resources.ClearValue))
    End Sub

    ''' <summary>
    ''' Copies each flagged row's trimmed display value into PROPERTYVALUE: FLG True with
    ''' DTPROPERTYVALUE " 42 " gives "42". Unflagged rows keep whatever PROPERTYVALUE already holds,
    ''' including values that the menu items or Delete buttons wrote there directly.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try


            For i As Int16 = 0 To dtIndex.Rows.Count - 1
                If Convert.ToBoolean(dtIndex.Rows(i)("FLG")) = True Then
                    dtIndex.Rows(i)("PROPERTYVALUE") = dtIndex.Rows(i)("DTPROPERTYVALUE").ToString.Trim
                End If
            Next
            ' Marks every row Unchanged, so the caller cannot find the edits through RowState or
            ' GetChanges and sees only the final values. If an exception occurs before this point,
            ' DialogResult is never set and the form stays open.
            dtIndex.AcceptChanges()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            ' Errors are logged only when _controlUseAt is Client or Server; any other value
            ' swallows them. Every handler below repeats this pattern.
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Closes with Cancel but leaves in place any edits the grid has already written into dtIndex,
    ''' since the table is shared with the caller and its changes are not accepted here.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Caps any edited cell at 255 characters, so a 300-character entry is cut to its first 255.
    ''' The SetRowCellValue call raises this event again, but the second pass sees exactly 255
    ''' characters and stops.
    ''' </summary>
    Private Sub gvIndex_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvIndex.CellValueChanged

        Try
            If e.Value.ToString <> "" Then
                If e.Value.ToString.Length > 255 Then

                    gvIndex.SetRowCellValue(e.RowHandle, e.Column, e.Value.ToString.Substring(0, 255))
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The grid asks for a cell editor here each time a cell needs one. Only DTPROPERTYVALUE is
    ''' customised, and its lookup tables are cached per PROPERTYID so repeated requests do not
    ''' re-query. Other columns, and DATATYPE values not listed, keep the default editor.
    ''' </summary>
    Private Sub gvIndex_CustomRowCellEdit(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvIndex.CustomRowCellEdit
        Try
            If e.Column.FieldName = "DTPROPERTYVALUE" Then
                ' DATATYPE is upper-cased with Cl_En, so "Text" and "TEXT" pick the same branch.
                Select Case gvIndex.GetRowCellValue(e.RowHandle, "DATATYPE").ToString.ToUpper(Cl_En)
                    Case "TEXT", "NUMERIC"
                        ' A fresh lookup editor is built on every call. Its DropDown button opens
                        ' the dynamic-value menu and its Delete button clears the cell.
                        repLkpupEdit = New RepositoryItemLookUpEdit
                        With repLkpupEdit
                            .Buttons.Add(New EditorButton(ButtonPredefines.DropDown, My.Resources.SetDynamicValue))
                            .Buttons.Add(New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete, My.Resources.ClearValue))
                        End With
                        Dim strQuery As String
                        ' The lookup table is loaded only once per PROPERTYID into dslkp.
                        ' cmdDataset is given the property ID as the table name, which the
                        ' Contains check and every access below rely on. Single quotes in the ID
                        ' are doubled before it is embedded in the query.
                        If Not dslkp.Tables.Contains(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString) Then
                            ' The value column is selected twice, first as P2 and then as P1, so
                            ' column 1 is P2 and column 2 is P1. The editor below stores P2 and
                            ' displays P1, which hold the same text for loaded rows.
                            strQuery = "SELECT PID, PROPERTYVALUE P2,PROPERTYVALUE P1 " & _
                                "FROM PROPERTYVALUE " & _
                                "WHERE PROPERTYID ='" + gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString.Replace("'", "''") + "' " & _
                                "ORDER BY PROPERTYVALUE"
                            objDB.cmdDataset(strQuery, dslkp, gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString)
                            Dim drow As DataRow = dslkp.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).NewRow
                            ' A blank row with PID 0 goes to the top so the list offers an empty
                            ' choice.
                            drow("PID") = 0
                            drow("P1") = ""
                            drow("P2") = ""
                            dslkp.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Rows.InsertAt(drow, 0)

                            ' When the row already holds a value, that value is appended with PID
                            ' -21 so the lookup can show it even if the PROPERTYVALUE table has no
                            ' matching entry. This happens only for the row that triggered the
                            ' first load of this property.
                            If gvIndex.GetRowCellValue(e.RowHandle, gvIndex.Columns("PROPERTYVALUE")) IsNot DBNull.Value AndAlso gvIndex.GetRowCellValue(e.RowHandle, gvIndex.Columns("PROPERTYVALUE")).ToString.Trim <> String.Empty Then
                                Dim dRow1 As DataRow = dslkp.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).NewRow
                                dRow1("PID") = -21
                                dRow1("P1") = gvIndex.GetRowCellValue(e.RowHandle, gvIndex.Columns("PROPERTYVALUE")).ToString.Trim
                                dRow1("P2") = gvIndex.GetRowCellValue(e.RowHandle, gvIndex.Columns("PROPERTYVALUE")).ToString.Trim
                                dslkp.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Rows.Add(dRow1)
                            End If
                        End If

                        With repLkpupEdit
                            .DataSource = dslkp.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString)
                            ' Columns are added as P2, P1, PID. PID and P2 are then hidden,
                            ' leaving only P1 visible in the popup.
                            .Columns.Add(New LookUpColumnInfo(dslkp.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Columns(1).ToString))
                            .Columns.Add((New LookUpColumnInfo(dslkp.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Columns(2).ToString)))
                            .Columns.Add(New LookUpColumnInfo(dslkp.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Columns(0).ToString))
                            .Columns.Item(dslkp.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Columns(0).ToString).Visible = False
                            .Columns.Item(dslkp.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Columns(1).ToString).Visible = False
                            .DisplayMember = dslkp.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Columns(2).ToString
                            .ValueMember = dslkp.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Columns(1).ToString
                            ' Standard text style lets the user type a value that is not in the
                            ' list, which raises ProcessNewValue.
                            .TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
                            .ImmediatePopup = False
                            .AutoHeight = False
                            .CaseSensitiveSearch = False
                            .SearchMode = DevExpress.XtraEditors.Controls.SearchMode.OnlyInPopup
                            .HotTrackItems = True
                            .NullText = ""
                            .ReadOnly = False
                            .ShowFooter = False
                            .ShowHeader = False
                            .SortColumnIndex = 3
                        End With
                        ' The handlers are attached to this new instance only; earlier instances
                        ' keep their own.
                        AddHandler repLkpupEdit.ProcessNewValue, AddressOf repLkpupEdit_ProcessNewValue
                        AddHandler repLkpupEdit.ButtonClick, AddressOf repLkpupEdit_ButtonClick
                        e.RepositoryItem = repLkpupEdit
                    Case "DATE"
                        ' DATE cells share repDateedit and are read-only, so a date value can come
                        ' only from its buttons and the date menu.
                        e.RepositoryItem = repDateedit
                        repDateedit.ReadOnly = True
                    Case "STATIC"
                        ' A fresh lookup is built on each call, but its rows come from
                        ' dslkpstatic, which is loaded once per PROPERTYID.
                        repLkpupEdit_Static = New RepositoryItemLookUpEdit
                        Dim strQuery As String
                        If Not dslkpstatic.Tables.Contains(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString) Then
                            ' Here P1 is column 1 and P2 is column 2, the reverse of the
                            ' TEXT/NUMERIC query. The editor stores P1 and displays P2, both
                            ' holding the same value.
                            strQuery = "SELECT PID, PROPERTYVALUE P1, PROPERTYVALUE P2 " & _
                                "FROM PROPERTYVALUE " & _
                                "WHERE PROPERTYID ='" + gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString.Replace("'", "''") + "' " & _
                                "ORDER BY PROPERTYVALUE"
                            objDB.cmdDataset(strQuery, dslkpstatic, gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString)
                            Dim dRow As DataRow = dslkpstatic.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).NewRow
                            ' The blank top row with PID -8 gives an empty choice. It also means a
                            ' loaded table is never empty, so the row-count check below passes for
                            ' every loaded property.
                            dRow("PID") = "-8"
                            dRow("P1") = ""
                            dRow("P2") = ""
                            dslkpstatic.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Rows.InsertAt(dRow, 0)
                        End If

                        If dslkpstatic.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Rows.Count > 0 Then
                            With repLkpupEdit_Static
                                .DataSource = dslkpstatic.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString)
                                .Columns.Add(New LookUpColumnInfo(dslkpstatic.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Columns(1).ToString))
                                .Columns.Add(New LookUpColumnInfo(dslkpstatic.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Columns(2).ToString))
                                .Columns.Add(New LookUpColumnInfo(dslkpstatic.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Columns(0).ToString))
                                .Columns(0).Caption = "PID"
                                .Columns.Item(dslkpstatic.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Columns(0).ToString).Visible = False
                                .Columns.Item(dslkpstatic.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Columns(1).ToString).Visible = False
                                .DisplayMember = dslkpstatic.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Columns(2).ToString
                                .ValueMember = dslkpstatic.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Columns(1).ToString
                                ' HideTextEditor blocks typing and no ProcessNewValue handler is
                                ' attached, so STATIC cells take values only from the list.
                                .TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
                                .ImmediatePopup = False
                                .AutoHeight = False
                                .CaseSensitiveSearch = False
                                ' The popup shows 5 rows when the table has fewer than 7 rows (the
                                ' blank row included) and 7 otherwise. A property with 6 stored
                                ' values has 7 rows and gets 7; one with 3 values gets 5.
                                If dslkpstatic.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Rows.Count < 7 Then
                                    .DropDownRows = 5
                                Else
                                    .DropDownRows = 7
                                End If
                                .HotTrackItems = True
                                .NullText = " "
                                .ReadOnly = False
                                .ShowFooter = False
                                .ShowHeader = False
                                .SortColumnIndex = 3
                            End With
                        End If
                        e.RepositoryItem = repLkpupEdit_Static
                    Case "EXTERNAL"
                        ' EXTERNAL cells get a new sorted combo on each call that does not allow
                        ' typing. It starts with an empty item, which sorts to the top.
                        repcmbedit_Ext = New RepositoryItemComboBox
                        repcmbedit_Ext.Items.Add("")
                        With repcmbedit_Ext
                            .HotTrackItems = True
                            .ImmediatePopup = True
                            .AutoComplete = True
                            .Sorted = True
                            .TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
                            .NullText = ""
                        End With
                        e.RepositoryItem = repcmbedit_Ext
                        ' Fetches the SQL text stored for this property. A result of "-1" is
                        ' treated as no query and leaves the combo with only the empty item.
                        ' Nothing here is cached, so both database calls run every time the grid
                        ' requests this cell's editor.
                        Dim strquery As String = objDB.cmdExecuteScalar("SELECT QUERY FROM EXTERNAL_PROPERTIES WHERE PROPERTYID='" + gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString.Replace("'", "''") + "'", False)
                        If strquery <> "-1" Then
                            Dim colnames As New ArrayList, colvals As New ArrayList
                            colnames.Add("QUERY")
                            colvals.Add(strquery)
                            ' GETVALUES runs the stored query and returns its rows under a table
                            ' named by the property ID. Only the first column of each row becomes
                            ' a combo item.
                            dslkpstatic_Ext = objDB.storeProcedureDataset("GETVALUES", colnames, colvals, gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString, Nothing, Nothing, Nothing)
                            If dslkpstatic_Ext.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Rows.Count > 0 Then
                                Dim drext As DataRow
                                For Each drext In dslkpstatic_Ext.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Rows
                                    repcmbedit_Ext.Items.Add(drext(0))
                                Next
                            End If
                            ' The result table is emptied once its values have been copied into
                            ' the combo items.
                            dslkpstatic_Ext.Tables(gvIndex.GetRowCellValue(e.RowHandle, "PROPERTYID").ToString).Clear()
                            colnames = Nothing
                            colvals = Nothing
                        End If
                    Case "USERGROUP"
                        repLkpupEdit_UG = New RepositoryItemGridLookUpEdit
                        ' Builds the user/group table into dslkp on first use for this property,
                        ' from the row's DYNAMIC_TAGS. The editor below binds to that cached
                        ' table.
                        getGridPropVal(gvIndex.GetRowCellValue(e.RowHandle, gvIndex.Columns("PROPERTYID")).ToString, gvIndex.GetRowCellValue(e.RowHandle, gvIndex.Columns("DYNAMIC_TAGS")).ToString)
                        With repLkpupEdit_UG
                            Dim col1 As New DevExpress.XtraGrid.Columns.GridColumn
                            col1.FieldName = "UIMG"
                            col1.Caption = "UIMG"
                            col1.VisibleIndex = 0

                            Dim col2 As New DevExpress.XtraGrid.Columns.GridColumn
                            col2.FieldName = "UID"
                            col2.Caption = "UID"
                            col2.VisibleIndex = 1

                            Dim col3 As New DevExpress.XtraGrid.Columns.GridColumn
                            col3.FieldName = "UNAME"
                            col3.Caption = "UNAME"
                            col3.VisibleIndex = 2

                            With .View
                                .Columns.Clear()
                                .Columns.Add(col2)
                                .Columns.Add(col3)
                                .Columns.Add(col1)
                                ' Ensure that the grid panel is not displayed.
                                .OptionsView.ShowGroupPanel = False
                            End With
                            ' The cell stores UID and shows UNAME. UID is hidden in the popup,
                            ' leaving the icon and the name.
                            .DisplayMember = "UNAME"
                            .ValueMember = "UID"
                            ' If getGridPropVal failed, no table exists for this property, so the
                            ' DataSource is Nothing and the popup has no rows.
                            .DataSource = dslkp.Tables(gvIndex.GetRowCellValue(e.RowHandle, gvIndex.Columns("PROPERTYID")).ToString)
                            .View.OptionsView.ShowColumnHeaders = False
                            .TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
                            .PopupFormMinSize = New Size(200, 100)
                            .PopupFormSize = New Size(200, 100)
                            .ShowFooter = False
                            .View.OptionsView.ShowIndicator = False
                            .View.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.False
                            .View.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.False
                            ' BestFitColumns runs before UIMG is set to 20 pixels, so the fixed
                            ' icon width replaces the fitted one.
                            .View.BestFitColumns()
                            .BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
                            .View.Columns("UIMG").Width = 20
                            .NullText = " "
                            .View.Columns("UID").Visible = False
                        End With
                        e.RepositoryItem = repLkpupEdit_UG
                    Case Else

                End Select
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Delete clears both value columns of the focused row. DropDown opens the dynamic-value menu
    ''' just below the pressed button.
    ''' </summary>
    Private Sub repLkpupEdit_ButtonClick(sender As Object, e As ButtonPressedEventArgs)
        Try
            If e.Button.Kind = ButtonPredefines.Delete Then
                gvIndex.SetFocusedRowCellValue("PROPERTYVALUE", "")
                gvIndex.SetFocusedRowCellValue("DTPROPERTYVALUE", "")
            ElseIf e.Button.Kind = ButtonPredefines.DropDown Then
                Dim editor As ButtonEdit = TryCast(sender, ButtonEdit)
                ' The button's client bounds are turned into screen coordinates, placing the
                ' menu's top-left corner at the button's bottom-left corner.
                Dim viewInfo As DevExpress.XtraEditors.ViewInfo.ButtonEditViewInfo = TryCast(editor.GetViewInfo(), DevExpress.XtraEditors.ViewInfo.ButtonEditViewInfo)
                Dim buttonInfo As DevExpress.XtraEditors.Drawing.EditorButtonObjectInfoArgs = CType(viewInfo.ButtonInfoByButton(e.Button), DevExpress.XtraEditors.Drawing.EditorButtonObjectInfoArgs)
                Dim btnLocation As Point = New Point(buttonInfo.Bounds.Left, buttonInfo.Bounds.Bottom)
                btnLocation = editor.PointToScreen(btnLocation)
                ' NUMERIC properties keep only the number increment and decrement choices. The
                ' text-increment and current-user items are disabled because
                ' repLkpupEdit_ProcessNewValue refuses both tokens for numbers.
                If CType(gvIndex.GetRowCellValue(gvIndex.FocusedRowHandle, "DATATYPE"), String).ToUpper(Cl_En) = "NUMERIC" Then
                    barIncText.Enabled = False
                    barUsername.Enabled = False
                Else
                    barIncText.Enabled = True
                    barUsername.Enabled = True
                End If
                DynamicMenuIncrement.ShowPopup(btnLocation)
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Turns a typed or menu-supplied value into a row of the active lookup's table so the lookup
    ''' can show it. It reads the editor from gvIndex.ActiveEditor, not from sender, so the menu
    ''' handlers can call it with their own sender while a lookup editor is active in the grid.
    ''' </summary>
    Private Sub repLkpupEdit_ProcessNewValue(sender As Object, e As ProcessNewValueEventArgs)
        Try
            Dim LKPedit As LookUpEdit = gvIndex.ActiveEditor, strPID As String
            Dim strLookUpPropertyID As String = CType(gvIndex.GetRowCellValue(gvIndex.FocusedRowHandle, "PROPERTYID"), String)
            ' An empty or whitespace-only entry clears the editor's value and is marked handled
            ' without adding a row.
            If e.DisplayValue = String.Empty Then
                LKPedit.EditValue = Nothing
                e.Handled = True
            Else
                If e.DisplayValue.ToString.Trim = String.Empty Then
                    LKPedit.EditValue = Nothing
                    e.Handled = True
                    Return
                End If

                ' For NUMERIC rows, the current-user token is refused and Num_Incr/Num_Decr tokens
                ' pass unchecked. Anything else must parse as a Decimal: "12.5" is added, "abc" is
                ' refused. A refusal returns with e.Handled still False and no row added.
                If gvIndex.GetRowCellValue(gvIndex.FocusedRowHandle, "DATATYPE").ToString.ToUpper(Cl_En) = "NUMERIC" Then
                    If e.DisplayValue.ToString.Contains("<<CURRENTUSER>>") Then
                        XtraMessageBox.Show(Me, My.Resources.M7, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return
                    ElseIf Not e.DisplayValue.ToString.StartsWith("<<Num_Incr") AndAlso Not e.DisplayValue.ToString.StartsWith("<<Num_Decr") Then
                        Dim itmp As Decimal
                        If Not Decimal.TryParse(e.DisplayValue.ToString, itmp) Then
                            XtraMessageBox.Show(Me, My.Resources.M6, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return
                        End If
                    End If
                Else
                    'For setting index value through scripting other than username
                    If e.DisplayValue.ToString.Length > 255 Then
                        ' Text over 255 characters keeps only its first 255.
                        e.DisplayValue = e.DisplayValue.ToString.Substring(0, 255)
                    End If
                End If
                With LKPedit.Properties
                    ' The data source is the cached dslkp table for this property, so a row added
                    ' here stays for every later editor built for the same PROPERTYID.
                    Dim dtLkp1 As DataTable = .DataSource
                    ' A new row gets PID "1" when the table is empty and "11111" otherwise. When
                    ' rows exist, a value that already matches a P1 entry is marked handled
                    ' without adding a duplicate. Single quotes in the value are doubled before
                    ' that comparison.
                    If dtLkp1.Rows.Count = 0 Then
                        strPID = "1"
                    Else
                        strPID = "11111"
                        Dim s = dtLkp1.AsEnumerable(). _
    Where(Function(n) n("P1") = Replace(CStr(e.DisplayValue), "'", "''")). _
    Select(Function(n) n)
                        Dim c As Int32 = s.Count
                        If c > 0 Then
                            e.Handled = True
                            Return
                        End If
                    End If
                    Dim drow As DataRow
                    drow = dtLkp1.NewRow
                    ' Columns 1 and 2 both receive the value, matching the TEXT/NUMERIC layout
                    ' where one column is stored and the other displayed. AcceptChanges then marks
                    ' the table Unchanged.
                    drow(1) = e.DisplayValue
                    drow(2) = e.DisplayValue
                    drow("PID") = strPID
                    dtLkp1.Rows.Add(drow)
                    dtLkp1.AcceptChanges()
                    e.Handled = True
                End With
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub frmSetIndex_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Sets the window icon from the shared newImage.
            Me.Icon = newImage
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds a table named after the property ID, holding an icon, ID and name for each user and
    ''' group returned for the dynamic tags, and caches it in dslkp. It does nothing if that table
    ''' already exists.
    ''' </summary>
    Private Sub getGridPropVal(ByVal ProertyID As String, ByVal strdyntag As String)
        Try
            If Not dslkp.Tables.Contains(ProertyID) Then
                Dim dt As New DataTable(ProertyID)
                dt.Columns.Add("UIMG", Type.GetType("System.Byte[]"))
                dt.Columns.Add("UID", Type.GetType("System.String"))
                dt.Columns.Add("UNAME", Type.GetType("System.String"))
                Dim ic As ImageConverter = New ImageConverter()
                Dim dtugdyn As DataTable
                ' The tags are passed, as a Unicode literal with single quotes doubled, to the
                ' IDX_USERGROUP_STRING table function, whose ID and NAME columns are read below.
                dtugdyn = objDB.cmdDataTable("SELECT * FROM DBO.IDX_USERGROUP_STRING(N'" + strdyntag.Replace("'", "''") + "')")

                For Each dr As DataRow In dtugdyn.Rows
                    ' IDs starting with UR get the user icon and those starting with GR get the
                    ' group icon. Any other ID is left out of the list.
                    If dr("ID").ToString().StartsWith("UR") Then
                        Dim drow As DataRow = dt.NewRow
                        drow("UIMG") = CType(ic.ConvertTo(My.Resources.user, GetType(Byte())), Byte())
                        drow("UID") = dr("ID").ToString.Trim
                        drow("UNAME") = dr("NAME").ToString.Trim
                        dt.Rows.Add(drow)
                    ElseIf dr("ID").ToString().StartsWith("GR") Then
                        Dim drow As DataRow = dt.NewRow
                        drow("UIMG") = CType(ic.ConvertTo(My.Resources.group, GetType(Byte())), Byte())
                        drow("UID") = dr("ID").ToString.Trim
                        drow("UNAME") = dr("NAME").ToString.Trim
                        dt.Rows.Add(drow)
                    End If
                Next
                ' A blank row with UID 999999 and the blank image is placed first as the empty
                ' choice. Sorting the default view by UNAME keeps its empty name at the top.
                Dim rowblank As DataRow = dt.NewRow
                rowblank("UIMG") = CType(ic.ConvertTo(My.Resources.blank, GetType(Byte())), Byte())
                rowblank("UID") = "999999"
                rowblank("UNAME") = ""
                dt.Rows.InsertAt(rowblank, 0)
                dt.DefaultView.Sort = "UNAME ASC"
                ' The table is added only once it is complete. On an exception nothing is cached,
                ' so the next editor request tries again.
                dslkp.Tables.Add(dt)
            End If
        Catch ex As Exception
            ' Unlike the other handlers, this one sends errors to WriteLog and shows a message box
            ' only when show_error is True.
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Delete clears both value columns; the other button opens the date menu below it.
    ''' </summary>
    Private Sub repDateedit_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles repDateedit.ButtonClick
        Try
            If e.Button.Kind = ButtonPredefines.Delete Then
                gvIndex.SetFocusedRowCellValue("PROPERTYVALUE", "")
                gvIndex.SetFocusedRowCellValue("DTPROPERTYVALUE", "")
            Else
                Dim editor As ButtonEdit = TryCast(sender, ButtonEdit)
                Dim viewInfo As DevExpress.XtraEditors.ViewInfo.ButtonEditViewInfo = TryCast(editor.GetViewInfo(), DevExpress.XtraEditors.ViewInfo.ButtonEditViewInfo)
                Dim buttonInfo As DevExpress.XtraEditors.Drawing.EditorButtonObjectInfoArgs = CType(viewInfo.ButtonInfoByButton(e.Button), DevExpress.XtraEditors.Drawing.EditorButtonObjectInfoArgs)
                Dim btnLocation As Point = New Point(buttonInfo.Bounds.Left, buttonInfo.Bounds.Bottom)
                btnLocation = editor.PointToScreen(btnLocation)
                ' Both day boxes are reset before the menu opens so an earlier number is not
                ' reused. The EditValueChanged events this raises meet the empty-value check and
                ' return at once.
                barAdddays.EditValue = ""
                barMinusDays.EditValue = ""
                DynamicMenu.ShowPopup(btnLocation)
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Puts the token &lt;&lt;CURRENTDATE&gt;&gt; into both columns unless the current value
    ''' already contains it, in which case an error is shown. An empty cell and any other value are
    ''' both replaced.
    ''' </summary>
    Private Sub barCurDate_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles barCurDate.ItemClick
        Try
            If gvIndex.ActiveEditor.EditValue.ToString.Trim = "" Then
                gvIndex.SetFocusedRowCellValue(gvIndex.Columns("PROPERTYVALUE"), "<<CURRENTDATE>>")
                gvIndex.SetFocusedRowCellValue(gvIndex.Columns("DTPROPERTYVALUE"), "<<CURRENTDATE>>")
            Else
                If gvIndex.ActiveEditor.EditValue.ToString.Contains("<<CURRENTDATE>>") Then
                    XtraMessageBox.Show(Me, My.Resources.M3, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                Else
                    gvIndex.SetFocusedRowCellValue(gvIndex.Columns("PROPERTYVALUE"), "<<CURRENTDATE>>")
                    gvIndex.SetFocusedRowCellValue(gvIndex.Columns("DTPROPERTYVALUE"), "<<CURRENTDATE>>")
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Turns a whole number of days into the token "&lt;&lt;CURRENTDATE&gt;&gt; + N", so typing 5
    ''' gives "&lt;&lt;CURRENTDATE&gt;&gt; + 5".
    ''' </summary>
    Private Sub barAdddays_EditValueChanged(sender As Object, e As EventArgs) Handles barAdddays.EditValueChanged
        Dim barit As DevExpress.XtraBars.BarEditItem
        Dim adddays As UInt64
        Try
            barit = CType(sender, DevExpress.XtraBars.BarEditItem)
            If barit.EditValue = "" Then
                Return
            End If
            ' A value that already starts with the date token, or contains a + or -, is refused.
            ' The offset therefore only replaces a value without these, such as an empty cell.
            If gvIndex.ActiveEditor.EditValue.ToString.StartsWith("<<CURRENTDATE>>") Then
                XtraMessageBox.Show(Me, My.Resources.M3, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf gvIndex.ActiveEditor.EditValue.ToString.Contains("+") Or gvIndex.ActiveEditor.EditValue.ToString.Contains("-") Then
                XtraMessageBox.Show(Me, My.Resources.M5, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            Else
                ' The entry must parse as an unsigned 32-bit number, so "-3", "2.5" and "abc" are
                ' refused. The typed text, not the parsed number, is appended to the token.
                If Not UInt32.TryParse(barit.EditValue, adddays) Then
                    XtraMessageBox.Show(Me, My.Resources.M2, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                Else
                    gvIndex.SetFocusedRowCellValue(gvIndex.Columns("PROPERTYVALUE"), "<<CURRENTDATE>> + " & barit.EditValue)
                    gvIndex.SetFocusedRowCellValue(gvIndex.Columns("DTPROPERTYVALUE"), "<<CURRENTDATE>> + " & barit.EditValue)
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of barAdddays_EditValueChanged that produces "&lt;&lt;CURRENTDATE&gt;&gt; - N", with
    ''' the same refusals. Entering 3 gives "&lt;&lt;CURRENTDATE&gt;&gt; - 3".
    ''' </summary>
    Private Sub barMinusDays_EditValueChanged(sender As Object, e As EventArgs) Handles barMinusDays.EditValueChanged
        Dim barit As DevExpress.XtraBars.BarEditItem
        Dim adddays As UInt64
        Try
            barit = CType(sender, DevExpress.XtraBars.BarEditItem)
            If barit.EditValue = "" Then
                Return
            End If
            If gvIndex.ActiveEditor.EditValue.ToString.StartsWith("<<CURRENTDATE>>") Then
                XtraMessageBox.Show(Me, My.Resources.M3, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf gvIndex.ActiveEditor.EditValue.ToString.Contains("-") Or gvIndex.ActiveEditor.EditValue.ToString.Contains("+") Then
                XtraMessageBox.Show(Me, My.Resources.M5, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            Else
                If Not UInt32.TryParse(barit.EditValue, adddays) Then
                    XtraMessageBox.Show(Me, My.Resources.M2, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                Else
                    gvIndex.SetFocusedRowCellValue(gvIndex.Columns("PROPERTYVALUE"), "<<CURRENTDATE>> - " & barit.EditValue)
                    gvIndex.SetFocusedRowCellValue(gvIndex.Columns("DTPROPERTYVALUE"), "<<CURRENTDATE>> - " & barit.EditValue)
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clears both value columns of the focused row from the date menu.
    ''' </summary>
    Private Sub barClear_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles barClear.ItemClick
        Try
            gvIndex.SetFocusedRowCellValue(gvIndex.Columns("PROPERTYVALUE"), "")
            gvIndex.SetFocusedRowCellValue(gvIndex.Columns("DTPROPERTYVALUE"), "")
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Does the same clearing from the number-increment menu.
    ''' </summary>
    Private Sub barClearInc_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles barClearInc.ItemClick
        Try
            gvIndex.SetFocusedRowCellValue(gvIndex.Columns("PROPERTYVALUE"), "")
            gvIndex.SetFocusedRowCellValue(gvIndex.Columns("DTPROPERTYVALUE"), "")
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Writes "&lt;&lt;Num_Incr N&gt;&gt;" from the typed step into both columns, so 2 gives
    ''' "&lt;&lt;Num_Incr 2&gt;&gt;". It then passes the token through repLkpupEdit_ProcessNewValue
    ''' so the lookup list gains a matching row. The step is not validated here, and ProcessNewValue
    ''' skips its Decimal check for this token.
    ''' </summary>
    Private Sub barIncNumner_EditValueChanged(sender As Object, e As EventArgs) Handles barIncNumner.EditValueChanged
        Try
            Dim barit As DevExpress.XtraBars.BarEditItem = CType(sender, DevExpress.XtraBars.BarEditItem)
            gvIndex.SetFocusedRowCellValue(gvIndex.Columns("PROPERTYVALUE"), "<<Num_Incr " & barit.EditValue & ">>")
            gvIndex.SetFocusedRowCellValue(gvIndex.Columns("DTPROPERTYVALUE"), "<<Num_Incr " & barit.EditValue & ">>")
            repLkpupEdit_ProcessNewValue(sender, New ProcessNewValueEventArgs("<<Num_Incr " & barit.EditValue & ">>"))
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Decrement counterpart of barIncNumner_EditValueChanged, producing "&lt;&lt;Num_Decr
    ''' N&gt;&gt;" the same way.
    ''' </summary>
    Private Sub barDecNumner_EditValueChanged(sender As Object, e As EventArgs) Handles barDecNumner.EditValueChanged
        Try
            Dim barit As DevExpress.XtraBars.BarEditItem = CType(sender, DevExpress.XtraBars.BarEditItem)
            gvIndex.SetFocusedRowCellValue(gvIndex.Columns("PROPERTYVALUE"), "<<Num_Decr " & barit.EditValue & ">>")
            gvIndex.SetFocusedRowCellValue(gvIndex.Columns("DTPROPERTYVALUE"), "<<Num_Decr " & barit.EditValue & ">>")
            repLkpupEdit_ProcessNewValue(sender, New ProcessNewValueEventArgs("<<Num_Decr " & barit.EditValue & ">>"))
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the item reapplies the token from the item's current EditValue, so the same step
    ''' can be set again without retyping it.
    ''' </summary>
    Private Sub barIncNumner_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles barIncNumner.ItemClick
        Try
            gvIndex.SetFocusedRowCellValue(gvIndex.Columns("PROPERTYVALUE"), "<<Num_Incr " & barIncNumner.EditValue & ">>")
            gvIndex.SetFocusedRowCellValue(gvIndex.Columns("DTPROPERTYVALUE"), "<<Num_Incr " & barIncNumner.EditValue & ">>")
            repLkpupEdit_ProcessNewValue(sender, New ProcessNewValueEventArgs("<<Num_Incr " & barIncNumner.EditValue & ">>"))
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies "&lt;&lt;Num_Decr N&gt;&gt;" from the item's current EditValue on click.
    ''' </summary>
    Private Sub barDecNumner_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles barDecNumner.ItemClick
        Try
            gvIndex.SetFocusedRowCellValue(gvIndex.Columns("PROPERTYVALUE"), "<<Num_Decr " & barDecNumner.EditValue & ">>")
            gvIndex.SetFocusedRowCellValue(gvIndex.Columns("DTPROPERTYVALUE"), "<<Num_Decr " & barDecNumner.EditValue & ">>")
            repLkpupEdit_ProcessNewValue(sender, New ProcessNewValueEventArgs("<<Num_Decr " & barDecNumner.EditValue & ">>"))
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes &lt;&lt;Alpha_Incr&gt;&gt; unless the value contains the current-user token. This
    ''' item is disabled for NUMERIC rows, whose Decimal check would refuse the token.
    ''' </summary>
    Private Sub barIncText_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles barIncText.ItemClick
        Try
            If gvIndex.ActiveEditor.EditValue.ToString.Contains("<<CURRENTUSER>>") Then
                XtraMessageBox.Show(Me, My.Resources.M7, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            Else
                gvIndex.SetFocusedRowCellValue(gvIndex.Columns("PROPERTYVALUE"), "<<Alpha_Incr>>")
                gvIndex.SetFocusedRowCellValue(gvIndex.Columns("DTPROPERTYVALUE"), "<<Alpha_Incr>>")
                repLkpupEdit_ProcessNewValue(sender, New ProcessNewValueEventArgs("<<Alpha_Incr>>"))
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' &lt;&lt;CURRENTUSER&gt;&gt; is set only into an empty cell. Any existing value, even another
    ''' token, is refused.
    ''' </summary>
    Private Sub barUsername_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles barUsername.ItemClick
        Try
            If gvIndex.ActiveEditor.EditValue.ToString.Length > 0 Then
                XtraMessageBox.Show(Me, My.Resources.M7, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            Else
                gvIndex.SetFocusedRowCellValue(gvIndex.Columns("PROPERTYVALUE"), "<<CURRENTUSER>>")
                gvIndex.SetFocusedRowCellValue(gvIndex.Columns("DTPROPERTYVALUE"), "<<CURRENTUSER>>")
                repLkpupEdit_ProcessNewValue(sender, New ProcessNewValueEventArgs("<<CURRENTUSER>>"))
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

End Class
