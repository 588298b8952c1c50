' Chooses and sets up the editor that a gvProfile cell in the PROPERTYVALUE column uses each time
' it enters editing, through the grid's CustomRowCellEditForEditing event. The path splits on
' whether dtExt_prop holds any configured rows. Without them, the row's DATATYPE alone selects a
' text box, a lookup over values stored in the PROPERTYVALUE table, a static list, a date popup or
' a numeric editor. With them, the first row whose PROPERTYIDS names the property runs its QUERY
' through the GETVALUES stored procedure, first filling {id} placeholders from dtProp when
' DEPENDENTON lists other properties. Built lists are cached as tables named by property id in the
' form's dslkp and dslkpstatic datasets, and arrDepUserGrpFilled records USERGROUP tables whose
' names and icons are filled. Shared items such as repspnedit, repDateedit and replkpedit_static
' keep the settings made here for later cells, while properties named by no configured row fall
' back to datatype editors.
Imports System.Data.SqlClient
Imports MelraNexApp

Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DV.BL
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports System.Data.OleDb
Imports OpenVault.MelraNex.DB
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Controls
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils.Drawing
Imports DevExpress.Utils.Svg
Imports DevExpress.Data
Imports DevExpress.XtraGrid.Menu
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.Utils.Frames
Imports System.Data.Common
Imports GalbeRio
Imports DevExpress.XtraEditors.Filtering
Imports DevExpress.XtraEditors.Filtering.Templates

Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Picks the in-cell editor for a profile row's value from its DATATYPE and from any query
    ''' row in dtExt_prop that lists its property id. Lists are cached per property id in dslkp
    ''' and dslkpstatic.
    ''' </summary>
    Private Sub gvProfile_CustomRowCellEditForEditing(sender As Object, e As CustomRowCellEditEventArgs) Handles gvProfile.CustomRowCellEditForEditing
        ''To show Repository Items in Grid Column Cell
        Dim vwSelectedView As GridView
        ' Everything below runs inside one Try. An exception at any step, such as a failed query
        ' or a missing lookup table, therefore skips all the configuration that follows it for
        ' this cell, not only the step that failed.
        Try
            ' The cast is direct, so a sender that is not a GridView raises InvalidCastException
            ' into the Catch block. Every later column and cell read goes through this view and
            ' e.RowHandle.
            vwSelectedView = CType(sender, GridView)
            ' Only the PROPERTYVALUE column gets a per-row editor. Other columns keep their
            ' own editors.
            If e.Column Is vwSelectedView.Columns("PROPERTYVALUE") Then
                ' The column test above compares column objects by reference with Is, so it
                ' matches only the view's own PROPERTYVALUE column instance. A cell in any other
                ' column leaves the handler with no editor chosen.
                Dim pid As String
                ' pid is the text of the row's PROPERTYID cell and is the key for every cache used
                ' below. A DBNull cell becomes an empty string through ToString, which is the case
                ' the blank-id check handles. A Nothing value would make ToString throw instead.
                pid = vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYID")).ToString

                ' With no configured query rows, the editor depends on the datatype alone, and
                ' lists come from values stored in PROPERTYVALUE.
                If dtExt_prop.Rows.Count = 0 Then
                    ' A row with no property id gets a read-only text box that cannot take
                    ' focus. The datatype checks below still run for it.
                    If pid = "" Then
                        Dim r As New RepositoryItemTextEdit
                        r.ReadOnly = True
                        r.AllowFocused = False
                        e.RepositoryItem = r

                    End If
                    ' DATATYPE is upper-cased with Cl_En before each comparison, so "text", "Text"
                    ' and "TEXT" all select this branch. The same cell is read and upper-cased
                    ' again for every datatype test that follows, each made on its own.
                    If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "TEXT" Then
                        ' Property ids starting with "DV" get a plain text box without a list.
                        If pid.StartsWith("DV") Then

                            ' The prefix test is case-sensitive and looks only at the start of the
                            ' id: "DV12" gets this plain box, while "dv12" or "XDV1" goes to the
                            ' lookup path.
                            Dim chkrp As New RepositoryItemTextEdit
                            e.RepositoryItem = chkrp

                        Else
                            ' A new item is stored in the form field repLkpupEdit on every open,
                            ' so after this line the field refers to this cell's editor, and list
                            ' settings made for one cell do not carry into another.
                            repLkpupEdit = New RepositoryItemGridLookUpEdit

                            ' The item is handed to the grid before it is configured. Because
                            ' e.RepositoryItem refers to the same object, the settings made
                            ' further down still reach the editor the grid shows.
                            e.RepositoryItem = repLkpupEdit

                            ' Lookup tables are cached in dslkp by property id and built once.
                            ' The rows added below reflect the cell as it was when the table
                            ' was first built.
                            If Not dslkp.Tables.Contains(pid) Then
                                ' A null UNIQUEVAL counts as not unique.
                                If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("UNIQUEVAL")) Is DBNull.Value OrElse vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("UNIQUEVAL")) = False Then
                                    ' The column order PID, P2, P1 is relied on by index
                                    ' below: 0 is PID, 1 (P2) is the value member and 2 (P1)
                                    ' the display member. Both hold the same text, so the cell
                                    ' stores the text it shows.
                                    Dim sql As String = "SELECT PID, PROPERTYVALUE P2,PROPERTYVALUE P1 FROM PROPERTYVALUE WHERE " _
                                        + "PROPERTYID ='" & pid.Replace("'", "''") & "' ORDER BY PROPERTYVALUE"
                                    ' The call is given pid as the table name, and the lines that
                                    ' follow index dslkp.Tables(pid) directly, so they rely on it
                                    ' leaving a table under that name even when the query returns
                                    ' no rows.
                                    objDB.cmdDataset(sql, dslkp, pid)
                                    ' A blank row with PID 0 sits at the top so the user can
                                    ' clear the value.
                                    Dim drNew = dslkp.Tables(pid).NewRow
                                    ' InsertAt 0 puts the blank row ahead of the ORDER BY results.
                                    ' It is added even when the query returns nothing, which
                                    ' leaves a one-row list holding only the empty choice.
                                    drNew("PID") = 0
                                    drNew("P1") = ""
                                    drNew("P2") = ""
                                    dslkp.Tables(pid).Rows.InsertAt(drNew, 0)
                                    ' The cell's current non-blank value is appended with PID
                                    ' -21, so the list holds it when the table is built.
                                    If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")) IsNot DBNull.Value Then
                                        ' Trim is applied both in this test and in the stored
                                        ' text, so a cell holding "  Red " adds the row Red, and a
                                        ' cell of only spaces adds nothing.
                                        If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")).ToString.Trim <> String.Empty Then
                                            Dim drnew1 = dslkp.Tables(pid).NewRow
                                            drnew1("PID") = -21
                                            drnew1("P1") = vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")).ToString.Trim
                                            drnew1("P2") = vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")).ToString.Trim
                                            dslkp.Tables(pid).Rows.Add(drnew1)
                                        End If
                                    End If
                                Else
                                    ' A unique-valued property runs no query. Its list holds
                                    ' only the blank row and the cell's own value, so values
                                    ' used by other documents are not offered.
                                    If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("UNIQUEVAL")) = True Then
                                        ' This table is built only when UNIQUEVAL compared equal
                                        ' to True. The outer test uses OrElse so its DBNull check
                                        ' runs first, because comparing a DBNull UNIQUEVAL with
                                        ' False would throw InvalidCastException. The table is
                                        ' named pid, so the cache check and the binding below find
                                        ' it under the same key a query-built table uses.
                                        Dim dt1 As New DataTable(pid)
                                        ' A column added without a type defaults to String, so in
                                        ' this table the blank row's 0 and the cell row's -21 are
                                        ' stored as text.
                                        dt1.Columns.Add("PID")
                                        dt1.Columns.Add("P1", Type.GetType("System.String"))
                                        dt1.Columns.Add("P2", Type.GetType("System.String"))
                                        ' Once the table is in dslkp, the Contains test above
                                        ' skips this whole block on later opens, and they bind the
                                        ' two-row table as built here.
                                        dslkp.Tables.Add(dt1)
                                        Dim drNew = dslkp.Tables(pid).NewRow
                                        drNew("PID") = 0
                                        drNew("P1") = ""
                                        drNew("P2") = ""
                                        dslkp.Tables(pid).Rows.InsertAt(drNew, 0)
                                        If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")) IsNot DBNull.Value Then
                                            If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")).ToString.Trim <> String.Empty Then
                                                Dim drnew1 = dslkp.Tables(pid).NewRow
                                                drnew1("PID") = -21
                                                drnew1("P1") = vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")).ToString.Trim
                                                drnew1("P2") = vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")).ToString.Trim
                                                dslkp.Tables(pid).Rows.Add(drnew1)
                                            End If
                                        End If

                                    End If
                                End If
                            End If

                            ' This binding block runs on every open, whether the table was just
                            ' built or came from the cache, so a cached table is bound to the
                            ' fresh item each time.
                            With repLkpupEdit
                                .DataSource = dslkp.Tables(pid)
                                ' PopulateViewColumns makes one view column per data column in
                                ' table order, which is what lets the hiding further down choose
                                ' columns by index.
                                .PopulateViewColumns()
                                .View.OptionsView.ShowColumnHeaders = False
                                ' Columns(2) and Columns(1) come from the table, so for a
                                ' query-built table they are P1 and P2. The hand-built
                                ' unique-value table has the order PID, P1, P2 instead, so there
                                ' display and value fall on P2 and P1, and the index-based hiding
                                ' below leaves P2 visible. Both columns hold the same text, so the
                                ' cell shows and stores the same string either way.
                                .DisplayMember = dslkp.Tables(pid).Columns(2).ToString
                                .ValueMember = dslkp.Tables(pid).Columns(1).ToString
                                ' Standard style lets the user type a value. ImmediatePopup
                                ' False keeps the list closed until the user opens it.
                                .TextEditStyle = TextEditStyles.Standard
                                .ImmediatePopup = False

                                .PopupWidthMode = PopupWidthMode.UseEditorWidth

                                ' StartsWith filtering narrows the popup to values that begin with
                                ' the typed text. Typing "Re" keeps "Red" and "Reed" but drops
                                ' "Bored".
                                .PopupFilterMode = PopupFilterMode.StartsWith
                                .AutoHeight = False

                                ' The minimum and the initial popup size are both 200 by 100
                                ' pixels, so the popup opens at its smallest allowed size.
                                .PopupFormMinSize = New System.Drawing.Size(200, 100)

                                .PopupFormSize = New System.Drawing.Size(200, 100)
                                ' With AutoComplete off, typed text is not completed from the
                                ' first matching value, so what the user types stays as typed
                                ' until a row is picked or the text is taken as a new value.
                                .AutoComplete = False
                                .ShowFooter = False
                                .View.OptionsView.ShowIndicator = False
                                .View.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.False
                                .View.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.False
                                .BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup

                                ' A single space as NullText shows an empty cell instead of
                                ' the default null text.
                                .NullText = " "
                                .ReadOnly = False

                                ' Best fit runs after the data source and members are set, so
                                ' column widths follow the loaded values. The hiding below then
                                ' removes two of the fitted columns.
                                .View.BestFitColumns(True)
                                ' PID and P2 are hidden and only P1 stays visible. The Count
                                ' guards cover a view built with fewer columns.
                                If .View.Columns.Count > 0 Then .View.Columns(0).Visible = False
                                If .View.Columns.Count > 1 Then .View.Columns(1).Visible = False

                            End With

                            Dim edit As New GridView

                            edit = CType(repLkpupEdit.View, GridView)

                            ' Typed text not found in the list goes to
                            ' repLkpupEdit_ProcessNewValue. Each new item gets its own
                            ' handler.
                            AddHandler repLkpupEdit.ProcessNewValue, AddressOf repLkpupEdit_ProcessNewValue

                        End If
                    End If
                    ' This test runs even when the TEXT branch above matched. Since DATATYPE holds
                    ' one value, at most one of these sequential datatype checks assigns an
                    ' editor, and a row with a blank id keeps its read-only box only when none of
                    ' them matches.
                    If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "STATIC" Then

                        ' Because of this cache check, the query runs once per property id for
                        ' dslkpstatic. Later opens bind the same table, blank row included.
                        If Not dslkpstatic.Tables.Contains(pid) Then
                            Dim sql As String = "SELECT PID, PROPERTYVALUE P2,PROPERTYVALUE P1 " _
                                + " FROM PROPERTYVALUE WHERE " _
                                + "PROPERTYID ='" & pid.Replace("'", "''") & "' ORDER BY PROPERTYVALUE"

                            ' As with the TEXT list, the lines after this rely on the call leaving
                            ' a table named pid in dslkpstatic.
                            objDB.cmdDataset(sql, dslkpstatic, pid)
                            Dim drNew = dslkpstatic.Tables(pid).NewRow
                            ' Static lists get a blank row with PID "-8" at the top so the
                            ' value can be cleared. They are cached in dslkpstatic, apart from
                            ' dslkp.
                            drNew("PID") = "-8"
                            drNew("P1") = ""
                            drNew("P2") = ""
                            dslkpstatic.Tables(pid).Rows.InsertAt(drNew, 0)
                        End If

                        ' A table just built here holds at least the blank row, so this test can
                        ' fail only for a cached table with no rows. In that case the assignment
                        ' below hands the grid whatever replkpedit_static currently refers to.
                        If dslkpstatic.Tables(pid).Rows.Count > 0 Then
                            ' A new ProfileProperty.RepositoryItemCustomGridLookUpEdit is made on
                            ' each open in this branch, unlike the fallback STATIC path, which
                            ' reconfigures the existing one.
                            replkpedit_static = New ProfileProperty.RepositoryItemCustomGridLookUpEdit
                            With replkpedit_static

                                .DataSource = dslkpstatic.Tables(pid)

                                .PopulateViewColumns()

                                ' Display is column 2 (P1) and value is column 1 (P2) of the query
                                ' result. Both hold the same PROPERTYVALUE text, so the stored
                                ' value equals the one shown.
                                .DisplayMember = dslkpstatic.Tables(pid).Columns(2).ToString
                                .ValueMember = dslkpstatic.Tables(pid).Columns(1).ToString
                                ' Static lists are pick-only, and the popup opens as soon as
                                ' the editor is entered.
                                .TextEditStyle = TextEditStyles.DisableTextEditor
                                .ImmediatePopup = True
                                .AutoHeight = False

                                .View.OptionsView.ShowColumnHeaders = False
                                .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                .NullText = " "
                                .ReadOnly = False
                                .ShowFooter = False

                                .AutoHeight = False
                                .PopupFormMinSize = New System.Drawing.Size(200, 100)

                                ' This popup opens 250 pixels wide, wider than the 200 used by the
                                ' other lists, while its minimum stays 200 by 100.
                                .PopupFormSize = New System.Drawing.Size(250, 100)

                                .AutoComplete = False
                                .ShowFooter = False
                                .View.OptionsView.ShowIndicator = False
                                .View.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.False
                                .View.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.False
                                .BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
                                ' An ascending text sort on the display column keeps the empty
                                ' row first.
                                .View.Columns(dslkpstatic.Tables(pid).Columns(2).ToString).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                .NullText = " "
                                .ReadOnly = False
                                .View.BestFitColumns(True)
                                ' Hiding by index assumes the view columns follow the table order
                                ' PID, P2, P1. That leaves P1, the column the sort above was set
                                ' on, as the only visible one.
                                If .View.Columns.Count > 0 Then .View.Columns(0).Visible = False
                                If .View.Columns.Count > 1 Then .View.Columns(1).Visible = False
                            End With
                        End If

                        e.RepositoryItem = replkpedit_static
                    End If
                    If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "DATE" Then

                        ' reppopContainerDate and repspnedit are shared items. Settings made
                        ' here apply to every cell that later uses them.
                        reppopContainerDate.AllowNullInput = DevExpress.Utils.DefaultBoolean.True
                        ' Only null input and popup width are set here, and the item's other
                        ' settings are left as they are.
                        reppopContainerDate.PopupWidthMode = PopupWidthMode.UseEditorWidth

                        e.RepositoryItem = reppopContainerDate

                    End If

                    If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "NUMERIC" Then
                        ' Null input lets the user clear the number. No mask is set on this path,
                        ' so repspnedit keeps any regex mask that a fallback cell put on the
                        ' shared item earlier.
                        repspnedit.AllowNullInput = DevExpress.Utils.DefaultBoolean.True

                        e.RepositoryItem = repspnedit

                    End If
                Else
                    ' Only these five datatypes get a configured editor in this branch. A row
                    ' of any other datatype keeps the grid's default.
                    If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "STATIC" Or vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "TEXT" Or vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "DATE" Or vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "NUMERIC" Or vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "USERGROUP" Then
                        ' This branch is taken when dtExt_prop has any row at all, not only a row
                        ' for pid, so every property here goes through the loop and its fallback.
                        ' pfound is set as soon as a row lists pid, before any editor work. A
                        ' property whose query builds no table therefore still counts as found and
                        ' skips the datatype fallback.
                        Dim pfound As Boolean = False
                        For Each rw As DataRow In dtExt_prop.Rows
                            ' PROPERTYIDS lists, comma-separated, the properties filled by
                            ' this row's QUERY.
                            Dim pids As String = CStr(rw("PROPERTYIDS"))
                            ' Split does not trim, so membership is an exact match per entry.
                            ' "P5,P7,P9" finds P7, but "P5, P7" holds " P7" and misses it, and "P"
                            ' matches nothing.
                            If pids.Split(","c).Contains(pid) Then
                                pfound = True
                                If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "USERGROUP" Then
                                    ' A new item per open, so each cell's list binds to its
                                    ' own table.
                                    repLkpupEdit_UG = New RepositoryItemGridLookUpEdit
                                    repLkpupEdit_UG.NullText = " "
                                    e.RepositoryItem = repLkpupEdit_UG

                                    ' The USERGROUP item and the plain item both raise Closed into
                                    ' the same repLkpupEdit_Closed handler, attached once to each
                                    ' new item.
                                    AddHandler repLkpupEdit_UG.Closed, AddressOf repLkpupEdit_Closed
                                Else
                                    ' Every non-USERGROUP datatype in this branch, STATIC, DATE
                                    ' and NUMERIC included, gets a grid lookup instead of its
                                    ' plain editor, because the configured query supplies the
                                    ' list.
                                    repLkpupEdit = New RepositoryItemGridLookUpEdit
                                    repLkpupEdit.NullText = " "
                                    e.RepositoryItem = repLkpupEdit
                                    AddHandler repLkpupEdit.Closed, AddressOf repLkpupEdit_Closed
                                End If

                                ' With an empty DEPENDENTON, QUERY needs no other property's
                                ' value and runs as stored through GETVALUES.
                                If rw("DEPENDENTON").ToString = "" Then

                                    ' And binds tighter than Or in Visual Basic, so this reads
                                    ' as: no cached table for pid, or a USERGROUP property
                                    ' whose user and group columns have not been filled yet. A
                                    ' cached table of any other datatype is reused without
                                    ' running the query again.
                                    If Not dslkp.Tables.Contains(pid) Or vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "USERGROUP" And arrDepUserGrpFilled.Contains(pid) = False Then
                                        ' dtProp must hold a row for pid. Otherwise Select returns
                                        ' an empty array, and indexing it with (0) throws
                                        ' IndexOutOfRangeException into the Catch.
                                        Dim propTyp As String = dtProp.Select("PROPERTYID='" & pid & "'")(0)("DATATYPE")
                                        ' The old table is dropped before the reload so the
                                        ' new result does not clash with it.
                                        If dslkp.Tables.Contains(pid) Then dslkp.Tables.Remove(pid) : dslkp.AcceptChanges()
                                        ' In the single-line If above, both statements after Then
                                        ' belong to the If, so AcceptChanges runs only when a
                                        ' table was actually removed. With no DEPENDENTON there
                                        ' are no placeholders, so QUERY is passed to GETVALUES
                                        ' exactly as stored.
                                        Dim query As String = CStr(rw("QUERY"))
                                        Dim spNames As New ArrayList
                                        Dim spValues As New ArrayList
                                        spNames.Add("QUERY")
                                        spValues.Add(query)
                                        ' dslkp is reassigned to the dataset this call returns,
                                        ' with pid passed as the table name. Everything after this
                                        ' reads dslkp.Tables(pid) from that returned dataset.
                                        dslkp = objDB.storeProcedureDataset("GETVALUES", spNames, spValues, pid, Nothing, Nothing, Nothing)

                                        ' UID, UIMG and UNAME are added only when missing.
                                        ' Recording pid in arrDepUserGrpFilled stops the
                                        ' condition above from reloading this table on later
                                        ' opens.
                                        If propTyp.ToUpperInvariant = "USERGROUP" Then
                                            ' These columns are added only when missing, so a
                                            ' table that already carries them keeps its values,
                                            ' and the loop below overwrites them only on UR and GR
                                            ' rows.
                                            If Not dslkp.Tables(pid).Columns.Contains("UID") Then dslkp.Tables(pid).Columns.Add("UID", Type.GetType("System.String"))
                                            If Not dslkp.Tables(pid).Columns.Contains("UIMG") Then dslkp.Tables(pid).Columns.Add("UIMG", Type.GetType("System.Byte[]"))
                                            If Not dslkp.Tables(pid).Columns.Contains("UNAME") Then dslkp.Tables(pid).Columns.Add("UNAME", Type.GetType("System.String"))
                                            If Not arrDepUserGrpFilled.Contains(pid) Then arrDepUserGrpFilled.Add(pid)
                                            ' The first column holds user or group ids. A "UR"
                                            ' prefix takes its name from USERMASTER and a "GR"
                                            ' prefix from GROUPMASTER. Empty or other values get
                                            ' no name or icon. Each row costs one scalar query,
                                            ' so load time grows with the row count.
                                            For Each dr As DataRow In dslkp.Tables(pid).Rows
                                                ' The id is read from column 0, the first column of
                                                ' the GETVALUES result, whatever that column is
                                                ' named.
                                                Dim uid As String = dr(0).ToString
                                                Dim ic As New System.Drawing.ImageConverter

                                                If uid <> "" Then
                                                    ' The prefix tests are case-sensitive, so "ur12"
                                                    ' gets no name. UID, which is the picker's value
                                                    ' member, is set only on UR and GR rows, and other
                                                    ' rows keep it null.
                                                    If uid.StartsWith("UR") Then
                                                        dr("UID") = uid
                                                        dr("UIMG") = My.Resources.user
                                                        ' Quotes in the id are doubled before it goes into
                                                        ' the scalar query, so an id written UR'1 appears as
                                                        ' UR''1 in the SQL text.
                                                        dr("UNAME") = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & uid.Replace("'", "''") & "'", False)
                                                        ' Accepting after each filled row leaves the table
                                                        ' with no pending changes.
                                                        dslkp.Tables(pid).AcceptChanges()
                                                    ElseIf uid.StartsWith("GR") Then
                                                        dr("UID") = uid
                                                        dr("UIMG") = My.Resources.group_1
                                                        ' Group rows take their name from
                                                        ' GROUPMASTER.GROUPNAME by GROUPID, the same way
                                                        ' user rows read USERMASTER.FULLNAME by USERID.
                                                        dr("UNAME") = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & uid.Replace("'", "''") & "'", False)
                                                        dslkp.Tables(pid).AcceptChanges()
                                                    End If
                                                End If
                                            Next
                                        End If
                                        ' If the cell's current value is missing from the
                                        ' first column, a row carrying it there, with the
                                        ' other columns null, is appended so the value can
                                        ' still be displayed. This happens only when the table
                                        ' is loaded here.
                                        If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")) IsNot DBNull.Value Then
                                            If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")).ToString.Trim <> String.Empty Then
                                                ' cellValue holds the name of the table's first
                                                ' column, not a value. The query below compares each
                                                ' row's text in that column with the trimmed cell
                                                ' text.
                                                Dim cellValue As String = dslkp.Tables(pid).Columns(0).ColumnName
                                                ' The LINQ query is deferred and runs when Count is
                                                ' read. A cell holding "Red " matches a row whose
                                                ' first column is "Red", because the cell text is
                                                ' trimmed first, and a null first column compares as
                                                ' an empty string.
                                                Dim dr = (From n In dslkp.Tables(pid) Where n.Item(cellValue).ToString = CStr(vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE"))).Trim
                                                          Select n)
                                                If dr.Count = 0 Then
                                                    Dim vnewdrow = dslkp.Tables(pid).NewRow()
                                                    For Each colval As DataColumn In dslkp.Tables(pid).Columns
                                                        ' Is compares column objects, so only the first
                                                        ' column receives the cell text. Every other column,
                                                        ' UID and UNAME included, is set to DBNull.
                                                        If (colval Is dslkp.Tables(pid).Columns(0)) Then
                                                            vnewdrow(colval) = vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")).ToString.Trim
                                                        Else
                                                            vnewdrow(colval) = DBNull.Value
                                                        End If
                                                    Next
                                                    ' The row is appended after the USERGROUP fill loop
                                                    ' has run, so its name and icon columns stay null.
                                                    dslkp.Tables(pid).Rows.Add(vnewdrow)
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' The picker stores UID but hides it, and shows the icon
                                    ' and name sorted by name.
                                    If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "USERGROUP" Then
                                        ' The picture editor draws the UIMG column in the popup.
                                        ' ReadOnly keeps the icon from being edited inside the
                                        ' list.
                                        Dim repPicEdit As New RepositoryItemPictureEdit()
                                        repPicEdit.ReadOnly = True
                                        repPicEdit.NullText = " "

                                        ' The field names of these hand-made columns match the
                                        ' UIMG, UID and UNAME columns added to the table, so the
                                        ' popup binds them by name.
                                        Dim col1 As New GridColumn() : col1.FieldName = "UIMG" : col1.Caption = "UIMG" : col1.VisibleIndex = 0
                                        Dim col2 As New GridColumn() : col2.FieldName = "UID" : col2.Caption = "UID" : col2.VisibleIndex = 1
                                        Dim col3 As New GridColumn() : col3.FieldName = "UNAME" : col3.Caption = "UNAME" : col3.VisibleIndex = 2
                                        ' The view is cast to GridView to reach its Columns
                                        ' collection and the group-panel option.
                                        Dim vw = CType(repLkpupEdit_UG.View, GridView)

                                        ' The view's columns are replaced by UID, UNAME and
                                        ' UIMG, so raw query columns never appear in the
                                        ' popup.
                                        vw.Columns.Clear()
                                        vw.Columns.Add(col2)
                                        vw.Columns.Add(col3)
                                        vw.Columns.Add(col1)
                                        vw.OptionsView.ShowGroupPanel = False
                                        With repLkpupEdit_UG

                                            ' The list shows UNAME but stores UID, so the cell
                                            ' keeps a prefixed user or group id while the user
                                            ' sees the full name or group name.
                                            .DisplayMember = "UNAME"
                                            .ValueMember = "UID"
                                            ' Reading PROPERTYID again gives the same text as pid,
                                            ' so this binds the table just loaded or taken from
                                            ' the cache for this property.
                                            .DataSource = dslkp.Tables(vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYID")).ToString)
                                            .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                            .View.OptionsView.ShowColumnHeaders = False
                                            ' Typing is disabled and the list opens on entry, so a
                                            ' USERGROUP value can only be picked from the list.
                                            .TextEditStyle = TextEditStyles.DisableTextEditor
                                            .ImmediatePopup = True
                                            .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                            .PopupFormMinSize = New System.Drawing.Size(200, 100)

                                            .PopupFormSize = New System.Drawing.Size(200, 200)

                                            .AutoComplete = False
                                            .ShowFooter = False
                                            .View.OptionsView.ShowIndicator = False
                                            .View.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.False
                                            .View.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.False
                                            ' Best fit runs before the icon width is fixed, so the
                                            ' 20-pixel width set below holds for UIMG.
                                            .View.BestFitColumns()
                                            .BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
                                            ' Sorting by UNAME orders users and groups together by
                                            ' name, not by id.
                                            .View.Columns("UNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                            .View.Columns("UIMG").Width = 20
                                            .View.Columns("UIMG").ColumnEdit = repPicEdit
                                            .NullText = " "
                                            .View.Columns("UID").Visible = False

                                        End With
                                        ' Only the first configured row whose PROPERTYIDS
                                        ' contains pid shapes the editor.
                                        Exit For
                                    End If

                                    ' Only non-USERGROUP rows reach this block, because the
                                    ' USERGROUP path above leaves the loop first.
                                    With repLkpupEdit
                                        .DataSource = dslkp.Tables(pid)

                                        ' LOOKUP names the column not to use. val ends as the
                                        ' last column whose name differs from it, compared
                                        ' case-insensitively. Example: columns ID, NAME, CITY
                                        ' with LOOKUP "ID" give val "CITY".
                                        Dim disp As String = rw("LOOKUP").ToString
                                        Dim val As String = ""

                                        ' PopulateViewColumns makes a view column for every table
                                        ' column, and this path hides none of them, so the popup
                                        ' shows every query column.
                                        .PopulateViewColumns()
                                        .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                        For Each clm As DataColumn In dslkp.Tables(pid).Columns
                                            If clm.ToString.ToUpper(Cl_En) <> disp.ToUpper(Cl_En) Then val = clm.ToString
                                        Next

                                        ' With no LOOKUP, the first column serves as both
                                        ' display and value.
                                        If disp = "" Then
                                            .DisplayMember = dslkp.Tables(pid).Columns(0).ToString
                                            .ValueMember = dslkp.Tables(pid).Columns(0).ToString
                                            ' The ascending sort on the first view column orders
                                            ' the list by the value that is stored.
                                            .View.Columns(0).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                        Else
                                            .DisplayMember = dslkp.Tables(pid).Columns(val).ToString
                                            .ValueMember = dslkp.Tables(pid).Columns(val).ToString
                                            ' The view column is found by the field name val,
                                            ' which works because PopulateViewColumns names each
                                            ' view column after its data column.
                                            .View.Columns(val).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                        End If

                                        ' In a live profile typing is disabled for every
                                        ' datatype. Otherwise STATIC is pick-only, TEXT
                                        ' accepts typing, and DATE and NUMERIC keep the item's
                                        ' default style.
                                        If Not blnIsLive_Profile Then
                                            If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "STATIC" Then

                                                .TextEditStyle = TextEditStyles.DisableTextEditor
                                            ElseIf vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "TEXT" Then

                                                .TextEditStyle = TextEditStyles.Standard

                                            End If
                                        Else
                                            .TextEditStyle = TextEditStyles.DisableTextEditor

                                        End If

                                        ' ImmediatePopup True opens the list as soon as the cell
                                        ' enters editing, unlike the unconfigured TEXT lookup.
                                        .ImmediatePopup = True
                                        .AutoHeight = False
                                        .PopupFormMinSize = New System.Drawing.Size(200, 100)

                                        .PopupFormSize = New System.Drawing.Size(200, 200)

                                        .BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
                                        .NullText = " "
                                        .ReadOnly = False
                                        .ShowFooter = False
                                        .View.OptionsView.ShowColumnHeaders = False
                                        .View.OptionsView.ShowFooter = False
                                        .View.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.False
                                        .View.OptionsView.ShowIndicator = False
                                        .AutoComplete = False
                                        .View.BestFitColumns(True)

                                    End With

                                    ' Only the first configured row containing pid is applied.
                                    Exit For
                                Else
                                    ' The tables on this path are rebuilt from scratch whenever
                                    ' the cache condition below holds, and the rebuild replaces
                                    ' any rows appended to them on earlier opens.
                                    If rw("DEPENDENTON").ToString <> "" Then
                                        If rw("PROPERTYIDS").ToString.Split(","c).Contains(pid) Then
                                            ' And binds tighter than Or here too: the group is
                                            ' requeried when pid has no table yet, or when pid
                                            ' is a USERGROUP property not yet listed in
                                            ' arrDepUserGrpFilled.
                                            If Not dslkp.Tables.Contains(pid) Or vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "USERGROUP" And arrDepUserGrpFilled.Contains(pid) = False Then
                                                ' The DEPENDENTON ids are split without trimming, so
                                                ' each one must match a PROPERTYID in dtProp and a
                                                ' {id} placeholder exactly.
                                                Dim depOnPids() As String = rw("DEPENDENTON").ToString.Split(","c)
                                                ' CStr on a null QUERY throws InvalidCastException
                                                ' into the Catch block.
                                                Dim query As String = CStr(rw("QUERY"))
                                                Dim prpids() As String = rw("PROPERTYIDS").ToString.Split(","c)
                                                ' Each id in DEPENDENTON names a property whose
                                                ' current value replaces its "{id}" placeholder in
                                                ' QUERY, with single quotes doubled. Example:
                                                ' DEPENDENTON "P3", P3 holds O'Neil, and "...WHERE
                                                ' NAME='{P3}'" becomes "...WHERE NAME='O''Neil'". A
                                                ' blank value leaves its placeholder in the query.
                                                For Each drProp_id As String In depOnPids

                                                    ' An id with no row in dtProp leaves its placeholder
                                                    ' in the query, so the brace test below fails and
                                                    ' the query does not run.
                                                    Dim drProp() As DataRow = dtProp.Select("PROPERTYID='" & drProp_id & "'")
                                                    If (drProp.Count > 0) Then
                                                        ' The substituted value is dtProp's PropertyValue
                                                        ' for the dependency id, not a cell of the grid row
                                                        ' being edited.
                                                        Dim val As String = drProp(0)("PropertyValue").ToString
                                                        If val <> "" Then
                                                            query = query.Replace("{" & drProp_id & "}", val.Replace("'", "''"))
                                                        End If
                                                    End If

                                                    ' The query runs only once no brace is left in it.
                                                    ' While any dependency is blank, no lookup table is
                                                    ' built or rebuilt for this group.
                                                    If Not query.Contains("{") AndAlso Not query.Contains("}") Then
                                                        ' One query fills every property listed in
                                                        ' PROPERTYIDS. Column n of the result belongs to the
                                                        ' n-th id, which is why proind below selects the
                                                        ' column by position.
                                                        For cntr = 0 To prpids.Count - 1

                                                            ' The brace test sits inside the loop over
                                                            ' DEPENDENTON, so it is made after each
                                                            ' substitution. With DEPENDENTON "P3,P4", the first
                                                            ' pass still holds {P4} and skips, and the second
                                                            ' pass runs the query. Empty entries in PROPERTYIDS,
                                                            ' such as the last one in "P5,P7,", are skipped, so
                                                            ' a trailing comma adds no table.
                                                            If prpids(cntr).ToString <> "" Then
                                                                If cntr = 0 Then

                                                                    Dim spNames As New ArrayList
                                                                    Dim spValues As New ArrayList
                                                                    spNames.Add("QUERY") : spValues.Add(query)
                                                                    Dim dtq As New DataTable(prpids(0))
                                                                    dtq = objDB.storeProcedureDataTable("GETVALUES", spNames, spValues, Nothing)
                                                                    ' The returned table is renamed to the first id, so
                                                                    ' the removal below and every later lookup by name
                                                                    ' find it under that key.
                                                                    dtq.TableName = prpids(0)
                                                                    ' dtProp must hold a row for the first id, or
                                                                    ' indexing with (0) throws into the Catch.
                                                                    Dim propTyp As String = dtProp.Select("PROPERTYID='" & prpids(0) & "'")(0)("DATATYPE")

                                                                    ' Any older table with this name is removed first,
                                                                    ' because a DataSet cannot hold two tables with the
                                                                    ' same name: Add would throw DuplicateNameException.
                                                                    If dslkp.Tables.Contains(prpids(0)) Then dslkp.Tables.Remove(prpids(0)) : dslkp.AcceptChanges()
                                                                    ' The table is added before any conversion, so the
                                                                    ' date and user/group passes below edit the table
                                                                    ' that is already in dslkp.
                                                                    dslkp.Tables.Add(dtq)
                                                                    dslkp.AcceptChanges()
                                                                    If dtProp.Select("PROPERTYID='" & prpids(0) & "'").Count > 0 Then
                                                                        If propTyp.ToUpper(Cl_En) = "DATE" Then
                                                                            For Each dr As DataRow In dslkp.Tables(prpids(0)).Rows
                                                                                ' ConvertISODate returning Nothing means the default
                                                                                ' Date value, and that row becomes DBNull. Any other
                                                                                ' result is stored as the current culture's short
                                                                                ' date text.
                                                                                Dim dt As Date = ConvertISODate(dr(0).ToString)
                                                                                If dt <> Nothing Then dr(0) = dt.Date.ToShortDateString() Else dr(0) = DBNull.Value
                                                                            Next
                                                                        End If
                                                                        If propTyp.ToUpperInvariant = "USERGROUP" Then

                                                                            If Not dslkp.Tables(prpids(0)).Columns.Contains("UID") Then dslkp.Tables(prpids(0)).Columns.Add("UID", Type.GetType("System.String"))
                                                                            If Not dslkp.Tables(prpids(0)).Columns.Contains("UIMG") Then dslkp.Tables(prpids(0)).Columns.Add("UIMG", Type.GetType("System.Byte[]"))
                                                                            If Not dslkp.Tables(prpids(0)).Columns.Contains("UNAME") Then dslkp.Tables(prpids(0)).Columns.Add("UNAME", Type.GetType("System.String"))
                                                                            If Not arrDepUserGrpFilled.Contains(prpids(0)) Then arrDepUserGrpFilled.Add(prpids(0))
                                                                            For Each dr As DataRow In dslkp.Tables(prpids(0)).Rows
                                                                                ' Inside this branch cntr is 0, so the id comes from
                                                                                ' the first result column, the one that belongs to
                                                                                ' the first listed property.
                                                                                Dim uid As String = dr(cntr).ToString
                                                                                Dim ic As New System.Drawing.ImageConverter

                                                                                If uid <> "" Then
                                                                                    If uid.StartsWith("UR") Then
                                                                                        dr("UID") = uid
                                                                                        dr("UIMG") = My.Resources.user
                                                                                        dr("UNAME") = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & uid.Replace("'", "''") & "'", False)
                                                                                        dslkp.Tables(prpids(0)).AcceptChanges()
                                                                                    ElseIf uid.StartsWith("GR") Then

                                                                                        dr("UID") = uid
                                                                                        dr("UIMG") = My.Resources.group_1
                                                                                        dr("UNAME") = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & uid.Replace("'", "''") & "'", False)
                                                                                        dslkp.Tables(prpids(0)).AcceptChanges()
                                                                                    End If
                                                                                End If

                                                                            Next

                                                                        End If

                                                                    End If

                                                                Else
                                                                    ' Every other id gets a copy of the first id's table
                                                                    ' under its own name. Each property therefore binds
                                                                    ' its own table, and rows appended for one cell do
                                                                    ' not show in another property's list.
                                                                    Dim dtq As New DataTable(prpids(cntr))
                                                                    ' Copy duplicates both schema and rows. The first
                                                                    ' id's table has already been converted when this
                                                                    ' runs, so later ids start from its processed dates
                                                                    ' and its UID, UIMG and UNAME columns.
                                                                    dtq = dslkp.Tables(prpids(0)).Copy
                                                                    dtq.TableName = prpids(cntr)

                                                                    ' Both statements after Then belong to the
                                                                    ' single-line If, so AcceptChanges runs only when an
                                                                    ' older table was removed.
                                                                    If dslkp.Tables.Contains(prpids(cntr)) Then dslkp.Tables.Remove(prpids(cntr)) : dslkp.AcceptChanges()
                                                                    dslkp.Tables.Add(dtq)
                                                                    ' Date and user/group conversion for the later ids
                                                                    ' runs only when the result holds exactly one row.
                                                                    ' With more rows, their copies keep the raw query
                                                                    ' values.
                                                                    If dslkp.Tables(prpids(cntr)).Rows.Count = 1 Then
                                                                        Dim drProps() As DataRow = dtProp.Select("PROPERTYID='" & prpids(cntr) & "'")
                                                                        If (drProps.Count > 0) Then
                                                                            ' DATATYPE comes from the later id's own dtProp row,
                                                                            ' so ids that share one query can each get a
                                                                            ' different conversion.
                                                                            Dim propTyp As String = drProps(0)("DATATYPE")

                                                                            If propTyp.ToUpper(Cl_En) = "DATE" Then
                                                                                For Each dr As DataRow In dslkp.Tables(prpids(cntr)).Rows
                                                                                    ' This pass reads and writes column cntr, the column
                                                                                    ' that belongs to this id, and changes only this
                                                                                    ' id's own copy.
                                                                                    Dim dt As Date = ConvertISODate(dr(cntr).ToString)
                                                                                    If dt <> Nothing Then dr(cntr) = dt.Date.ToShortDateString() Else dr(cntr) = DBNull.Value
                                                                                Next
                                                                            End If
                                                                            If propTyp.ToUpperInvariant = "USERGROUP" Then

                                                                                If Not dslkp.Tables(prpids(cntr)).Columns.Contains("UID") Then dslkp.Tables(prpids(cntr)).Columns.Add("UID", Type.GetType("System.String"))
                                                                                If Not dslkp.Tables(prpids(cntr)).Columns.Contains("UIMG") Then dslkp.Tables(prpids(cntr)).Columns.Add("UIMG", Type.GetType("System.Byte[]"))
                                                                                If Not dslkp.Tables(prpids(cntr)).Columns.Contains("UNAME") Then dslkp.Tables(prpids(cntr)).Columns.Add("UNAME", Type.GetType("System.String"))
                                                                                ' A later USERGROUP id is recorded here only when
                                                                                ' the result has one row. Otherwise it stays
                                                                                ' unrecorded, and the group query runs again on each
                                                                                ' open of that id.
                                                                                If Not arrDepUserGrpFilled.Contains(prpids(cntr)) Then arrDepUserGrpFilled.Add(prpids(cntr))
                                                                                For Each dr As DataRow In dslkp.Tables(prpids(cntr)).Rows
                                                                                    ' The user or group id is read from column cntr, so
                                                                                    ' each later USERGROUP property resolves names from
                                                                                    ' its own result column.
                                                                                    Dim uid As String = dr(cntr).ToString
                                                                                    Dim ic As New System.Drawing.ImageConverter

                                                                                    If uid <> "" Then
                                                                                        If uid.StartsWith("UR") Then
                                                                                            dr("UID") = uid
                                                                                            dr("UIMG") = My.Resources.user
                                                                                            dr("UNAME") = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & uid.Replace("'", "''") & "'", False)
                                                                                            dslkp.Tables(prpids(cntr)).AcceptChanges()
                                                                                        ElseIf uid.StartsWith("GR") Then

                                                                                            dr("UID") = uid
                                                                                            dr("UIMG") = My.Resources.group_1
                                                                                            dr("UNAME") = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & uid.Replace("'", "''") & "'", False)
                                                                                            dslkp.Tables(prpids(cntr)).AcceptChanges()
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

                                        End If
                                        ' When no table exists for pid, as when a dependency
                                        ' is still blank, the new lookup assigned above keeps
                                        ' no data source.
                                        If dslkp.Tables.Contains(pid) Then
                                            ' As before, this Select needs a row for pid in
                                            ' dtProp, or indexing with (0) throws into the Catch.
                                            Dim propTyp As String = dtProp.Select("PROPERTYID='" & pid & "'")(0)("DATATYPE")
                                            Dim proind As Integer = 0
                                            If propTyp.ToUpper(Cl_En) = "USERGROUP" Then

                                                ' proind is the position of pid in PROPERTYIDS.
                                                ' Example: "P5,P7,P9" with pid P7 gives 1, so column
                                                ' 1 of the shared result is used. If pid is not
                                                ' found, proind stays 0.
                                                Dim prpids() As String = pids.Split(","c)

                                                For x As Integer = 0 To prpids.Count - 1
                                                    ' Later matches overwrite earlier ones, so if pid
                                                    ' appears twice, as in "P7,P5,P7", proind ends at 2.
                                                    If prpids(x) = pid Then proind = x
                                                Next

                                                Dim valColName As String = dslkp.Tables(pid).Columns(proind).ColumnName

                                                Dim repPicEdit As New RepositoryItemPictureEdit()
                                                repPicEdit.ReadOnly = True
                                                repPicEdit.NullText = " "

                                                Dim col1 As New GridColumn() : col1.FieldName = "UIMG" : col1.Caption = "UIMG" : col1.VisibleIndex = 0
                                                Dim col2 As New GridColumn() : col2.FieldName = "UID" : col2.Caption = "UID" : col2.VisibleIndex = 1
                                                Dim col3 As New GridColumn() : col3.FieldName = "UNAME" : col3.Caption = "UNAME" : col3.VisibleIndex = 2
                                                ' The dependent USERGROUP picker is rebuilt the same
                                                ' way as the one without dependencies: UID is
                                                ' stored, UNAME is shown and UIMG is the icon.
                                                Dim vw = CType(repLkpupEdit_UG.View, GridView)

                                                vw.Columns.Clear()
                                                vw.Columns.Add(col2)
                                                vw.Columns.Add(col3)
                                                vw.Columns.Add(col1)
                                                vw.OptionsView.ShowGroupPanel = False
                                                With repLkpupEdit_UG

                                                    .DisplayMember = "UNAME"
                                                    .ValueMember = "UID"
                                                    ' Reading PROPERTYID again gives pid, so the popup
                                                    ' binds this property's own table or copy.
                                                    .DataSource = dslkp.Tables(vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYID")).ToString)
                                                    .View.OptionsView.ShowColumnHeaders = False
                                                    .TextEditStyle = TextEditStyles.DisableTextEditor
                                                    .ImmediatePopup = True
                                                    .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                                    .PopupFormMinSize = New System.Drawing.Size(200, 100)

                                                    .PopupFormSize = New System.Drawing.Size(200, 200)

                                                    .AutoComplete = False
                                                    .ShowFooter = False
                                                    .View.OptionsView.ShowIndicator = False
                                                    .View.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.False
                                                    .View.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.False
                                                    .View.BestFitColumns()
                                                    .BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
                                                    .View.Columns("UNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                                    .View.Columns("UIMG").Width = 20
                                                    .View.Columns("UIMG").ColumnEdit = repPicEdit
                                                    .NullText = " "
                                                    .View.Columns("UID").Visible = False
                                                End With
                                                ' This path assigns the editor but does not leave
                                                ' the loop, so a later configured row that also
                                                ' lists pid is examined too.
                                                e.RepositoryItem = repLkpupEdit_UG
                                            Else
                                                Dim prpids() As String = pids.Split(","c)

                                                For x As Integer = 0 To prpids.Count - 1
                                                    If prpids(x) = pid Then proind = x
                                                Next

                                                ' If the cell's stored value is not in column
                                                ' proind, a row holding it there is appended, with
                                                ' every other column null, so the editor can still
                                                ' show the value. This check runs on every open of a
                                                ' dependent property, and the match test keeps it
                                                ' from adding the value twice.
                                                If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")) IsNot DBNull.Value Then
                                                    If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")).ToString.Trim <> String.Empty Then
                                                        ' cellValue names column proind, which holds this
                                                        ' property's values in the shared result.
                                                        Dim cellValue As String = dslkp.Tables(pid).Columns(proind).ColumnName
                                                        Dim dr = (From n In dslkp.Tables(pid) Where n.Item(cellValue).ToString = CStr(vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE"))).Trim
                                                                  Select n)
                                                        If dr.Count = 0 Then
                                                            Dim vnewdrow = dslkp.Tables(pid).NewRow()
                                                            For Each colval As DataColumn In dslkp.Tables(pid).Columns

                                                                ' Only column proind receives the trimmed cell text.
                                                                ' The columns that belong to the other properties
                                                                ' stay null in the appended row.
                                                                If (colval Is dslkp.Tables(pid).Columns(proind)) Then
                                                                    vnewdrow(colval) = vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")).ToString.Trim
                                                                Else
                                                                    vnewdrow(colval) = DBNull.Value
                                                                End If
                                                            Next
                                                            dslkp.Tables(pid).Rows.Add(vnewdrow)
                                                        End If
                                                    End If
                                                End If

                                                With repLkpupEdit
                                                    .DataSource = dslkp.Tables(pid)
                                                    .PopulateViewColumns()
                                                    .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                                    ' Display and value share one column, so the cell
                                                    ' stores exactly the text shown in the list.
                                                    .DisplayMember = dslkp.Tables(pid).Columns(proind).ToString
                                                    .ValueMember = dslkp.Tables(pid).Columns(proind).ToString

                                                    Dim col As GridColumn
                                                    ' Hiding runs after PopulateViewColumns, so only the
                                                    ' display column stays, plus a column named Edit if
                                                    ' the query returns one. For a three-column result
                                                    ' with proind 1, only column 1 shows.
                                                    For Each col In repLkpupEdit.View.Columns
                                                        ' Only the display column, plus any column named
                                                        ' Edit, stays visible in the popup.
                                                        If col.FieldName <> repLkpupEdit.DisplayMember AndAlso col.FieldName <> "Edit" Then col.Visible = False
                                                    Next

                                                    ' A live profile makes every dependent lookup
                                                    ' pick-only. Otherwise only TEXT accepts typed
                                                    ' values.
                                                    If Not blnIsLive_Profile Then

                                                        If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "STATIC" Or vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "DATE" Or vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "NUMERIC" Then

                                                            .TextEditStyle = TextEditStyles.DisableTextEditor
                                                        ElseIf vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "TEXT" Then

                                                            .TextEditStyle = TextEditStyles.Standard

                                                        End If
                                                    Else
                                                        .TextEditStyle = TextEditStyles.DisableTextEditor
                                                    End If

                                                    .ImmediatePopup = True
                                                    .AutoHeight = False
                                                    .PopupFormMinSize = New System.Drawing.Size(200, 100)

                                                    .PopupFormSize = New System.Drawing.Size(200, 200)

                                                    .AutoComplete = False
                                                    .BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
                                                    .View.OptionsView.ShowIndicator = False
                                                    ' The sort uses the display column's name, so the
                                                    ' list is ordered by this property's own values, and
                                                    ' an appended cell value is sorted in among them.
                                                    .View.Columns(dslkp.Tables(pid).Columns(proind).ToString).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                                    .View.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.False
                                                    .View.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.False
                                                    .NullText = " "
                                                    .ReadOnly = False
                                                    .ShowFooter = False
                                                    .View.OptionsView.ShowColumnHeaders = False

                                                    .View.BestFitColumns(True)

                                                End With

                                                Dim edit As New GridView

                                                edit = CType(repLkpupEdit.View, GridView)

                                                ' The first matching configured row decides the
                                                ' editor, and later rows are not examined.
                                                Exit For
                                            End If
                                        End If

                                    End If
                                End If
                            End If

                        Next

                        ' This handles properties not named in any configured query row.
                        If pfound = False Then
                            ' PROPERTYFLAG "3" rows use the shared dynamic-property editors,
                            ' which offer no list of stored values.
                            If vwSelectedView.GetRowCellValue(e.RowHandle, "PROPERTYFLAG").ToString = "3" Then

                                ' Under flag "3", only TEXT, DATE and NUMERIC get an editor here.
                                ' STATIC and USERGROUP properties keep the grid's default.
                                If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "TEXT" Then

                                    ' repDynProp_Text is shared, and ReadOnly is reset to False
                                    ' each time, so any earlier read-only setting on it is cleared
                                    ' before this cell uses it.
                                    repDynProp_Text.ReadOnly = False

                                    e.RepositoryItem = repDynProp_Text

                                End If

                                If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "DATE" Then

                                    ' Assigning before configuring works because e.RepositoryItem
                                    ' holds the same shared object. The format settings then
                                    ' remain on repDateedit for every later cell that uses it.
                                    e.RepositoryItem = repDateedit
                                    ' "d" is the current culture's short date pattern, used
                                    ' here for both editing and display.
                                    repDateedit.EditMask = "d"
                                    repDateedit.EditFormat.FormatType = FormatType.DateTime
                                    repDateedit.EditFormat.FormatString = "d"
                                    repDateedit.DisplayFormat.FormatType = FormatType.DateTime
                                    repDateedit.DisplayFormat.FormatString = "d"
                                    repDateedit.VistaDisplayMode = DefaultBoolean.True

                                End If

                                If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "NUMERIC" Then

                                    ' With NUMERIC_MASK no editor is assigned here, so the
                                    ' cell keeps the one already set on the event args.
                                    If vwSelectedView.GetRowCellValue(e.RowHandle, "MASKTYPE").ToString.ToUpperInvariant() = "NUMERIC_MASK" Then
                                    Else
                                        ' The regex mask allows an optional sign, digits, at
                                        ' most one dot, then digits: "-12.5", "+.75" and "42"
                                        ' all pass. It also matches empty input, which
                                        ' AllowNullInput keeps as null. The mask stays on the
                                        ' shared repspnedit for later cells.
                                        repspnedit.Mask.EditMask = "[+-]?\d*[\.]?\d*" : repspnedit.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
                                        ' UseMaskAsDisplayFormat makes the cell show its value
                                        ' through the same mask when it is not being edited.
                                        repspnedit.Mask.UseMaskAsDisplayFormat = True : repspnedit.AllowNullInput = DevExpress.Utils.DefaultBoolean.True
                                        e.RepositoryItem = repspnedit

                                    End If
                                End If
                            Else
                                ' Properties with no configured query and a flag other than "3"
                                ' get list editors for STATIC and TEXT and plain editors for DATE
                                ' and NUMERIC. Any other datatype keeps the grid's default.
                                If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "STATIC" Then

                                    If Not dslkpstatic.Tables.Contains(pid) Then
                                        ' Filldslkpstatic builds the table only when it is
                                        ' missing, and later opens reuse it.
                                        Filldslkpstatic(pid)
                                    End If

                                    ' This reads dslkpstatic.Tables(pid) directly, so it relies on
                                    ' Filldslkpstatic having added a table under that name. A
                                    ' missing table makes .Rows throw into the Catch.
                                    If dslkpstatic.Tables(pid).Rows.Count > 0 Then
                                        ' This reconfigures the shared replkpedit_static
                                        ' instead of a new item, so its data source and
                                        ' columns are reset on every open.
                                        With replkpedit_static
                                            .DataSource = dslkpstatic.Tables(pid)
                                            .PopulateViewColumns()

                                            .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                            ' As in the first static branch, display is column 2
                                            ' and value is column 1, which relies on the table
                                            ' keeping the PID, P2, P1 order.
                                            .DisplayMember = dslkpstatic.Tables(pid).Columns(2).ToString
                                            .ValueMember = dslkpstatic.Tables(pid).Columns(1).ToString
                                            .TextEditStyle = TextEditStyles.DisableTextEditor
                                            ' Unlike the static list of the first branch, this
                                            ' popup does not open on entry.
                                            .ImmediatePopup = False
                                            .AutoHeight = False
                                            .NullText = " "
                                            .ReadOnly = False
                                            .ShowFooter = False
                                            .View.OptionsView.ShowIndicator = False
                                            ' Sorting the display column ascending keeps the blank
                                            ' row, whose text is empty, at the top of the list.
                                            .View.Columns(dslkpstatic.Tables(pid).Columns(2).ToString).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                            .View.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.False
                                            .View.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.False
                                            .BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
                                            .View.OptionsView.ShowColumnHeaders = False
                                            .AutoComplete = False

                                            If .View.Columns.Count > 0 Then .View.Columns(0).Visible = False
                                            If .View.Columns.Count > 1 Then .View.Columns(1).Visible = False

                                            ' This popup opens 200 by 200, taller than the 200 by
                                            ' 100 of the first static list.
                                            .PopupFormMinSize = New System.Drawing.Size(200, 100)

                                            .PopupFormSize = New System.Drawing.Size(200, 200)
                                        End With
                                    End If

                                    ' The shared item is assigned even when the table has no rows,
                                    ' and in that case it keeps the data source set for the
                                    ' previous cell.
                                    e.RepositoryItem = replkpedit_static

                                    Dim edit As New GridView

                                    edit = CType(replkpedit_static.View, GridView)

                                End If
                                ' The date setup repeats the flag "3" one on the same shared
                                ' repDateedit, so both paths leave the item in the same state.
                                If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "DATE" Then

                                    e.RepositoryItem = repDateedit
                                    repDateedit.EditMask = "d"
                                    repDateedit.EditFormat.FormatType = FormatType.DateTime
                                    repDateedit.EditFormat.FormatString = "d"
                                    repDateedit.DisplayFormat.FormatType = FormatType.DateTime
                                    repDateedit.DisplayFormat.FormatString = "d"
                                    repDateedit.VistaDisplayMode = DefaultBoolean.True

                                End If

                                If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "NUMERIC" Then

                                    ' MASKTYPE is upper-cased invariantly, so "numeric_mask" also
                                    ' skips the regex editor. A null MASKTYPE reads as an empty
                                    ' string and gets the masked repspnedit.
                                    If vwSelectedView.GetRowCellValue(e.RowHandle, "MASKTYPE").ToString.ToUpperInvariant() = "NUMERIC_MASK" Then
                                    Else
                                        repspnedit.Mask.EditMask = "[+-]?\d*[\.]?\d*" : repspnedit.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
                                        repspnedit.Mask.UseMaskAsDisplayFormat = True : repspnedit.AllowNullInput = DevExpress.Utils.DefaultBoolean.True
                                        e.RepositoryItem = repspnedit

                                    End If
                                End If

                                ' Unlike the TEXT branch used when nothing is configured, ids
                                ' starting with "DV" get the lookup here too.
                                If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "TEXT" Then

                                    ' A new item per open means the ProcessNewValue handler below
                                    ' is attached once to each item.
                                    repLkpupEdit = New RepositoryItemGridLookUpEdit

                                    e.RepositoryItem = repLkpupEdit

                                    If Not dslkp.Tables.Contains(pid) Then
                                        ' The load is the same as in the first TEXT branch but
                                        ' without the UNIQUEVAL check, so every property here
                                        ' lists all of its stored values.
                                        Dim sql As String = "SELECT PID, PROPERTYVALUE P2,PROPERTYVALUE P1 FROM PROPERTYVALUE WHERE " _
                                            + "PROPERTYID ='" & pid.Replace("'", "''") & "' ORDER BY PROPERTYVALUE"

                                        ' The lines after this again rely on the call leaving a
                                        ' table named pid in dslkp.
                                        objDB.cmdDataset(sql, dslkp, pid)
                                        Dim drNew = dslkp.Tables(pid).NewRow
                                        drNew("PID") = 0
                                        drNew("P1") = ""
                                        drNew("P2") = ""
                                        dslkp.Tables(pid).Rows.InsertAt(drNew, 0)
                                        If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")) IsNot DBNull.Value Then
                                            If vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")).ToString.Trim <> String.Empty Then
                                                Dim drnew1 = dslkp.Tables(pid).NewRow
                                                drnew1("PID") = -21
                                                drnew1("P1") = vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")).ToString.Trim
                                                drnew1("P2") = vwSelectedView.GetRowCellValue(e.RowHandle, vwSelectedView.Columns("PROPERTYVALUE")).ToString.Trim
                                                dslkp.Tables(pid).Rows.Add(drnew1)

                                            End If
                                        End If
                                    End If

                                    With repLkpupEdit
                                        .DataSource = dslkp.Tables(pid)
                                        .PopulateViewColumns()
                                        .PopupWidthMode = PopupWidthMode.UseEditorWidth
                                        ' Captions are set by position in the view, so they follow
                                        ' the PID, P2, P1 order of the query.
                                        .View.Columns(0).Caption = "PID"
                                        .View.Columns(1).Caption = "Index Value"
                                        .View.Columns(2).Caption = "Index Value1"
                                        ' PID and P2 are hidden, leaving P1 as the only
                                        ' visible column.
                                        .View.Columns(dslkp.Tables(pid).Columns(0).ToString).Visible = False
                                        .View.Columns(dslkp.Tables(pid).Columns(1).ToString).Visible = False

                                        .DisplayMember = dslkp.Tables(pid).Columns(2).ToString
                                        .ValueMember = dslkp.Tables(pid).Columns(1).ToString
                                        .TextEditStyle = TextEditStyles.Standard
                                        ' Unlike the first TEXT lookup, this one opens its list on
                                        ' entry and sets no StartsWith filter.
                                        .ImmediatePopup = True
                                        .AutoHeight = False
                                        .PopupFormMinSize = New System.Drawing.Size(200, 100)

                                        .PopupFormSize = New System.Drawing.Size(200, 200)

                                        .AutoComplete = False
                                        .BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
                                        .View.OptionsView.ShowIndicator = False
                                        .View.Columns(dslkp.Tables(pid).Columns(2).ToString).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                        .View.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.False
                                        .View.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.False
                                        .NullText = " "
                                        .ReadOnly = False
                                        .ShowFooter = False
                                        .View.OptionsView.ShowColumnHeaders = False

                                        .View.BestFitColumns(True)
                                    End With
                                    ' Typed values not in the list go to
                                    ' repLkpupEdit_ProcessNewValue.
                                    AddHandler repLkpupEdit.ProcessNewValue, AddressOf repLkpupEdit_ProcessNewValue
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure is logged, and the full exception text is shown only when show_error
            ' is true. An editor assigned before the failure stays assigned.
            WriteLog(ex.ToString)
            If show_error = True Then
                ' MsgBox shows the same ex.ToString text that was logged, including type, message
                ' and stack trace, and it waits until the user dismisses it.
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
End Class
