' Chooses the in-place editor for each PROPERTYVALUE cell of the gvProfile grid when editing
' starts. The choice depends on the row's DATATYPE, PROPERTYFLAG, LOCKED, MASKTYPE and UNIQUEVAL
' values, on the ISADMIN and blnShowDynProp flags, and on whether dtExt_prop holds any
' lead-property definitions. Lookup lists come from database queries and are cached as DataTables
' named by property id in the shared datasets dslkp, dslkpstatic and dslkpstatic_Ext, so a later
' edit of the same property reuses the table instead of querying again. The repository-item fields
' are shared by all cells, so each path reconfigures the item it hands out. Any exception is
' logged through WriteLog and shown in a message box only when show_error is True.
Imports System.Data.SqlClient
Imports DevExpress.Utils
Imports MelraNex_ApplicationBlocks
Imports GalbeRio
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Controls
Imports System.Text.RegularExpressions
#Region " NameSpaces "

#End Region

Partial Public Class ProfileProperty
    Inherits UserControl

#Region "User Defined Function"

#Region "Property Form "

    ''' <summary>
    ''' Raised by the grid when a cell is about to get its editor. Whatever is assigned to
    ''' e.RepositoryItem becomes the editor for that one cell, and leaving it unassigned keeps the
    ''' column's default editor. The two top-level branches differ in whether dtExt_prop has rows.
    ''' With none, every property gets plain editors or lists of stored values. With some,
    ''' properties named in a definition's PROPERTYIDS get lists from that definition's QUERY, and
    ''' the rest fall back to rules close to the first branch.
    ''' </summary>
    Private Sub gvProfile_CustomRowCellEditforediting(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvProfile.CustomRowCellEditForEditing
        Try
            ' The handler is wired to gvProfile, so sender is that GridView. Row values below are
            ' read through gv at e.RowHandle, the row whose cell is being edited.
            Dim gv As GridView = CType(sender, GridView)
            ' An empty dtExt_prop means no lead-property definitions are loaded, so no dtExt_prop
            ' QUERY is run in this branch. The Else branch near the end handles the case where
            ' definitions exist.
            If dtExt_prop.Rows.Count = 0 Then

                ' Only the PROPERTYVALUE column is customised; other columns keep their default
                ' editors. The reference comparison works because gv.Columns returns the same
                ' GridColumn object the event passes in e.Column.
                If e.Column Is (gv.Columns("PROPERTYVALUE")) Then
                    ' Rows whose PROPERTYFLAG is "3" are treated apart only while blnShowDynProp
                    ' is set; they get plain text, date or numeric editors here. All other rows go
                    ' to the Else branch, which builds lookup lists. The flag is compared as text,
                    ' so a numeric 3 in the cell still matches after ToString.
                    If blnShowDynProp And (gv.GetRowCellValue(e.RowHandle, "PROPERTYFLAG").ToString() = "3") Then
                        ' A locked row restricts non-admin users. Admins on a locked row get the
                        ' same editable editors as everyone on an unlocked row, chosen by
                        ' DATATYPE.
                        If gv.GetRowCellValue(e.RowHandle, "LOCKED") = True Then
                            If ISADMIN = False Then
                                ' Non-admins on a locked row get a read-only text box for every
                                ' DATATYPE except USERGROUP. That type is left to the USERGROUP
                                ' block after this If, so the cell still gets its user and group
                                ' list, which is made read-only there.
                                If Not gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "USERGROUP" Then
                                    ' repDynProp_Text is one shared item, so ReadOnly must be set
                                    ' on every path that hands it out. Otherwise a cell would
                                    ' inherit the read-only state left by the previous cell that
                                    ' used it. Each assignment of this item in the handler sets
                                    ' ReadOnly just before it.
                                    repDynProp_Text.ReadOnly = True
                                    e.RepositoryItem = repDynProp_Text
                                End If
                            Else
                                ' DATATYPE is upper-cased with Cl_En before comparison, so "Text",
                                ' "text" and "TEXT" all select the editable text box. The TEXT,
                                ' DATE and NUMERIC tests are separate Ifs, but a row has one
                                ' DATATYPE, so at most one of them assigns an editor.
                                If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "TEXT" Then
                                    repDynProp_Text.ReadOnly = False
                                    e.RepositoryItem = repDynProp_Text
                                End If
                                If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "DATE" Then
                                    ' The date editor is assigned before its settings are applied.
                                    ' This works because the settings go on the same shared object
                                    ' that was just assigned, so their order relative to the
                                    ' assignment makes no difference within the handler.
                                    e.RepositoryItem = repDateedit
                                    ' "d" is the .NET short date pattern. It is used for the mask,
                                    ' the edit format and the display format alike, so a date is
                                    ' typed and shown in the current culture's short form, for
                                    ' example month/day/year under en-US. The settings are
                                    ' reapplied on every edit because repDateedit is shared.
                                    repDateedit.EditMask = "d"
                                    repDateedit.EditFormat.FormatType = FormatType.DateTime
                                    repDateedit.EditFormat.FormatString = "d"
                                    repDateedit.DisplayFormat.FormatType = FormatType.DateTime
                                    repDateedit.DisplayFormat.FormatString = "d"
                                    repDateedit.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.True
                                End If

                                ' NUMERIC rows get the spin editor with a regular-expression mask
                                ' unless MASKTYPE is NUMERIC_MASK. In that case nothing is
                                ' assigned and the column's default editor stays. MASKTYPE is
                                ' upper-cased with the invariant culture, so case in the stored
                                ' value does not matter.
                                If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "NUMERIC" Then
                                    If Not gv.GetRowCellValue(e.RowHandle, "MASKTYPE").ToString().ToUpperInvariant() = "NUMERIC_MASK" Then
                                        ' The mask allows an optional sign, digits, at most one
                                        ' decimal point and more digits. "-12.5", "+3", ".5" and
                                        ' "12." fit, while "1.2.3" or "12a" cannot be typed. Every
                                        ' part is optional, so an empty entry also fits, and
                                        ' AllowNullInput lets the user clear the value.
                                        repspnedit.Mask.EditMask = "[+-]?\d*[\.]?\d*"
                                        repspnedit.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
                                        repspnedit.Mask.UseMaskAsDisplayFormat = True
                                        repspnedit.AllowNullInput = DefaultBoolean.True
                                        e.RepositoryItem = repspnedit
                                    End If
                                End If

                            End If
                        Else
                            ' Unlocked flag-"3" rows: TEXT gets the editable text box, and DATE
                            ' and NUMERIC get the same editors that an admin gets on a locked row.
                            If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "TEXT" Then
                                repDynProp_Text.ReadOnly = False
                                e.RepositoryItem = repDynProp_Text
                            End If
                            If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "DATE" Then
                                e.RepositoryItem = repDateedit
                                repDateedit.EditMask = "d"
                                repDateedit.EditFormat.FormatType = FormatType.DateTime
                                repDateedit.EditFormat.FormatString = "d"
                                repDateedit.DisplayFormat.FormatType = FormatType.DateTime
                                repDateedit.DisplayFormat.FormatString = "d"
                                repDateedit.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.True
                            End If

                            If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "NUMERIC" Then
                                If Not gv.GetRowCellValue(e.RowHandle, "MASKTYPE").ToString().ToUpperInvariant() = "NUMERIC_MASK" Then
                                    repspnedit.Mask.EditMask = "[+-]?\d*[\.]?\d*"
                                    repspnedit.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
                                    repspnedit.Mask.UseMaskAsDisplayFormat = True
                                    repspnedit.AllowNullInput = DefaultBoolean.True
                                    e.RepositoryItem = repspnedit
                                End If
                            End If

                        End If
                    Else
                        ' This branch covers rows outside the flag-"3" case with blnShowDynProp
                        ' set. PID, the row's PROPERTYID as text, names the cached table in each
                        ' lookup dataset, so two rows with the same property id share one list and
                        ' see each other's additions.
                        Dim PID As String = CStr(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYID")))

                        ' STATIC lists come from dslkpstatic, which Filldslkpstatic fills the
                        ' first time a property id is edited. The code then reads
                        ' dslkpstatic.Tables(PID), so it relies on that call adding a table under
                        ' this name. Later edits of the same id skip the fill and reuse the table.
                        If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "STATIC" Then
                            If dslkpstatic.Tables.Contains(PID) = False Then
                                Filldslkpstatic(PID)
                            End If

                            ' A fresh lookup item is built and bound only when the cached table
                            ' has at least one row. The assignment to the cell further down
                            ' happens either way.
                            If dslkpstatic.Tables(PID).Rows.Count > 0 Then
                                replkpedit_static = New RepositoryItemCustomGridLookUpEdit()
                                With replkpedit_static
                                    .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                    .DataSource = dslkpstatic.Tables(PID)
                                    .PopulateViewColumns()
                                    .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                    ' Column 2 is shown and column 1 is stored as the cell value,
                                    ' so the static table needs at least three columns. Columns 0
                                    ' and 1 are hidden below, so the popup shows only the display
                                    ' text and any extra columns such as Edit.
                                    .DisplayMember = dslkpstatic.Tables(PID).Columns(2).ToString()
                                    .ValueMember = dslkpstatic.Tables(PID).Columns(1).ToString()
                                    ' DisableTextEditor stops typing into the cell, so a static
                                    ' value can only be picked from the list.
                                    .TextEditStyleEx = TextEditStyles.DisableTextEditor
                                    .ImmediatePopup = True
                                    .AutoHeight = False
                                    .View.OptionsView.ShowColumnHeaders = False
                                    .NullText = " "
                                    .ReadOnly = False
                                    .ShowFooter = False
                                    .AutoHeight = False
                                    .PopupFormMinSize = New System.Drawing.Size(200, 100)
                                    .PopupFormSize = New System.Drawing.Size(200, 200)
                                    .AutoComplete = False
                                    .ShowFooter = False
                                    .View.OptionsView.ShowIndicator = False
                                    .View.OptionsView.ShowHorizontalLines = DefaultBoolean.False
                                    .View.OptionsView.ShowVerticalLines = DefaultBoolean.False
                                    .BestFitMode = BestFitMode.BestFitResizePopup
                                    .NullText = " "
                                    .ReadOnly = False
                                    .View.BestFitColumns(True)
                                    If .View.Columns.Count > 0 Then
                                        .View.Columns(0).Visible = False
                                    End If

                                    If .View.Columns.Count > 1 Then
                                        .View.Columns(1).Visible = False
                                    End If
                                    ' Columns("Edit") yields nothing when the table has no Edit
                                    ' column, and Contains of nothing is False, so the width is
                                    ' fixed only when that column exists. Its width scales with
                                    ' ScaleFactor: 25 at a factor of 1, 50 at a factor of 2.
                                    If .View.Columns.Contains(.View.Columns("Edit")) Then
                                        .View.Columns("Edit").Width = 25.0 * ScaleFactor
                                        .View.Columns("Edit").OptionsColumn.FixedWidth = True
                                    End If

                                End With
                            End If
                            e.RepositoryItem = replkpedit_static

                            ' The GridView created on the declaration is discarded at once;
                            ' gvLookup ends up as the popup view of the lookup item. When the item
                            ' was just recreated, its view starts without these subscriptions. The
                            ' second branch reuses replkpedit_static instead, and there each
                            ' handler is removed before it is added.
                            Dim gvLookup = New GridView()
                            gvLookup = CType(replkpedit_static, RepositoryItemGridLookUpEdit).View
                            AddHandler gvLookup.MouseMove, New MouseEventHandler(AddressOf GVLOOKUP_MouseMove)
                            AddHandler gvLookup.CustomDrawCell, New RowCellCustomDrawEventHandler(AddressOf GVLOOKUP_CustomDrawCell)
                            AddHandler gvLookup.MouseUp, New MouseEventHandler(AddressOf gvlookup_MouseUp)
                        End If

                        ' EXTERNAL properties take their list from a query text stored in
                        ' EXTERNAL_PROPERTIES for this id, run through the GETVALUES stored
                        ' procedure. A new lookup item is created on every edit, but the list
                        ' itself is cached in dslkpstatic_Ext by property id.
                        If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "EXTERNAL" Then
                            replkpedit_Ext = New RepositoryItemCustomGridLookUpEdit()
                            With replkpedit_Ext
                                .ImmediatePopup = True
                                .TextEditStyleEx = TextEditStyles.DisableTextEditor
                                .NullText = " "
                                .ShowFooter = False
                            End With
                            e.RepositoryItem = replkpedit_Ext
                            If dslkpstatic_Ext.Tables.Contains(PID) = False Then
                                ' Single quotes in PID are doubled so the id stays inside the SQL
                                ' string literal. For example, the id O'1 is sent as 'O''1'.
                                Dim Qry As String = CStr(ObjDB.cmdExecuteScalar("SELECT QUERY FROM EXTERNAL_PROPERTIES WHERE PROPERTYID='" & Replace(PID, "'", "''") & "'", False))
                                Dim htInputLKP As New ArrayList
                                Dim htValueLKP As New ArrayList
                                htInputLKP.Add("QUERY")
                                htValueLKP.Add(Qry)
                                ' dslkpstatic_Ext is reassigned to the dataset the call returns,
                                ' and the code below reads Tables(PID) from it, so it relies on
                                ' the call naming its result table after PID. Whether tables
                                ' cached earlier for other ids are still reachable depends on what
                                ' that returned dataset holds.
                                dslkpstatic_Ext = ObjDB.storeProcedureDataset("GETVALUES", htInputLKP, htValueLKP, PID, Nothing, Nothing, Nothing)
                            End If

                            ' External lists use column 0 for both display and value. A row
                            ' with a null value is appended unless the last row is already blank.
                            If dslkpstatic_Ext.Tables(PID).Rows.Count > 0 Then
                                If Not dslkpstatic_Ext.Tables(PID).Rows(dslkpstatic_Ext.Tables(PID).Rows.Count - 1)(0).ToString() = "" Then
                                    Dim drNEW As DataRow = dslkpstatic_Ext.Tables(PID).NewRow()
                                    drNEW(0) = DBNull.Value
                                    dslkpstatic_Ext.Tables(PID).Rows.Add(drNEW)
                                End If
                                With replkpedit_Ext
                                    .DataSource = dslkpstatic_Ext.Tables(PID)
                                    .PopulateViewColumns()
                                    .DisplayMember = dslkpstatic_Ext.Tables(PID).Columns(0).ToString()
                                    .ValueMember = dslkpstatic_Ext.Tables(PID).Columns(0).ToString()
                                    .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                    .View.OptionsView.ShowColumnHeaders = False
                                    .AutoHeight = False
                                    .PopupFormMinSize = New System.Drawing.Size(200, 100)
                                    .PopupFormSize = New System.Drawing.Size(200, 200)
                                    .AutoComplete = True
                                    .ShowFooter = False
                                    .View.OptionsView.ShowIndicator = False
                                    .View.OptionsView.ShowHorizontalLines = DefaultBoolean.False
                                    .View.OptionsView.ShowVerticalLines = DefaultBoolean.False
                                    .NullText = " "
                                    .ReadOnly = False
                                    .View.BestFitColumns(True)

                                End With
                            End If

                        End If

                        ' TEXT rows in this branch normally get a list of values already stored
                        ' for the property. This Else is reached for flag "3" only when
                        ' blnShowDynProp is off, so the test singles out locked flag-"3" rows. On
                        ' those rows admins get an editable text box and everyone else a read-only
                        ' one.
                        If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "TEXT" Then
                            If (Not blnShowDynProp And gv.GetRowCellValue(e.RowHandle, "PROPERTYFLAG").ToString() = "3") And gv.GetRowCellValue(e.RowHandle, "LOCKED") = True Then
                                If ISADMIN Then
                                    repDynProp_Text.ReadOnly = False
                                Else
                                    repDynProp_Text.ReadOnly = True
                                End If
                                e.RepositoryItem = repDynProp_Text

                            Else
                                ' A new lookup item is created for each edit. Its table in dslkp
                                ' is built once per property id and then reused, so values added
                                ' to that table by later edits remain in it.
                                repLkpupEdit = New RepositoryItemCustomGridLookUpEdit()
                                e.RepositoryItem = repLkpupEdit
                                Dim table As DataTable
                                If dslkp.Tables.Contains(PID) = False Then
                                    ' When UNIQUEVAL is null or False, the list holds the
                                    ' property's existing values from the PROPERTYVALUE table,
                                    ' sorted by value. PROPERTYVALUE is selected twice, as P2 and
                                    ' then P1, so the columns are PID, P2, P1 and the same text
                                    ' serves as both stored value and display.
                                    If (gv.GetRowCellValue(e.RowHandle, gv.Columns("UNIQUEVAL")) Is DBNull.Value OrElse gv.GetRowCellValue(e.RowHandle, gv.Columns("UNIQUEVAL")) = False) Then
                                        Dim QueryStr As String = "SELECT PID, PROPERTYVALUE P2,PROPERTYVALUE P1 FROM PROPERTYVALUE WHERE PROPERTYID ='" & Replace(PID, "'", "''") & "' ORDER BY PROPERTYVALUE"
                                        ' The code reads dslkp.Tables(PID) next, so it relies on
                                        ' cmdDataset adding the query result to dslkp under the
                                        ' name PID.
                                        ObjDB.cmdDataset(QueryStr, dslkp, PID)
                                        ' A blank row with PID 0 is put first so the user can
                                        ' clear the cell by picking it.
                                        Dim drBlank As DataRow = dslkp.Tables(PID).NewRow()
                                        drBlank("PID") = 0
                                        drBlank("P1") = ""
                                        drBlank("P2") = ""
                                        dslkp.Tables(PID).Rows.InsertAt(drBlank, 0)

                                        ' The cell's current value, trimmed, is appended with PID
                                        ' -21 so the list shows it even if the query did not
                                        ' return it. This happens only when the table is first
                                        ' built. Other rows with the same property id that are
                                        ' edited later do not add their own value.
                                        If (gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")) IsNot DBNull.Value) AndAlso Not (gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")).ToString().Trim() = String.Empty) Then
                                            Dim dr As DataRow = dslkp.Tables(PID).NewRow()
                                            dr("PID") = -21
                                            dr("P1") = gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")).ToString().Trim()
                                            dr("P2") = gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")).ToString().Trim()
                                            dslkp.Tables(PID).Rows.Add(dr)
                                        End If
                                    ElseIf gv.GetRowCellValue(e.RowHandle, gv.Columns("UNIQUEVAL")) = True Then
                                        ' When UNIQUEVAL is True, no stored values are loaded: the
                                        ' table holds only the blank row and the cell's own value.
                                        ' Its columns are PID, P1, P2, so column 2 is P2 here but
                                        ' P1 in the queried case. Both columns carry the same
                                        ' text, so the display and value choice below gives the
                                        ' same result either way.
                                        table = New DataTable(PID)
                                        table.Columns.Add("PID")
                                        table.Columns.Add("P1", System.Type.GetType("System.String"))
                                        table.Columns.Add("P2", System.Type.GetType("System.String"))
                                        dslkp.Tables.Add(table)
                                        Dim drBlank As DataRow = dslkp.Tables(PID).NewRow()
                                        drBlank("PID") = 0
                                        drBlank("P1") = ""
                                        drBlank("P2") = ""
                                        dslkp.Tables(PID).Rows.InsertAt(drBlank, 0)

                                        If (gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")) IsNot DBNull.Value) AndAlso Not (gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")).ToString().Trim() = String.Empty) Then
                                            Dim dr As DataRow = dslkp.Tables(PID).NewRow()
                                            dr("PID") = -21
                                            dr("P1") = gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")).ToString().Trim()
                                            dr("P2") = gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")).ToString().Trim()
                                            dslkp.Tables(PID).Rows.Add(dr)
                                        End If
                                    End If
                                End If
                                With repLkpupEdit
                                    ' The Delete column is added before binding so
                                    ' PopulateViewColumns creates a view column for it, which is
                                    ' then given a fixed width of 25 times ScaleFactor. At this
                                    ' point the table has a PID column, the two value columns and
                                    ' Delete, so the columns at index 1 and 2 used for the members
                                    ' below exist.
                                    If Not dslkp.Tables(PID).Columns.Contains("Delete") Then
                                        dslkp.Tables(PID).Columns.Add("Delete")
                                    End If
                                    .DataSource = dslkp.Tables(PID)
                                    .PopulateViewColumns()
                                    .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                    .View.OptionsView.ShowColumnHeaders = False
                                    .DisplayMember = dslkp.Tables(PID).Columns(2).ToString()
                                    .ValueMember = dslkp.Tables(PID).Columns(1).ToString()
                                    ' Standard text style with a StartsWith popup filter lets the
                                    ' user type and narrows the list to entries beginning with the
                                    ' typed text. Typed text that matches no entry raises
                                    ' ProcessNewValue, which is handled by
                                    ' repLkpupEdit_ProcessNewValue, attached below.
                                    .TextEditStyleEx = TextEditStyles.Standard
                                    .ImmediatePopup = False
                                    .PopupFilterMode = PopupFilterMode.StartsWith
                                    .AutoHeight = False
                                    .PopupFormMinSize = New System.Drawing.Size(200, 100)
                                    .PopupFormSize = New System.Drawing.Size(200, 200)
                                    .AutoComplete = False
                                    .ShowFooter = False
                                    .View.OptionsView.ShowIndicator = False
                                    .View.OptionsView.ShowHorizontalLines = DefaultBoolean.False
                                    .View.OptionsView.ShowVerticalLines = DefaultBoolean.False
                                    .BestFitMode = BestFitMode.BestFitResizePopup
                                    .NullText = " "
                                    .ReadOnly = False
                                    .View.BestFitColumns(True)
                                    If .View.Columns.Count > 0 Then
                                        .View.Columns(0).Visible = False
                                    End If

                                    If .View.Columns.Count > 1 Then
                                        .View.Columns(1).Visible = False
                                    End If
                                    If .View.Columns.Contains(.View.Columns("Delete")) Then
                                        .View.Columns("Delete").Width = 25.0 * ScaleFactor
                                        .View.Columns("Delete").OptionsColumn.FixedWidth = True
                                    End If
                                End With
                                ' Handlers go on the popup view of the item just created, so each
                                ' is subscribed once on that item.
                                Dim gvLookup = New GridView()
                                gvLookup = CType(repLkpupEdit, RepositoryItemGridLookUpEdit).View
                                AddHandler gvLookup.MouseMove, New MouseEventHandler(AddressOf GVLOOKUP_MouseMove)
                                AddHandler gvLookup.CustomDrawCell, New RowCellCustomDrawEventHandler(AddressOf GVLOOKUP_CustomDrawCell)
                                AddHandler gvLookup.MouseUp, New MouseEventHandler(AddressOf gvlookup_MouseUp)
                                AddHandler CType(repLkpupEdit, RepositoryItemGridLookUpEdit).ProcessNewValue, New DevExpress.XtraEditors.Controls.ProcessNewValueEventHandler(AddressOf repLkpupEdit_ProcessNewValue)
                            End If
                        End If

                        ' DATE rows follow the same lock rule as TEXT. On a locked flag-"3" row
                        ' with blnShowDynProp off, admins get the date editor and other users a
                        ' read-only text box; every other row gets the date editor.
                        If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "DATE" Then
                            If (Not blnShowDynProp And gv.GetRowCellValue(e.RowHandle, "PROPERTYFLAG").ToString() = "3") And gv.GetRowCellValue(e.RowHandle, "LOCKED") = True Then
                                If ISADMIN Then
                                    e.RepositoryItem = repDateedit
                                    repDateedit.EditMask = "d"
                                    repDateedit.EditFormat.FormatType = FormatType.DateTime
                                    repDateedit.EditFormat.FormatString = "d"
                                    repDateedit.DisplayFormat.FormatType = FormatType.DateTime
                                    repDateedit.DisplayFormat.FormatString = "d"
                                    repDateedit.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.True
                                Else
                                    repDynProp_Text.ReadOnly = True
                                    e.RepositoryItem = repDynProp_Text
                                End If
                            Else
                                e.RepositoryItem = repDateedit
                                repDateedit.EditMask = "d"
                                repDateedit.EditFormat.FormatType = FormatType.DateTime
                                repDateedit.EditFormat.FormatString = "d"
                                repDateedit.DisplayFormat.FormatType = FormatType.DateTime
                                repDateedit.DisplayFormat.FormatString = "d"
                                repDateedit.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.True
                            End If
                        End If


                        ' NUMERIC rows use the same lock rule. An admin on such a locked row, or
                        ' any user on any other row, gets the masked spin editor unless MASKTYPE
                        ' is NUMERIC_MASK, in which case nothing is assigned. A non-admin on a
                        ' locked flag-"3" row gets a read-only text box.
                        If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "NUMERIC" Then
                            If (Not blnShowDynProp And gv.GetRowCellValue(e.RowHandle, "PROPERTYFLAG").ToString() = "3") And gv.GetRowCellValue(e.RowHandle, "LOCKED") = True Then
                                If ISADMIN Then
                                    If Not gv.GetRowCellValue(e.RowHandle, "MASKTYPE").ToString().ToUpperInvariant() = "NUMERIC_MASK" Then
                                        repspnedit.Mask.EditMask = "[+-]?\d*[\.]?\d*"
                                        repspnedit.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
                                        repspnedit.Mask.UseMaskAsDisplayFormat = True
                                        repspnedit.AllowNullInput = DefaultBoolean.True
                                        e.RepositoryItem = repspnedit
                                    End If
                                Else
                                    repDynProp_Text.ReadOnly = True
                                    e.RepositoryItem = repDynProp_Text
                                End If
                            Else
                                If Not gv.GetRowCellValue(e.RowHandle, "MASKTYPE").ToString().ToUpperInvariant() = "NUMERIC_MASK" Then
                                    repspnedit.Mask.EditMask = "[+-]?\d*[\.]?\d*"
                                    repspnedit.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
                                    repspnedit.Mask.UseMaskAsDisplayFormat = True
                                    repspnedit.AllowNullInput = DefaultBoolean.True
                                    e.RepositoryItem = repspnedit
                                End If
                            End If
                        End If
                    End If
                    ' USERGROUP rows are handled here for every row of this branch, after the
                    ' flag-"3" checks. This way a locked USERGROUP row that was skipped by the
                    ' non-admin text-box rule above still gets its user and group list.
                    If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "USERGROUP" Then
                        Dim proID As String = CStr(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYID")))
                        Dim bolisLeadprop As Boolean
                        ' A property counts as a lead property when its id is one of some row's
                        ' comma-separated PROPERTYIDS. Once it is set to True, later rows cannot
                        ' clear it.
                        If dtExt_prop.Rows.Count = 0 Then
                            bolisLeadprop = False
                        Else
                            For Each drprop As DataRow In dtExt_prop.Rows
                                If CStr(drprop("PROPERTYIDS")).Split(","c).Contains(proID) Then
                                    bolisLeadprop = True
                                End If
                            Next
                        End If
                        ' A fresh item is created on every edit. It is read-only when the row is
                        ' locked and the user is not an admin, which is the only lock handling
                        ' USERGROUP rows get in this branch.
                        repLkpupEdit_UG = New RepositoryItemCustomGridLookUpEdit()
                        If gv.GetRowCellValue(e.RowHandle, "LOCKED") = True AndAlso Not ISADMIN Then
                            repLkpupEdit_UG.ReadOnly = True
                        Else
                            repLkpupEdit_UG.ReadOnly = False
                        End If
                        ' The user and group table is built once per property id. UIMG holds the
                        ' icon bytes, UID the id and UNAME the name. The table is filled and
                        ' stored in dslkp only when DYNAMIC_TAGS is not empty.
                        If dslkp.Tables.Contains(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYID")).ToString()) = False Then
                            Dim tableUserGroup As DataTable
                            tableUserGroup = New DataTable(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYID")).ToString())
                            tableUserGroup.Columns.Add("UIMG", System.Type.GetType("System.Byte[]"))
                            tableUserGroup.Columns.Add("UID", System.Type.GetType("System.String"))
                            tableUserGroup.Columns.Add("UNAME", System.Type.GetType("System.String"))

                            ' DYNAMIC_TAGS holds the text passed to the IDX_USERGROUP_STRING
                            ' database function, and the code reads ID and NAME columns from its
                            ' result.
                            If gv.GetRowCellValue(e.RowHandle, gv.Columns("DYNAMIC_TAGS")).ToString <> "" Then
                                Dim strcmd As String = gv.GetRowCellValue(e.RowHandle, gv.Columns("DYNAMIC_TAGS")).ToString

                                Dim dtuserGrp As New DataTable

                                If bolisLeadprop = False Then
                                    ' The N prefix makes the argument a Unicode string literal,
                                    ' and quotes in the tag text are doubled so it stays inside
                                    ' that literal.
                                    dtuserGrp = ObjDB.cmdDataTable("SELECT * FROM DBO.IDX_USERGROUP_STRING(N'" & Replace(strcmd, "'", "''") & "')")
                                ElseIf bolisLeadprop = True AndAlso gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")).ToString() = "" Then
                                    dtuserGrp.Rows.Clear()
                                ElseIf bolisLeadprop = True AndAlso gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")).ToString() <> "" Then
                                    dtuserGrp.Rows.Clear()
                                    If dtuserGrp.Columns.Count = 0 Then
                                        dtuserGrp.Columns.Add("ID", System.Type.GetType("System.String"))
                                        dtuserGrp.Columns.Add("NAME", System.Type.GetType("System.String"))
                                    End If
                                    Dim drnew As DataRow = dtuserGrp.NewRow
                                    drnew("ID") = gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")).ToString()
                                    If drnew("ID").ToString().StartsWith("UR") Then
                                        drnew("NAME") = ObjDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + Replace(drnew("ID").ToString(), "'", "''") + "'", False)
                                    ElseIf drnew("ID").ToString().StartsWith("GR") Then
                                        drnew("NAME") = ObjDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + Replace(drnew("ID").ToString(), "'", "''") + "'", False)
                                    End If
                                    dtuserGrp.Rows.Add(drnew)
                                End If

                                ' Each result row becomes a list row. Ids starting with "UR" get
                                ' the user icon and ids starting with "GR" the group icon, both
                                ' stored as bytes through ImageConverter. Rows with any other
                                ' prefix are left out. UID and UNAME are trimmed copies of ID and
                                ' NAME.
                                For Each dr As DataRow In dtuserGrp.Rows
                                    Dim imgconvert As New System.Drawing.ImageConverter
                                    If dr("ID").ToString().StartsWith("UR") Then
                                        Dim newRow As DataRow = tableUserGroup.NewRow
                                        newRow("UIMG") = CType(imgconvert.ConvertTo(My.Resources.user, GetType(Byte())), Byte())
                                        newRow("UID") = dr("ID").ToString().Trim()
                                        newRow("UNAME") = dr("NAME").ToString().Trim()
                                        tableUserGroup.Rows.Add(newRow)
                                    ElseIf dr("ID").ToString().StartsWith("GR") Then
                                        Dim newRow As DataRow = tableUserGroup.NewRow
                                        newRow("UIMG") = CType(imgconvert.ConvertTo(My.Resources.group_1, GetType(Byte())), Byte())
                                        newRow("UID") = dr("ID").ToString().Trim()
                                        newRow("UNAME") = dr("NAME").ToString().Trim()
                                        tableUserGroup.Rows.Add(newRow)
                                    End If
                                Next


                                ' A blank entry with no icon is inserted at position 0 so the user
                                ' can clear the cell. The default view is sorted by UNAME, so the
                                ' blank name comes first. For example, names "Sales" and "Admin"
                                ' end up in the order "", "Admin", "Sales".
                                Dim newDefault As DataRow = tableUserGroup.NewRow
                                newDefault("UIMG") = DBNull.Value
                                newDefault("UID") = ""
                                newDefault("UNAME") = ""
                                tableUserGroup.Rows.InsertAt(newDefault, 0)

                                tableUserGroup.DefaultView.Sort = ("UNAME ASC")
                                dslkp.Tables.Add(tableUserGroup)
                            End If
                        End If


                        ' A read-only picture editor is used to draw the icon bytes in the UIMG
                        ' column of the popup.
                        Dim repPicture As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                        repPicture = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                        repPicture.ReadOnly = True
                        repPicture.NullText = " "


                        ' The popup columns are created by hand instead of from the table, so
                        ' after Columns.Clear the view has exactly UIMG, UID and UNAME. This does
                        ' not depend on the order or number of columns in the bound table.
                        With repLkpupEdit_UG
                            Dim col0 As New DevExpress.XtraGrid.Columns.GridColumn
                            col0.FieldName = "UIMG"
                            col0.Caption = "UIMG"
                            col0.VisibleIndex = 0
                            Dim col1 As New DevExpress.XtraGrid.Columns.GridColumn
                            col1.FieldName = "UID"
                            col1.Caption = "UID"
                            col1.VisibleIndex = 1
                            Dim col2 As New DevExpress.XtraGrid.Columns.GridColumn
                            col2.FieldName = "UNAME"
                            col2.Caption = "UNAME"
                            col2.VisibleIndex = 2

                            With .View
                                .Columns.Clear()
                                .Columns.Add(col1)
                                .Columns.Add(col2)
                                .Columns.Add(col0)
                                .OptionsView.ShowGroupPanel = False
                            End With

                            ' The cell stores UID and shows UNAME. UID is hidden below, so the
                            ' popup shows only the icon and the name.
                            .DisplayMember = "UNAME"
                            .ValueMember = "UID"
                            .DataSource = dslkp.Tables(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYID")).ToString())
                            .View.OptionsView.ShowColumnHeaders = False
                            .TextEditStyleEx = TextEditStyles.DisableTextEditor
                            .ImmediatePopup = True
                            .PopupWidthMode = PopupWidthMode.UseEditorWidth

                            .PopupFormMinSize = New System.Drawing.Size(200, 100)
                            .PopupFormSize = New System.Drawing.Size(200, 200)
                            .AutoComplete = False
                            .ShowFooter = False
                            .View.OptionsView.ShowIndicator = False
                            .View.OptionsView.ShowHorizontalLines = DefaultBoolean.False
                            .View.OptionsView.ShowVerticalLines = DefaultBoolean.False
                            .View.BestFitColumns()
                            .BestFitMode = BestFitMode.BestFitResizePopup
                            ' The icon column gets a width of 20 after BestFitColumns has run, so
                            ' it stays narrow. The picture editor makes the stored bytes render as
                            ' an image.
                            .View.Columns("UIMG").Width = 20
                            .View.Columns("UIMG").ColumnEdit = repPicture
                            .NullText = " "
                            .View.Columns("UID").Visible = False
                            ' Sorting the popup view by UNAME orders the names alphabetically in
                            ' the popup, separately from the DefaultView sort set on the table.
                            .View.Columns("UNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                        End With
                        e.RepositoryItem = repLkpupEdit_UG
                    End If
                End If
            Else
                ' This branch runs when lead-property definitions exist. Each dtExt_prop row
                ' lists, in its comma-separated PROPERTYIDS, the properties filled by its QUERY.
                ' DEPENDENTON lists the properties whose values must be put into that query first.
                If e.Column Is (gv.Columns("PROPERTYVALUE")) Then
                    Dim PID As String = CStr(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYID")))
                    ' Only these five datatypes go through the lead-property search. EXTERNAL rows
                    ' are handled after this If, and any other DATATYPE keeps the default editor.
                    If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "STATIC" Or gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "TEXT" Or gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "DATE" Or gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "NUMERIC" Or gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "USERGROUP" Then
                        ' Set to True as soon as any definition lists this property id. If none
                        ' does, the property falls back to the rules below, which mirror the
                        ' branch without definitions.
                        Dim isLeadprop As Boolean = False
                        ' Definitions are searched in table order. Splitting on commas matches
                        ' whole ids only, with no trimming. With PROPERTYIDS "P1,P2,P3", the PID
                        ' "P2" matches, but "P1, P2" yields " P2", which does not.
                        For Each drprop As DataRow In dtExt_prop.Rows
                            Dim getStr As String = CStr(drprop("PROPERTYIDS"))
                            If getStr.Split(","c).Contains(PID) Then
                                isLeadprop = True
                                ' A new lookup item is made for the matched property, and
                                ' repLkpupEdit_Closed is attached to its Closed event. USERGROUP
                                ' properties use repLkpupEdit_UG and the others repLkpupEdit. The
                                ' item is assigned to the cell before its list is bound, so a
                                ' definition whose list cannot be built yet leaves this empty
                                ' lookup on the cell.
                                If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "USERGROUP" Then
                                    repLkpupEdit_UG = New RepositoryItemCustomGridLookUpEdit()
                                    repLkpupEdit_UG.NullText = " "
                                    e.RepositoryItem = repLkpupEdit_UG
                                    AddHandler CType(repLkpupEdit_UG, RepositoryItemPopupBase).Closed, New DevExpress.XtraEditors.Controls.ClosedEventHandler(AddressOf repLkpupEdit_Closed)
                                Else
                                    repLkpupEdit = New RepositoryItemCustomGridLookUpEdit()
                                    repLkpupEdit.NullText = " "
                                    e.RepositoryItem = repLkpupEdit
                                    AddHandler CType(repLkpupEdit, RepositoryItemPopupBase).Closed, New DevExpress.XtraEditors.Controls.ClosedEventHandler(AddressOf repLkpupEdit_Closed)
                                End If

                                ' A definition with no DEPENDENTON runs its QUERY unchanged. The
                                ' list is loaded when no table for this id is cached or, for
                                ' USERGROUP properties, when the id is not yet in
                                ' arrDepUserGrpFilled. That list marks ids whose user and group
                                ' columns have already been filled.
                                If drprop("DEPENDENTON").ToString() = "" Then
                                    If Not dslkp.Tables.Contains(PID) Or (gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "USERGROUP" And Not arrDepUserGrpFilled.Contains(PID)) Then
                                        ' DATATYPE is read from dtProp rather than from the grid
                                        ' row. Indexing the Select result with (0) requires a
                                        ' dtProp row with this PROPERTYID.
                                        Dim picID As String = CStr(dtProp.Select("PROPERTYID='" & PID & "'")(0)("DATATYPE"))
                                        If dslkp.Tables.Contains(PID) Then
                                            dslkp.Tables.Remove(PID)
                                            dslkp.AcceptChanges()
                                        End If
                                        Dim Query As String = CStr(drprop("QUERY"))

                                        Dim htInputLKP As New ArrayList
                                        Dim htValueLKP As New ArrayList
                                        htInputLKP.Add("QUERY")
                                        htValueLKP.Add(Query)
                                        ' Any table cached for this id has just been removed.
                                        ' dslkp is now reassigned to the dataset returned by
                                        ' GETVALUES, and the code below reads Tables(PID) from it,
                                        ' so it relies on the call naming its result table after
                                        ' PID.
                                        dslkp = ObjDB.storeProcedureDataset("GETVALUES", htInputLKP, htValueLKP, PID, Nothing, Nothing, Nothing)
                                        ' For USERGROUP properties the query result is widened
                                        ' with UID, UIMG and UNAME. The id is then recorded in
                                        ' arrDepUserGrpFilled so the next edit of this property
                                        ' neither reloads nor refills the list.
                                        If picID.ToUpperInvariant() = "USERGROUP" Then
                                            If Not dslkp.Tables(PID).Columns.Contains("UID") Then
                                                dslkp.Tables(PID).Columns.Add("UID", System.Type.GetType("System.String"))
                                            End If
                                            If Not dslkp.Tables(PID).Columns.Contains("UIMG") Then
                                                dslkp.Tables(PID).Columns.Add("UIMG", System.Type.GetType("System.Byte[]"))
                                            End If
                                            If Not dslkp.Tables(PID).Columns.Contains("UNAME") Then
                                                dslkp.Tables(PID).Columns.Add("UNAME", System.Type.GetType("System.String"))
                                            End If

                                            If Not arrDepUserGrpFilled.Contains(PID) Then
                                                arrDepUserGrpFilled.Add(PID)
                                            End If


                                            ' Column 0 of each row holds a user or group id. "UR"
                                            ' ids get the user icon and FULLNAME from USERMASTER;
                                            ' "GR" ids get the group icon and GROUPNAME from
                                            ' GROUPMASTER. Blank ids and other prefixes keep null
                                            ' in the added columns. Each named row costs one
                                            ' scalar query, and AcceptChanges after each update
                                            ' leaves the rows Unchanged.
                                            For Each dr As DataRow In dslkp.Tables(PID).Rows
                                                Dim grpID As String = dr(0).ToString()
                                                Dim imgconvert As New System.Drawing.ImageConverter
                                                If Not grpID = "" Then
                                                    If grpID.StartsWith("UR") = True Then
                                                        dr("UID") = grpID
                                                        dr("UIMG") = CType(imgconvert.ConvertTo(My.Resources.user, GetType(Byte())), Byte())
                                                        dr("UNAME") = ObjDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + Replace(grpID, "'", "''") + "'", False)
                                                        dslkp.Tables(PID).AcceptChanges()
                                                    ElseIf grpID.StartsWith("GR") = True Then
                                                        dr("UID") = grpID
                                                        dr("UIMG") = CType(imgconvert.ConvertTo(My.Resources.group_1, GetType(Byte())), Byte())
                                                        dr("UNAME") = ObjDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + Replace(grpID, "'", "''") + "'", False)
                                                        dslkp.Tables(PID).AcceptChanges()
                                                    End If
                                                End If

                                            Next

                                        End If

                                        ' If the cell holds a value that column 0 of the list
                                        ' lacks, a row with that value and nulls in every other
                                        ' column is added, so the current value can still be
                                        ' displayed. For example, a cell holding "Blue" checked
                                        ' against a list of "Red" and "Green" adds "Blue". This
                                        ' happens only on a reload, not when a cached table is
                                        ' reused.
                                        If gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")) IsNot DBNull.Value AndAlso Not gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")).ToString().Trim() = String.Empty Then

                                            Dim strColName As String = dslkp.Tables(PID).Columns(0).ColumnName

                                            Dim qrheck = From q In dslkp.Tables(PID)
                                                          Where CStr(q.Item(strColName)) = CStr(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE"))).Trim()
                                                          Select q


                                            If qrheck.Count = 0 Then
                                                Dim dr As DataRow = dslkp.Tables(PID).NewRow()
                                                For Each dc As DataColumn In dslkp.Tables(PID).Columns

                                                    If dc Is dslkp.Tables(PID).Columns(0) Then
                                                        dr(dc) = CStr(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE"))).Trim()
                                                    Else
                                                        dr(dc) = DBNull.Value
                                                    End If

                                                Next
                                                dslkp.Tables(PID).Rows.Add(dr)
                                            End If
                                        End If

                                    End If
                                    ' USERGROUP lookups bind the same hand-built UIMG, UID and
                                    ' UNAME columns as in the branch without definitions, and then
                                    ' leave the definition loop.
                                    If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "USERGROUP" Then
                                        Dim repPicture As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                                        repPicture = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                                        repPicture.ReadOnly = True
                                        repPicture.NullText = " "

                                        With repLkpupEdit_UG

                                            Dim col0 As New DevExpress.XtraGrid.Columns.GridColumn
                                            col0.FieldName = "UIMG"
                                            col0.Caption = "UIMG"
                                            col0.VisibleIndex = 0
                                            Dim col1 As New DevExpress.XtraGrid.Columns.GridColumn
                                            col1.FieldName = "UID"
                                            col1.Caption = "UID"
                                            col1.VisibleIndex = 1
                                            Dim col2 As New DevExpress.XtraGrid.Columns.GridColumn
                                            col2.FieldName = "UNAME"
                                            col2.Caption = "UNAME"
                                            col2.VisibleIndex = 2

                                            With .View
                                                .Columns.Clear()
                                                .Columns.Add(col1)
                                                .Columns.Add(col2)
                                                .Columns.Add(col0)
                                                .OptionsView.ShowGroupPanel = False
                                            End With

                                            .DisplayMember = "UNAME"
                                            .ValueMember = "UID"
                                            .DataSource = dslkp.Tables(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYID")).ToString())
                                            .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                            .View.OptionsView.ShowColumnHeaders = False
                                            .TextEditStyleEx = TextEditStyles.DisableTextEditor
                                            .ImmediatePopup = True
                                            .PopupWidthMode = PopupWidthMode.UseEditorWidth

                                            .PopupFormMinSize = New System.Drawing.Size(200, 100)
                                            .PopupFormSize = New System.Drawing.Size(200, 200)
                                            .AutoComplete = False
                                            .ShowFooter = False
                                            .View.OptionsView.ShowIndicator = False
                                            .View.OptionsView.ShowHorizontalLines = DefaultBoolean.False
                                            .View.OptionsView.ShowVerticalLines = DefaultBoolean.False
                                            .View.BestFitColumns()
                                            .BestFitMode = BestFitMode.BestFitResizePopup
                                            .View.Columns("UNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                            .View.Columns("UIMG").Width = 20
                                            .View.Columns("UIMG").ColumnEdit = repPicture
                                            .NullText = " "
                                            .View.Columns("UID").Visible = False

                                            ' Exit For inside the With block leaves the For Each
                                            ' over dtExt_prop, so later definitions that also list
                                            ' this id are not applied.
                                            Exit For
                                        End With
                                    Else
                                        ' For other datatypes the list comes straight from the
                                        ' cached table. LOOKUP names a column of the query result.
                                        ' The loop below sets valumem to the last column whose
                                        ' name differs from LOOKUP, ignoring case.
                                        With repLkpupEdit
                                            .DataSource = dslkp.Tables(PID)

                                            Dim displaymem As String = drprop("LOOKUP").ToString()
                                            Dim valumem As String = ""

                                            .PopulateViewColumns()
                                            .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                            ' For example, with columns NAME and CODE and LOOKUP
                                            ' "name", valumem becomes CODE, and that column is
                                            ' used both to display and to store the value. With an
                                            ' empty LOOKUP, every column differs, but the code
                                            ' below then uses column 0 instead.
                                            For Each col As Object In dslkp.Tables(PID).Columns
                                                If col.ToString().ToUpper(Cl_En) <> displaymem.ToUpper(Cl_En) Then
                                                    valumem = col.ToString()
                                                End If
                                            Next

                                            ' With an empty LOOKUP, column 0 is both display and
                                            ' value and sets the popup's sort order.
                                            If displaymem = "" Then
                                                .DisplayMember = dslkp.Tables(PID).Columns(0).ToString()
                                                .ValueMember = dslkp.Tables(PID).Columns(0).ToString()
                                                .View.Columns(0).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                            Else
                                                .DisplayMember = dslkp.Tables(PID).Columns(valumem).ToString()
                                                .ValueMember = dslkp.Tables(PID).Columns(valumem).ToString()
                                                .View.Columns(valumem).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                            End If

                                            ' When blnIsLive_Profile is set, typing is disabled
                                            ' for every datatype. Otherwise STATIC lists cannot be
                                            ' typed into and TEXT lists can, while DATE and
                                            ' NUMERIC keep the new item's default style.
                                            If Not blnIsLive_Profile Then
                                                If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "STATIC" Then
                                                    .TextEditStyleEx = TextEditStyles.DisableTextEditor
                                                ElseIf gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "TEXT" Then
                                                    .TextEditStyleEx = TextEditStyles.Standard
                                                End If
                                            Else
                                                .TextEditStyleEx = TextEditStyles.DisableTextEditor
                                            End If
                                            .ImmediatePopup = True
                                            .AutoHeight = False
                                            .PopupFormMinSize = New System.Drawing.Size(200, 100)
                                            .PopupFormSize = New System.Drawing.Size(200, 200)

                                            .BestFitMode = BestFitMode.BestFitResizePopup
                                            .NullText = " "
                                            .ReadOnly = False
                                            .ShowFooter = False
                                            .View.OptionsView.ShowColumnHeaders = False
                                            .View.OptionsView.ShowFooter = False
                                            .View.OptionsView.ShowHorizontalLines = DefaultBoolean.False
                                            .View.OptionsView.ShowIndicator = False
                                            .AutoComplete = False

                                            .View.BestFitColumns(True)
                                        End With
                                        ' Leaves the definition loop once the first matching
                                        ' definition has bound its list.
                                        Exit For
                                    End If
                                ElseIf drprop("DEPENDENTON").ToString() <> "" Then
                                    If drprop("PROPERTYIDS").ToString().Split(","c).Contains(PID) Then
                                        ' The list is rebuilt under the same condition as for
                                        ' independent definitions: no cached table for this id, or
                                        ' a USERGROUP id not yet marked in arrDepUserGrpFilled.
                                        If Not dslkp.Tables.Contains(PID) Or (gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "USERGROUP" And Not arrDepUserGrpFilled.Contains(PID)) Then
                                            Dim aryDepOn() As String = drprop("DEPENDENTON").ToString().Split(New Char() {","c})
                                            Dim strProfQuery As String = CStr(drprop("QUERY"))
                                            Dim aryProIDs() As String = drprop("PROPERTYIDS").ToString().Split(New Char() {","c})
                                            ' Each DEPENDENTON id is looked up in dtProp, and a
                                            ' non-empty PropertyValue replaces its placeholder
                                            ' with quotes doubled. For example, QUERY "SELECT CITY
                                            ' FROM T WHERE STATE='{P5}'" with P5 valued "Texas"
                                            ' becomes "SELECT CITY FROM T WHERE STATE='Texas'". An
                                            ' empty or missing value leaves the placeholder in
                                            ' place.
                                            For Each dependOn As String In aryDepOn
                                                Dim drDepPropValue() As DataRow = dtProp.Select("PROPERTYID='" & dependOn & "'")
                                                If drDepPropValue.Count > 0 Then
                                                    Dim strDepValue As String = CStr(drDepPropValue(0)("PropertyValue").ToString())
                                                    If Not strDepValue = "" Then
                                                        strProfQuery = strProfQuery.Replace("{" & dependOn & "}", strDepValue.Replace("'", "''"))
                                                    End If
                                                End If
                                                ' The query runs only once no brace remains, so a
                                                ' dependency that still has no value keeps the list
                                                ' from loading. The test is made after each
                                                ' DEPENDENTON id, so once every placeholder is
                                                ' filled the query runs on that pass and again on
                                                ' each later pass. A query whose own text contains a
                                                ' brace is not run.
                                                If Not strProfQuery.Contains("{") AndAlso Not strProfQuery.Contains("}") Then
                                                    ' One query result serves every id in PROPERTYIDS.
                                                    ' The first id gets the table the query returns, and
                                                    ' each later id gets a copy of it under its own
                                                    ' name. Empty entries, such as one left by a
                                                    ' trailing comma, are skipped.
                                                    For i As Integer = 0 To CInt(aryProIDs.Count - 1)
                                                        If Not aryProIDs(i).ToString() = "" Then
                                                            If i = 0 Then
                                                                Dim htInputLKP As New ArrayList
                                                                Dim htValueLKP As New ArrayList
                                                                htInputLKP.Add("QUERY")
                                                                htValueLKP.Add(strProfQuery)
                                                                Dim dtStorDepProc As New DataTable(aryProIDs(0))
                                                                ' The result is renamed to the first id and replaces
                                                                ' any table cached under that name, followed by
                                                                ' AcceptChanges on the dataset.
                                                                dtStorDepProc = ObjDB.storeProcedureDataTable("GETVALUES", htInputLKP, htValueLKP, Nothing)
                                                                dtStorDepProc.TableName = aryProIDs(0)
                                                                Dim drdd() As DataRow = dtProp.Select("PROPERTYID='" & aryProIDs(0) & "'")

                                                                If dslkp.Tables.Contains(aryProIDs(0)) Then
                                                                    dslkp.Tables.Remove(aryProIDs(0))
                                                                    dslkp.AcceptChanges()
                                                                End If
                                                                dslkp.Tables.Add(dtStorDepProc)
                                                                dslkp.AcceptChanges()
                                                                ' The first id's DATATYPE in dtProp decides the
                                                                ' post-processing. For DATE, column 0 is parsed with
                                                                ' ConvertISODate. A result of Date.MinValue is
                                                                ' treated as unparsable and becomes null; anything
                                                                ' else is rewritten as a short date string in the
                                                                ' current culture.
                                                                If drdd.Count > 0 Then
                                                                    Dim picidchk As String = drdd(0)("DATATYPE")
                                                                    If picidchk.ToUpper(Cl_En) = "DATE" Then
                                                                        For Each dr As DataRow In dslkp.Tables(aryProIDs(0)).Rows
                                                                            Dim dtISODate As DateTime = ConvertISODate(dr(0).ToString())
                                                                            If Not dtISODate = Date.MinValue Then
                                                                                dr(0) = dtISODate.Date.ToShortDateString()
                                                                            Else
                                                                                dr(0) = DBNull.Value
                                                                            End If

                                                                        Next

                                                                    End If
                                                                    ' For USERGROUP the user and group columns are added
                                                                    ' and filled as in the independent case, reading the
                                                                    ' id from column i, which is 0 on this pass.
                                                                    If picidchk.ToUpperInvariant() = "USERGROUP" Then
                                                                        If Not dslkp.Tables(aryProIDs(0)).Columns.Contains("UID") Then
                                                                            dslkp.Tables(aryProIDs(0)).Columns.Add("UID", System.Type.GetType("System.String"))
                                                                        End If
                                                                        If Not dslkp.Tables(aryProIDs(0)).Columns.Contains("UIMG") Then
                                                                            dslkp.Tables(aryProIDs(0)).Columns.Add("UIMG", System.Type.GetType("System.Byte[]"))
                                                                        End If
                                                                        If Not dslkp.Tables(aryProIDs(0)).Columns.Contains("UNAME") Then
                                                                            dslkp.Tables(aryProIDs(0)).Columns.Add("UNAME", System.Type.GetType("System.String"))
                                                                        End If

                                                                        If Not arrDepUserGrpFilled.Contains(aryProIDs(0)) Then
                                                                            arrDepUserGrpFilled.Add(aryProIDs(0))
                                                                        End If


                                                                        For Each dr As DataRow In dslkp.Tables(aryProIDs(0)).Rows
                                                                            Dim grpID As String = dr(i).ToString()
                                                                            Dim imgconvert As New System.Drawing.ImageConverter
                                                                            If Not grpID = "" Then
                                                                                If grpID.StartsWith("UR") = True Then
                                                                                    dr("UID") = grpID
                                                                                    dr("UIMG") = CType(imgconvert.ConvertTo(My.Resources.user, GetType(Byte())), Byte())
                                                                                    dr("UNAME") = ObjDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + Replace(grpID, "'", "''") + "'", False)
                                                                                    dslkp.Tables(aryProIDs(0)).AcceptChanges()
                                                                                ElseIf grpID.StartsWith("GR") = True Then
                                                                                    dr("UID") = grpID
                                                                                    dr("UIMG") = CType(imgconvert.ConvertTo(My.Resources.group_1, GetType(Byte())), Byte())
                                                                                    dr("UNAME") = ObjDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + Replace(grpID, "'", "''") + "'", False)
                                                                                    dslkp.Tables(aryProIDs(0)).AcceptChanges()

                                                                                End If
                                                                            End If
                                                                        Next
                                                                    End If
                                                                End If
                                                            Else
                                                                ' Each later id gets a copy of the first id's table,
                                                                ' renamed to its own id and replacing any cached
                                                                ' one. This id's values are read from column i, so
                                                                ' the query is expected to return its columns in
                                                                ' PROPERTYIDS order.
                                                                Dim dtStorDepProc As New DataTable(aryProIDs(i))
                                                                dtStorDepProc = dslkp.Tables(aryProIDs(0)).Copy()
                                                                dtStorDepProc.TableName = aryProIDs(i)
                                                                If dslkp.Tables.Contains(aryProIDs(i)) Then
                                                                    dslkp.Tables.Remove(aryProIDs(i))
                                                                    dslkp.AcceptChanges()
                                                                End If
                                                                dslkp.Tables.Add(dtStorDepProc)
                                                                ' Date conversion and user/group filling run on a
                                                                ' copy only when it holds exactly one row; with more
                                                                ' rows the copy is kept as returned.
                                                                If dslkp.Tables(aryProIDs(i)).Rows.Count = 1 Then
                                                                    Dim drdd() As DataRow = dtProp.Select("PROPERTYID='" & aryProIDs(i) & "'")
                                                                    If drdd.Count > 0 Then
                                                                        Dim picidchk As String = drdd(0)("DATATYPE")
                                                                        If picidchk.ToUpper(Cl_En) = "DATE" Then
                                                                            For Each dr As DataRow In dslkp.Tables(aryProIDs(i)).Rows
                                                                                ' Column i, not column 0, is converted here, since
                                                                                ' column i holds the values of the i-th id.
                                                                                Dim dtISODate As DateTime = ConvertISODate(dr(i).ToString())
                                                                                If Not dtISODate = Date.MinValue Then
                                                                                    dr(i) = dtISODate.Date.ToShortDateString()
                                                                                Else
                                                                                    dr(i) = DBNull.Value
                                                                                End If
                                                                            Next
                                                                        End If
                                                                        If picidchk.ToUpperInvariant() = "USERGROUP" Then

                                                                            If Not dslkp.Tables(aryProIDs(i)).Columns.Contains("UID") Then
                                                                                dslkp.Tables(aryProIDs(i)).Columns.Add("UID", System.Type.GetType("System.String"))
                                                                            End If
                                                                            If Not dslkp.Tables(aryProIDs(i)).Columns.Contains("UIMG") Then
                                                                                dslkp.Tables(aryProIDs(i)).Columns.Add("UIMG", System.Type.GetType("System.Byte[]"))
                                                                            End If
                                                                            If Not dslkp.Tables(aryProIDs(i)).Columns.Contains("UNAME") Then
                                                                                dslkp.Tables(aryProIDs(i)).Columns.Add("UNAME", System.Type.GetType("System.String"))
                                                                            End If

                                                                            If Not arrDepUserGrpFilled.Contains(aryProIDs(i)) Then
                                                                                arrDepUserGrpFilled.Add(aryProIDs(i))
                                                                            End If


                                                                            For Each dr As DataRow In dslkp.Tables(aryProIDs(i)).Rows
                                                                                Dim grpID As String = dr(i).ToString()
                                                                                Dim imgconvert As New System.Drawing.ImageConverter
                                                                                If Not grpID = "" Then
                                                                                    If grpID.StartsWith("UR") = True Then
                                                                                        dr("UID") = grpID
                                                                                        dr("UIMG") = CType(imgconvert.ConvertTo(My.Resources.user, GetType(Byte())), Byte())
                                                                                        dr("UNAME") = ObjDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + Replace(grpID, "'", "''") + "'", False)
                                                                                        dslkp.Tables(aryProIDs(i)).AcceptChanges()
                                                                                    ElseIf grpID.StartsWith("GR") = True Then
                                                                                        dr("UID") = grpID
                                                                                        dr("UIMG") = CType(imgconvert.ConvertTo(My.Resources.group_1, GetType(Byte())), Byte())
                                                                                        dr("UNAME") = ObjDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + Replace(grpID, "'", "''") + "'", False)
                                                                                        dslkp.Tables(aryProIDs(i)).AcceptChanges()
                                                                                    End If
                                                                                End If
                                                                            Next
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If

                                                        End If


                                                    Next

                                                End If

                                            Next
                                        End If
                                        ' Binding happens whenever a table for this id now exists,
                                        ' whether it was just loaded or cached by an earlier edit.
                                        ' _index is the id's position in the definition's
                                        ' PROPERTYIDS and selects the table column used for the
                                        ' list. With PROPERTYIDS "P1,P2,P3" and PID "P3", _index
                                        ' is 2.
                                        If dslkp.Tables.Contains(PID) Then
                                            Dim _index As Integer = 0
                                            Dim picid As String = CStr(dtProp.Select("PROPERTYID='" & PID & "'")(0)("DATATYPE")).ToUpper(Cl_En)
                                            If picid = "USERGROUP" Then
                                                Dim strpidvar() As String = CStr(getStr).Split(New Char() {","c})
                                                For i As Integer = 0 To CInt(strpidvar.Count - 1)
                                                    If strpidvar(i) = PID Then
                                                        _index = i
                                                    End If
                                                Next
                                                Dim strColName As String = dslkp.Tables(PID).Columns(_index).ColumnName
                                                Dim repPicture As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                                                repPicture = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                                                repPicture.ReadOnly = True
                                                repPicture.NullText = " "

                                                ' USERGROUP properties get the hand-built icon, id
                                                ' and name columns, bound by property id to the
                                                ' table cached in dslkp.
                                                With repLkpupEdit_UG

                                                    Dim col0 As New DevExpress.XtraGrid.Columns.GridColumn
                                                    col0.FieldName = "UIMG"
                                                    col0.Caption = "UIMG"
                                                    col0.VisibleIndex = 0
                                                    Dim col1 As New DevExpress.XtraGrid.Columns.GridColumn
                                                    col1.FieldName = "UID"
                                                    col1.Caption = "UID"
                                                    col1.VisibleIndex = 1
                                                    Dim col2 As New DevExpress.XtraGrid.Columns.GridColumn
                                                    col2.FieldName = "UNAME"
                                                    col2.Caption = "UNAME"
                                                    col2.VisibleIndex = 2

                                                    With .View
                                                        .Columns.Clear()
                                                        .Columns.Add(col1)
                                                        .Columns.Add(col2)
                                                        .Columns.Add(col0)
                                                        .OptionsView.ShowGroupPanel = False
                                                    End With

                                                    .DisplayMember = "UNAME"
                                                    .ValueMember = "UID"
                                                    .DataSource = dslkp.Tables(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYID")).ToString())
                                                    .View.OptionsView.ShowColumnHeaders = False
                                                    .TextEditStyleEx = TextEditStyles.DisableTextEditor
                                                    .ImmediatePopup = True
                                                    .PopupWidthMode = PopupWidthMode.UseEditorWidth

                                                    .PopupFormMinSize = New System.Drawing.Size(200, 100)
                                                    .PopupFormSize = New System.Drawing.Size(200, 200)
                                                    .AutoComplete = False
                                                    .ShowFooter = False
                                                    .View.OptionsView.ShowIndicator = False
                                                    .View.OptionsView.ShowHorizontalLines = DefaultBoolean.False
                                                    .View.OptionsView.ShowVerticalLines = DefaultBoolean.False
                                                    .View.BestFitColumns()
                                                    .BestFitMode = BestFitMode.BestFitResizePopup
                                                    .View.Columns("UNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                                    .View.Columns("UIMG").Width = 20
                                                    .View.Columns("UIMG").ColumnEdit = repPicture
                                                    .NullText = " "
                                                    .View.Columns("UID").Visible = False

                                                    e.RepositoryItem = repLkpupEdit_UG
                                                End With
                                            Else
                                                ' Other datatypes bind column _index as both display
                                                ' and value. If the cell value is non-empty and
                                                ' missing from that column, a row holding it in
                                                ' column _index and nulls elsewhere is added, so the
                                                ' current value still shows.
                                                With repLkpupEdit
                                                    Dim strpidvar() As String = CStr(getStr).Split(New Char() {","c})
                                                    For i As Integer = 0 To CInt(strpidvar.Count - 1)
                                                        If strpidvar(i) = PID Then
                                                            _index = i
                                                        End If
                                                    Next
                                                    If Not (gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")) Is DBNull.Value) Then
                                                        If Not (gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")).ToString().Trim() = String.Empty) Then

                                                            Dim strColName As String = dslkp.Tables(PID).Columns(_index).ColumnName

                                                            Dim qrheck = From q In dslkp.Tables(PID)
                                                                          Where CStr(q.Item(strColName)) = CStr(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE"))).Trim()
                                                                          Select q


                                                            If qrheck.Count = 0 Then
                                                                Dim dr As DataRow = dslkp.Tables(PID).NewRow()
                                                                For Each dc As DataColumn In dslkp.Tables(PID).Columns

                                                                    If dc Is dslkp.Tables(PID).Columns(_index) Then
                                                                        dr(dc) = CStr(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE"))).Trim()
                                                                    Else
                                                                        dr(dc) = DBNull.Value
                                                                    End If

                                                                Next
                                                                dslkp.Tables(PID).Rows.Add(dr)
                                                            End If
                                                        End If
                                                    End If

                                                    ' STATIC lists whose definition has INDEXRELATION
                                                    ' set get a blank row and an AddNew row at the top.
                                                    ' These are added once per table, judged by whether
                                                    ' the AddNew text is already in column 0. Inserting
                                                    ' AddNew at 0 and then the blank at 0 leaves the
                                                    ' blank first and AddNew second. An Edit column is
                                                    ' also added before binding.
                                                    If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "STATIC" AndAlso drprop("INDEXRELATION") = True Then
                                                        Dim strColName As String = dslkp.Tables(PID).Columns(0).ColumnName

                                                        Dim qrAddNew = From q In dslkp.Tables(PID)
                                                                       Where q.Item(strColName).ToString() = My.Resources.AddNew
                                                                       Select q

                                                        If qrAddNew.Count = 0 Then
                                                            Dim drAddNew As DataRow = dslkp.Tables(PID).NewRow()
                                                            drAddNew(0) = My.Resources.AddNew
                                                            dslkp.Tables(PID).Rows.InsertAt(drAddNew, 0)
                                                            Dim drBlank As DataRow = dslkp.Tables(PID).NewRow()
                                                            drBlank(0) = ""
                                                            dslkp.Tables(PID).Rows.InsertAt(drBlank, 0)
                                                        End If
                                                        If Not dslkp.Tables(PID).Columns.Contains("Edit") Then
                                                            dslkp.Tables(PID).Columns.Add("Edit")
                                                        End If
                                                    End If

                                                    ' Binding the table here makes PopulateViewColumns
                                                    ' create view columns for every table column,
                                                    ' including the Edit column added above.
                                                    .DataSource = dslkp.Tables(PID)
                                                    .PopulateViewColumns()
                                                    .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                                    .DisplayMember = dslkp.Tables(PID).Columns(_index).ToString()
                                                    .ValueMember = dslkp.Tables(PID).Columns(_index).ToString()
                                                    If .View.Columns.Contains(.View.Columns("Edit")) Then
                                                        .View.Columns("Edit").Width = 25.0 * ScaleFactor
                                                        .View.Columns("Edit").OptionsColumn.FixedWidth = True
                                                    End If
                                                    ' Every popup column except the display column and
                                                    ' Edit is hidden, so the popup shows only the values
                                                    ' plus the Edit column when present.
                                                    For Each col As GridColumn In repLkpupEdit.View.Columns
                                                        If col.FieldName <> repLkpupEdit.DisplayMember AndAlso col.FieldName <> "Edit" Then
                                                            col.Visible = False
                                                        End If
                                                    Next

                                                    ' When not live, STATIC, DATE and NUMERIC lists
                                                    ' cannot be typed into and TEXT lists can. When
                                                    ' live, no type can be typed into.
                                                    If Not blnIsLive_Profile Then
                                                        If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "STATIC" Or gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "DATE" Or gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "NUMERIC" Then
                                                            .TextEditStyleEx = TextEditStyles.DisableTextEditor
                                                        ElseIf gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "TEXT" Then
                                                            .TextEditStyleEx = TextEditStyles.Standard
                                                        End If
                                                    Else
                                                        .TextEditStyleEx = TextEditStyles.DisableTextEditor
                                                    End If
                                                    .ImmediatePopup = True
                                                    .AutoHeight = False
                                                    .PopupFormMinSize = New System.Drawing.Size(200, 100)
                                                    .PopupFormSize = New System.Drawing.Size(200, 200)
                                                    .AutoComplete = False
                                                    .BestFitMode = BestFitMode.BestFitResizePopup
                                                    .View.OptionsView.ShowIndicator = False
                                                    ' The popup is sorted by the display column, column
                                                    ' _index.
                                                    .View.Columns(dslkp.Tables(PID).Columns(_index).ToString()).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                                    .View.OptionsView.ShowHorizontalLines = DefaultBoolean.False
                                                    .View.OptionsView.ShowVerticalLines = DefaultBoolean.False
                                                    .NullText = " "
                                                    .ReadOnly = False
                                                    .ShowFooter = False
                                                    .View.OptionsView.ShowColumnHeaders = False
                                                    .View.BestFitColumns(True)
                                                End With
                                                ' Handlers go on the new item's popup view, and the
                                                ' loop then ends after this first matching
                                                ' definition.
                                                Dim gvLookup = New GridView()
                                                gvLookup = CType(repLkpupEdit, RepositoryItemGridLookUpEdit).View
                                                AddHandler gvLookup.MouseMove, New MouseEventHandler(AddressOf GVLOOKUP_MouseMove)
                                                AddHandler gvLookup.CustomDrawCell, New RowCellCustomDrawEventHandler(AddressOf GVLOOKUP_CustomDrawCell)
                                                AddHandler gvLookup.MouseUp, New MouseEventHandler(AddressOf gvlookup_MouseUp)
                                                Exit For
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        ' No definition lists this property, so it gets editors that mirror the
                        ' branch without definitions. The static lookup item is reused here
                        ' instead of recreated, and TEXT lists skip the UNIQUEVAL check.
                        If isLeadprop = False Then

                            If blnShowDynProp And (gv.GetRowCellValue(e.RowHandle, "PROPERTYFLAG").ToString() = "3") Then

                                If gv.GetRowCellValue(e.RowHandle, "LOCKED") = True Then
                                    If ISADMIN Then

                                        If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "TEXT" Then
                                            repDynProp_Text.ReadOnly = False
                                            e.RepositoryItem = repDynProp_Text
                                        End If
                                        If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "DATE" Then
                                            e.RepositoryItem = repDateedit
                                            repDateedit.EditMask = "d"
                                            repDateedit.EditFormat.FormatType = FormatType.DateTime
                                            repDateedit.EditFormat.FormatString = "d"
                                            repDateedit.DisplayFormat.FormatType = FormatType.DateTime
                                            repDateedit.DisplayFormat.FormatString = "d"
                                            repDateedit.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.True
                                        End If

                                        If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "NUMERIC" Then
                                            If Not gv.GetRowCellValue(e.RowHandle, "MASKTYPE").ToString().ToUpperInvariant() = "NUMERIC_MASK" Then
                                                repspnedit.Mask.EditMask = "[+-]?\d*[\.]?\d*"
                                                repspnedit.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
                                                repspnedit.Mask.UseMaskAsDisplayFormat = True
                                                repspnedit.AllowNullInput = DefaultBoolean.True
                                                e.RepositoryItem = repspnedit
                                            End If
                                        End If

                                    Else
                                        ' Unlike the first branch, USERGROUP is not excluded here.
                                        ' A non-admin on a locked flag-"3" row therefore gets a
                                        ' read-only text box for every DATATYPE, with no user and
                                        ' group list.
                                        repDynProp_Text.ReadOnly = True
                                        e.RepositoryItem = repDynProp_Text
                                    End If

                                Else
                                    If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "TEXT" Then
                                        repDynProp_Text.ReadOnly = False
                                        e.RepositoryItem = repDynProp_Text
                                    End If
                                    If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "DATE" Then
                                        e.RepositoryItem = repDateedit
                                        repDateedit.EditMask = "d"
                                        repDateedit.EditFormat.FormatType = FormatType.DateTime
                                        repDateedit.EditFormat.FormatString = "d"
                                        repDateedit.DisplayFormat.FormatType = FormatType.DateTime
                                        repDateedit.DisplayFormat.FormatString = "d"
                                        repDateedit.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.True
                                    End If

                                    If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "NUMERIC" Then
                                        If Not gv.GetRowCellValue(e.RowHandle, "MASKTYPE").ToString().ToUpperInvariant() = "NUMERIC_MASK" Then
                                            repspnedit.Mask.EditMask = "[+-]?\d*[\.]?\d*"
                                            repspnedit.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
                                            repspnedit.Mask.UseMaskAsDisplayFormat = True
                                            repspnedit.AllowNullInput = DefaultBoolean.True
                                            e.RepositoryItem = repspnedit
                                        End If
                                    End If
                                End If
                            Else
                                ' STATIC uses the same dslkpstatic table, which Filldslkpstatic
                                ' fills on first use. This time the existing replkpedit_static
                                ' object is rebound rather than a new one being built.
                                If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "STATIC" Then
                                    If dslkpstatic.Tables.Contains(PID) = False Then 'PID Created Datset holds static property value
                                        Filldslkpstatic(PID)
                                    End If
                                    ' An empty table leaves replkpedit_static bound as before; it
                                    ' is still assigned to the cell below.
                                    If dslkpstatic.Tables(PID).Rows.Count > 0 Then
                                        With replkpedit_static
                                            .DataSource = dslkpstatic.Tables(PID)
                                            .PopulateViewColumns()
                                            .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                            .DisplayMember = dslkpstatic.Tables(PID).Columns(2).ToString()
                                            .ValueMember = dslkpstatic.Tables(PID).Columns(1).ToString()

                                            .TextEditStyleEx = TextEditStyles.DisableTextEditor
                                            .ImmediatePopup = False
                                            .AutoHeight = False
                                            .NullText = " "
                                            .ReadOnly = False
                                            .ShowFooter = False
                                            .View.OptionsView.ShowIndicator = False
                                            ' The popup is sorted by column 2, the display column.
                                            .View.Columns(dslkpstatic.Tables(PID).Columns(2).ToString()).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                            .View.OptionsView.ShowHorizontalLines = DefaultBoolean.False
                                            .View.OptionsView.ShowVerticalLines = DefaultBoolean.False
                                            .BestFitMode = BestFitMode.BestFitResizePopup
                                            .View.OptionsView.ShowColumnHeaders = False
                                            .AutoComplete = False
                                            If .View.Columns.Count > 0 Then
                                                .View.Columns(0).Visible = False
                                            End If

                                            If .View.Columns.Count > 1 Then
                                                .View.Columns(1).Visible = False
                                            End If
                                            .PopupFormMinSize = New System.Drawing.Size(200, 100)
                                            .PopupFormSize = New System.Drawing.Size(200, 200)
                                            If .View.Columns.Contains(.View.Columns("Edit")) Then
                                                .View.Columns("Edit").Width = 25.0 * ScaleFactor
                                                .View.Columns("Edit").OptionsColumn.FixedWidth = True
                                            End If
                                        End With


                                    End If
                                    e.RepositoryItem = replkpedit_static
                                    Dim gvLookup = New GridView()
                                    gvLookup = CType(replkpedit_static, RepositoryItemGridLookUpEdit).View
                                    ' replkpedit_static is reused across edits, so each handler is
                                    ' removed before it is added again. RemoveHandler with a new
                                    ' delegate to the same method removes the earlier
                                    ' subscription, leaving one per event however often the cell
                                    ' is edited.
                                    RemoveHandler gvLookup.MouseMove, New MouseEventHandler(AddressOf GVLOOKUP_MouseMove)
                                    AddHandler gvLookup.MouseMove, New MouseEventHandler(AddressOf GVLOOKUP_MouseMove)
                                    RemoveHandler gvLookup.CustomDrawCell, New RowCellCustomDrawEventHandler(AddressOf GVLOOKUP_CustomDrawCell)
                                    AddHandler gvLookup.CustomDrawCell, New RowCellCustomDrawEventHandler(AddressOf GVLOOKUP_CustomDrawCell)
                                    RemoveHandler gvLookup.MouseUp, New MouseEventHandler(AddressOf gvlookup_MouseUp)
                                    AddHandler gvLookup.MouseUp, New MouseEventHandler(AddressOf gvlookup_MouseUp)
                                End If

                                If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "DATE" Then
                                    e.RepositoryItem = repDateedit
                                    repDateedit.EditMask = "d"
                                    repDateedit.EditFormat.FormatType = FormatType.DateTime
                                    repDateedit.EditFormat.FormatString = "d"
                                    repDateedit.DisplayFormat.FormatType = FormatType.DateTime
                                    repDateedit.DisplayFormat.FormatString = "d"
                                    repDateedit.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.True

                                End If

                                ' NUMERIC with MASKTYPE NUMERIC_MASK again keeps the column's
                                ' default editor; any other mask type gets the shared spin editor
                                ' with the regular-expression mask.
                                If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "NUMERIC" Then
                                    If Not gv.GetRowCellValue(e.RowHandle, "MASKTYPE").ToString().ToUpperInvariant() = "NUMERIC_MASK" Then
                                        repspnedit.Mask.EditMask = "[+-]?\d*[\.]?\d*"
                                        repspnedit.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
                                        repspnedit.Mask.UseMaskAsDisplayFormat = True
                                        repspnedit.AllowNullInput = DefaultBoolean.True
                                        e.RepositoryItem = repspnedit
                                    End If
                                End If

                                ' TEXT shows stored values from the PROPERTYVALUE table, with a
                                ' blank first row and the cell's value appended with PID -21. When
                                ' no table is cached, the stored values are loaded regardless of
                                ' UNIQUEVAL.
                                If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "TEXT" Then
                                    repLkpupEdit = New RepositoryItemCustomGridLookUpEdit()

                                    e.RepositoryItem = repLkpupEdit
                                    If dslkp.Tables.Contains(PID) = False Then
                                        Dim QueryStr As String = "SELECT PID, PROPERTYVALUE P2,PROPERTYVALUE P1 FROM PROPERTYVALUE WHERE PROPERTYID ='" & Replace(PID, "'", "''") & "' ORDER BY PROPERTYVALUE"
                                        ' The code reads dslkp.Tables(PID) next, so it relies on
                                        ' cmdDataset adding the result under that name.
                                        ObjDB.cmdDataset(QueryStr, dslkp, PID)
                                        Dim drBlank As DataRow = dslkp.Tables(PID).NewRow()
                                        drBlank("PID") = 0
                                        drBlank("P1") = ""
                                        drBlank("P2") = ""
                                        dslkp.Tables(PID).Rows.InsertAt(drBlank, 0)

                                        If (gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")) IsNot DBNull.Value) AndAlso Not (gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")).ToString().Trim() = String.Empty) Then
                                            Dim dr As DataRow = dslkp.Tables(PID).NewRow()
                                            dr("PID") = -21
                                            dr("P1") = gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")).ToString().Trim()
                                            dr("P2") = gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")).ToString().Trim()
                                            dslkp.Tables(PID).Rows.Add(dr)
                                        End If
                                    End If
                                    With repLkpupEdit
                                        .DataSource = dslkp.Tables(PID)
                                        .PopulateViewColumns()
                                        .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                        ' Captions come from resources even though headers are
                                        ' hidden further down. The first two columns are hidden;
                                        ' column 2 is shown and column 1 is stored, and both carry
                                        ' the same value text.
                                        .View.Columns(0).Caption = "PID"
                                        .View.Columns(1).Caption = My.Resources.repLkup_col1_cap
                                        .View.Columns(2).Caption = My.Resources.repLkup_col2_cap

                                        .View.Columns(dslkp.Tables(PID).Columns(0).ToString()).Visible = False
                                        .View.Columns(dslkp.Tables(PID).Columns(1).ToString()).Visible = False
                                        .DisplayMember = dslkp.Tables(PID).Columns(2).ToString()
                                        .ValueMember = dslkp.Tables(PID).Columns(1).ToString()
                                        .TextEditStyleEx = TextEditStyles.Standard
                                        .ImmediatePopup = True
                                        .AutoHeight = False
                                        .PopupFormMinSize = New System.Drawing.Size(200, 100)
                                        .PopupFormSize = New System.Drawing.Size(200, 200)

                                        .AutoComplete = False

                                        .BestFitMode = BestFitMode.BestFitResizePopup
                                        .View.Columns(dslkp.Tables(PID).Columns(2).ToString()).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                        .View.OptionsView.ShowIndicator = False
                                        .View.OptionsView.ShowHorizontalLines = DefaultBoolean.False
                                        .View.OptionsView.ShowVerticalLines = DefaultBoolean.False
                                        .NullText = " "
                                        .ReadOnly = False
                                        .ShowFooter = False
                                        .View.OptionsView.ShowColumnHeaders = False
                                        .View.BestFitColumns(True)
                                    End With
                                    ' Typed text that is not in the list goes to
                                    ' repLkpupEdit_ProcessNewValue, which is subscribed once on
                                    ' this new item.
                                    AddHandler repLkpupEdit.ProcessNewValue, New DevExpress.XtraEditors.Controls.ProcessNewValueEventHandler(AddressOf repLkpupEdit_ProcessNewValue)
                                End If

                                ' USERGROUP without a definition: as in the first branch, the list
                                ' comes from IDX_USERGROUP_STRING called with the row's
                                ' DYNAMIC_TAGS.
                                If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "USERGROUP" Then
                                    PID = CStr(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYID")))
                                    Dim bolisLeadprop As Boolean
                                    If dtExt_prop.Rows.Count = 0 Then
                                        bolisLeadprop = False
                                    Else
                                        For Each drprop As DataRow In dtExt_prop.Rows
                                            If CStr(drprop("PROPERTYIDS")).Split(","c).Contains(PID) Then
                                                bolisLeadprop = True
                                            End If
                                        Next
                                    End If
                                    repLkpupEdit_UG = New RepositoryItemCustomGridLookUpEdit()

                                    If gv.GetRowCellValue(e.RowHandle, "LOCKED") = True AndAlso Not ISADMIN Then
                                        repLkpupEdit_UG.ReadOnly = True
                                    Else
                                        repLkpupEdit_UG.ReadOnly = False
                                    End If
                                    ' And binds tighter than Or, so the test reads: no cached
                                    ' table, or (USERGROUP and not in arrDepUserGrpFilled).
                                    ' DATATYPE is USERGROUP inside this block, and this path never
                                    ' adds the id to arrDepUserGrpFilled. The list is therefore
                                    ' rebuilt on each edit unless a lead-property load has marked
                                    ' the id.
                                    If Not dslkp.Tables.Contains(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYID")).ToString()) Or gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "USERGROUP" And Not arrDepUserGrpFilled.Contains(PID) Then
                                        Dim dtuserGrp As DataTable
                                        dtuserGrp = New DataTable(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYID")).ToString())
                                        dtuserGrp.Columns.Add("UIMG", System.Type.GetType("System.Byte[]"))
                                        dtuserGrp.Columns.Add("UID", System.Type.GetType("System.String"))
                                        dtuserGrp.Columns.Add("UNAME", System.Type.GetType("System.String"))

                                        If gv.GetRowCellValue(e.RowHandle, gv.Columns("DYNAMIC_TAGS")).ToString <> "" Then
                                            Dim strcmd As String = gv.GetRowCellValue(e.RowHandle, gv.Columns("DYNAMIC_TAGS")).ToString

                                            Dim dtuserGrp1 As New DataTable


                                            If bolisLeadprop = False Then
                                                dtuserGrp1 = ObjDB.cmdDataTable("SELECT * FROM DBO.IDX_USERGROUP_STRING(N'" & Replace(strcmd, "'", "''") & "')")
                                            ElseIf bolisLeadprop = True AndAlso gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")).ToString() = "" Then
                                                dtuserGrp1.Rows.Clear()
                                            ElseIf bolisLeadprop = True AndAlso gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")).ToString() <> "" Then
                                                dtuserGrp1.Rows.Clear()
                                                If dtuserGrp1.Columns.Count = 0 Then
                                                    dtuserGrp1.Columns.Add("ID", System.Type.GetType("System.String"))
                                                    dtuserGrp1.Columns.Add("NAME", System.Type.GetType("System.String"))
                                                End If
                                                Dim drnew As DataRow = dtuserGrp1.NewRow
                                                drnew("ID") = gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYVALUE")).ToString()
                                                If drnew("ID").ToString().StartsWith("UR") Then
                                                    drnew("NAME") = ObjDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + Replace(drnew("ID").ToString(), "'", "''") + "'", False)
                                                ElseIf drnew("ID").ToString().StartsWith("GR") Then
                                                    drnew("NAME") = ObjDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + Replace(drnew("ID").ToString(), "'", "''") + "'", False)
                                                End If
                                                dtuserGrp1.Rows.Add(drnew)
                                            End If


                                            For Each dr As DataRow In dtuserGrp1.Rows
                                                Dim imgconvert As New System.Drawing.ImageConverter
                                                If dr("ID").ToString().StartsWith("UR") Then
                                                    Dim newRow As DataRow = dtuserGrp.NewRow
                                                    newRow("UIMG") = CType(imgconvert.ConvertTo(My.Resources.user, GetType(Byte())), Byte())
                                                    newRow("UID") = dr("ID").ToString().Trim()
                                                    newRow("UNAME") = dr("NAME").ToString().Trim()
                                                    dtuserGrp.Rows.Add(newRow)
                                                ElseIf dr("ID").ToString().StartsWith("GR") Then
                                                    Dim newRow As DataRow = dtuserGrp.NewRow
                                                    newRow("UIMG") = CType(imgconvert.ConvertTo(My.Resources.group_1, GetType(Byte())), Byte())
                                                    newRow("UID") = dr("ID").ToString().Trim()
                                                    newRow("UNAME") = dr("NAME").ToString().Trim()
                                                    dtuserGrp.Rows.Add(newRow)
                                                End If
                                            Next

                                            ' The blank entry goes first and the view is sorted by
                                            ' UNAME, as in the first branch, so the cleared choice
                                            ' sits at the top.
                                            Dim newDefault As DataRow = dtuserGrp.NewRow
                                            newDefault("UIMG") = DBNull.Value
                                            newDefault("UID") = ""
                                            newDefault("UNAME") = ""
                                            dtuserGrp.Rows.InsertAt(newDefault, 0)
                                            dtuserGrp.DefaultView.Sort = ("UNAME ASC")
                                            ' The rebuilt table replaces any table cached for this
                                            ' id, so the earlier list is dropped.
                                            If dslkp.Tables.Contains(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYID")).ToString()) Then
                                                dslkp.Tables.Remove(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYID")).ToString())
                                            End If
                                            dslkp.Tables.Add(dtuserGrp)

                                        End If
                                    End If
                                    ' The popup columns and binding match the first branch: an
                                    ' icon column, the hidden id as value and the name as display,
                                    ' sorted by name.
                                    Dim repPicture As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                                    repPicture = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                                    repPicture.ReadOnly = True
                                    repPicture.NullText = " "

                                    With repLkpupEdit_UG

                                        Dim col0 As New DevExpress.XtraGrid.Columns.GridColumn
                                        col0.FieldName = "UIMG"
                                        col0.Caption = "UIMG"
                                        col0.VisibleIndex = 0
                                        Dim col1 As New DevExpress.XtraGrid.Columns.GridColumn
                                        col1.FieldName = "UID"
                                        col1.Caption = "UID"
                                        col1.VisibleIndex = 1
                                        Dim col2 As New DevExpress.XtraGrid.Columns.GridColumn
                                        col2.FieldName = "UNAME"
                                        col2.Caption = "UNAME"
                                        col2.VisibleIndex = 2

                                        With .View
                                            .Columns.Clear()
                                            .Columns.Add(col1)
                                            .Columns.Add(col2)
                                            .Columns.Add(col0)
                                            .OptionsView.ShowGroupPanel = False
                                        End With

                                        .DisplayMember = "UNAME"
                                        .ValueMember = "UID"
                                        .DataSource = dslkp.Tables(gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYID")).ToString())
                                        .View.OptionsView.ShowColumnHeaders = False
                                        .TextEditStyleEx = TextEditStyles.DisableTextEditor
                                        .ImmediatePopup = True

                                        .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                        .PopupFormMinSize = New System.Drawing.Size(200, 100)
                                        .PopupFormSize = New System.Drawing.Size(200, 200)
                                        .AutoComplete = False
                                        .ShowFooter = False
                                        .View.OptionsView.ShowIndicator = False
                                        .View.OptionsView.ShowHorizontalLines = DefaultBoolean.False
                                        .View.OptionsView.ShowVerticalLines = DefaultBoolean.False
                                        .View.BestFitColumns()
                                        .BestFitMode = BestFitMode.BestFitResizePopup
                                        .View.Columns("UNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                        .View.Columns("UIMG").Width = 20
                                        .View.Columns("UIMG").ColumnEdit = repPicture
                                        .NullText = " "
                                        .View.Columns("UID").Visible = False
                                    End With


                                    e.RepositoryItem = repLkpupEdit_UG
                                End If
                            End If
                        ElseIf isLeadprop And gv.GetRowCellValue(e.RowHandle, gv.Columns("PROPERTYFLAG")) = "3" And Not String.IsNullOrEmpty(e.CellValue.ToString()) Then
                            If gv.GetRowCellValue(e.RowHandle, "LOCKED") = True And Not ISADMIN Then

                                repDynProp_Text.ReadOnly = True
                                e.RepositoryItem = repDynProp_Text
                            Else
                                ' Sometimes the loop assigned a lookup but bound no list, for
                                ' example when a DEPENDENTON value is still empty and the query
                                ' keeps its placeholder. The item then has no DataSource, so a
                                ' one-row list holding the current value is bound, letting the
                                ' cell show and keep that value.
                                If TypeOf e.RepositoryItem Is RepositoryItemCustomGridLookUpEdit Then
                                    Dim objLkpupEditList As RepositoryItemCustomGridLookUpEdit = TryCast(e.RepositoryItem, RepositoryItemCustomGridLookUpEdit)
                                    If objLkpupEditList.DataSource Is Nothing Then
                                        Dim dtListvalue As New DataTable()
                                        dtListvalue.Columns.Add("P1", System.Type.GetType("System.String"))
                                        dtListvalue.Columns.Add("P2", System.Type.GetType("System.String"))
                                        Dim drBlank As DataRow = dtListvalue.NewRow()
                                        ' P1 is the text shown and P2, hidden, is the stored
                                        ' value. P2 keeps the cell's original object rather than
                                        ' its text.
                                        drBlank("P1") = e.CellValue.ToString()
                                        drBlank("P2") = e.CellValue
                                        dtListvalue.Rows.Add(drBlank)
                                        objLkpupEditList.DataSource = dtListvalue
                                        With objLkpupEditList
                                            .PopulateViewColumns()
                                            .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                            .View.Columns(dtListvalue.Columns("P2").ToString()).Visible = False
                                            .DisplayMember = dtListvalue.Columns(0).ToString()
                                            .ValueMember = dtListvalue.Columns(1).ToString()
                                            .TextEditStyleEx = TextEditStyles.Standard
                                            .ImmediatePopup = False
                                            .AutoHeight = False
                                            .PopupFormMinSize = New System.Drawing.Size(200, 100)
                                            .PopupFormSize = New System.Drawing.Size(200, 200)
                                            .AutoComplete = True
                                            .BestFitMode = BestFitMode.BestFitResizePopup
                                            .View.Columns(dtListvalue.Columns(0).ToString()).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                            .View.OptionsView.ShowIndicator = False
                                            .View.OptionsView.ShowHorizontalLines = DefaultBoolean.False
                                            .View.OptionsView.ShowVerticalLines = DefaultBoolean.False
                                            .NullText = " "
                                            .ReadOnly = False
                                            .ShowFooter = False
                                            .View.OptionsView.ShowColumnHeaders = False
                                            .View.BestFitColumns(True)
                                        End With
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' EXTERNAL rows in this branch use the same cached dslkpstatic_Ext lists as
                    ' the first branch. Here the popup settings are applied to the new item before
                    ' the list is bound.
                    If gv.GetRowCellValue(e.RowHandle, gv.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "EXTERNAL" Then
                        replkpedit_Ext = New RepositoryItemCustomGridLookUpEdit()
                        With replkpedit_Ext
                            .ImmediatePopup = True
                            .TextEditStyleEx = TextEditStyles.DisableTextEditor
                            .NullText = " "
                            .ShowFooter = False
                            .View.OptionsView.ShowColumnHeaders = False
                            .AutoHeight = False
                            .PopupWidthMode = PopupWidthMode.UseEditorWidth
                            .PopupFormMinSize = New System.Drawing.Size(200, 100)
                            .PopupFormSize = New System.Drawing.Size(200, 200)
                            .AutoComplete = True
                            .ShowFooter = False
                            .View.OptionsView.ShowIndicator = False
                            .View.OptionsView.ShowHorizontalLines = DefaultBoolean.False
                            .View.OptionsView.ShowVerticalLines = DefaultBoolean.False
                            .NullText = " "
                            .ReadOnly = False
                            .View.BestFitColumns(True)

                        End With
                        e.RepositoryItem = replkpedit_Ext
                        ' The list is loaded once per property id through the query text in
                        ' EXTERNAL_PROPERTIES and GETVALUES. dslkpstatic_Ext is reassigned to the
                        ' returned dataset, as in the first branch.
                        If Not dslkpstatic_Ext.Tables.Contains(PID) Then
                            Dim Qry As String = CStr(ObjDB.cmdExecuteScalar("SELECT QUERY FROM EXTERNAL_PROPERTIES WHERE PROPERTYID='" & Replace(PID, "'", "''") & "'", False))
                            Dim htInputLKP As New ArrayList
                            Dim htValueLKP As New ArrayList
                            htInputLKP.Add("QUERY")
                            htValueLKP.Add(Qry)
                            dslkpstatic_Ext = ObjDB.storeProcedureDataset("GETVALUES", htInputLKP, htValueLKP, PID, Nothing, Nothing, Nothing)
                        End If
                        ' Column 0 is both display and value. An entry with an empty string is
                        ' appended unless the last row of the cached table is already blank.
                        If dslkpstatic_Ext.Tables(PID).Rows.Count > 0 Then
                            If Not dslkpstatic_Ext.Tables(PID).Rows(dslkpstatic_Ext.Tables(PID).Rows.Count - 1)(0).ToString() = "" Then
                                Dim nullrw As DataRow = dslkpstatic_Ext.Tables(PID).NewRow()
                                nullrw(0) = ""
                                dslkpstatic_Ext.Tables(PID).Rows.Add(nullrw)
                            End If
                            With replkpedit_Ext
                                .DataSource = dslkpstatic_Ext.Tables(PID)
                                .PopulateViewColumns()
                                .DisplayMember = dslkpstatic_Ext.Tables(PID).Columns(0).ToString()
                                .ValueMember = dslkpstatic_Ext.Tables(PID).Columns(0).ToString()
                                .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                .View.OptionsView.ShowColumnHeaders = False
                                .AutoHeight = False
                                .PopupFormMinSize = New System.Drawing.Size(200, 100)
                                .PopupFormSize = New System.Drawing.Size(200, 200)
                                .ShowFooter = False
                                .View.OptionsView.ShowIndicator = False
                                .View.OptionsView.ShowHorizontalLines = DefaultBoolean.False
                                .View.OptionsView.ShowVerticalLines = DefaultBoolean.False
                                .BestFitMode = BestFitMode.BestFitResizePopup
                                ' The popup is sorted by column 0, which is both display and
                                ' value, so the empty entry appended above is placed at the top.
                                .View.Columns(dslkpstatic_Ext.Tables(PID).Columns(0).ToString()).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                .NullText = " "
                                .ReadOnly = False

                                .View.BestFitColumns(True)
                            End With

                        End If

                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception ends the handler early. An editor already assigned to e.RepositoryItem
            ' stays in place, so the cell may open with a partly configured item. The full
            ' exception text is logged, and it is shown in a message box only when show_error is
            ' True.
            WriteLog(ex.ToString())
            If show_error = True Then
                MsgBox(ex.ToString())
            End If
        End Try

    End Sub

#End Region
#End Region
End Class
