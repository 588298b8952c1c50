' A dialog that lists properties in a grid with an added PROPERTYVALUE column so the user can type
' or pick a value for each one. On load it fills the grid with every property, or only those
' linked to the given profile, and copies in any values passed to the constructor. When a value
' cell is opened, the DATATYPE of that row picks the editor: a lookup, a date editor, a spin
' editor or a read-only text box. Lookup lists are loaded once per property ID and kept in
' form-level datasets, one table per ID, for the life of the form. The OK and Cancel buttons only
' set DialogResult and close, so the edited values stay in dtDV_Index.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors.Controls
Imports GalbeRio

Public Class frmInsertProperties_ADV
    ''' <summary>
    ''' Starts as an empty DataSet so the Tables.Count check on load skips prefilling when the
    ''' one-argument constructor is used.
    ''' </summary>
    Dim dsprop_exist As New DataSet
    ''' <summary>
    ''' Grid source: PROPERTYID, PROPERTYNAME and DATATYPE from the query, plus the PROPERTYVALUE
    ''' column added on load, which holds the entered values.
    ''' </summary>
    Friend dtDV_Index As DataTable
    ''' <summary>
    ''' The date and spin editors are shared by every DATE and NUMERIC cell, unlike the lookup
    ''' editors, which are rebuilt on each edit.
    ''' </summary>
    Dim repDateedit As New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Dim repspnedit As New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Private WithEvents repLkpupEdit As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Private WithEvents repLkpupEdit_Static As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Private WithEvents replkpedit_Ext As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    ''' <summary>
    ''' Lookup caches, one DataTable per property ID with the table named after the ID, so each list
    ''' is queried only once while the form is open.
    ''' </summary>
    Dim dslkpstatic As New DataSet
    Dim dslkpstatic_Ext As New DataSet
    Dim dslkp As New DataSet
    ''' <summary>
    ''' An empty profile ID means every property is listed, not just those linked to a profile.
    ''' </summary>
    Dim profileid As String
    Public Sub New(ByVal profid As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        profileid = profid
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Keeps a reference to DSPROP, whose first table must have PROPERTYID and PROPERTYVALUE
    ''' columns; those values prefill the grid on load.
    ''' </summary>
    Public Sub New(ByRef DSPROP As DataSet, ByVal profid As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.dsprop_exist = DSPROP
        profileid = profid
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub InsertProperties_ADV_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            MainModule.LoadApplicationIcon(Me)
            If profileid = "" Then
                dtDV_Index = objDB.cmdDataTable("SELECT PROPERTYID, PROPERTYNAME, DATATYPE FROM PROPERTIES ORDER BY PROPERTYNAME")
            Else
                ' Apostrophes in the profile ID are doubled so the value stays inside its SQL
                ' string literal.
                dtDV_Index = objDB.cmdDataTable("SELECT P1.PROPERTYID, PROPERTYNAME, DATATYPE FROM PROPERTIES P1 JOIN PROFILEPROPERTIES PP ON P1.PROPERTYID =PP.PROPERTYID WHERE PP.PROFILEID='" & Replace(profileid, "'", "''") & "'  ORDER BY PROPERTYNAME")
            End If
            ' Added on the client after the query. With only a name given, the column is a String
            ' column, so every value is kept as text.
            Dim columnpropval As New DataColumn("PROPERTYVALUE")
            dtDV_Index.Columns.Add(columnpropval)
            gdProperty.DataSource = dtDV_Index
            ' The hidden ID and type columns stay in the data source so the editor and display
            ' handlers can still read them for each row.
            gvProperty.Columns("DATATYPE").Visible = False
            gvProperty.Columns("PROPERTYID").Visible = False
            gvProperty.Columns("PROPERTYNAME").Caption = "Index"
            gvProperty.Columns("PROPERTYNAME").OptionsColumn.AllowEdit = False
            gvProperty.Columns("PROPERTYVALUE").Caption = "Value"
            Dim propname As String
            ' For each existing value, every grid row with the same PROPERTYID gets that value as
            ' text. IDs not in the grid are ignored. If an ID appears twice in DSPROP, the later
            ' row wins.
            If dsprop_exist.Tables.Count > 0 Then
                For Each row As DataRow In dsprop_exist.Tables(0).Rows
                    propname = CStr(row("PROPERTYID"))
                    Dim selectedRows = From borr In dtDV_Index
                                       Where borr("PROPERTYID") = propname
                                       Select borr
                    If selectedRows.Count > 0 Then
                        For Each row1 As DataRow In selectedRows
                            row1("PROPERTYVALUE") = row("PROPERTYVALUE").ToString
                        Next
                    End If
                Next
            End If
        Catch ex As Exception
            ' Errors are always logged; they are shown in a message box only when show_error is
            ' set.
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' For DATE rows, shows the stored text as a short date; other rows keep their default display
    ''' text.
    ''' </summary>
    Private Sub gvProperty_CustomColumnDisplayText(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs) Handles gvProperty.CustomColumnDisplayText
        Try
            If e.Column Is gvProperty.Columns("PROPERTYVALUE") Then

                ' Reads DATATYPE through the list source row index, so the right row is found even
                ' when the grid is sorted or filtered.
                If CStr(gvProperty.GetListSourceRowCellValue(e.ListSourceRowIndex, gvProperty.Columns("DATATYPE"))).ToUpper(Cl_En) = "DATE" Then
                    Dim c As Date
                    ' Null or empty values leave the default text. A value CDate cannot parse
                    ' throws, and the error is logged by the Catch block.
                    If Not IsDBNull(gvProperty.GetListSourceRowCellValue(e.ListSourceRowIndex, e.Column)) AndAlso gvProperty.GetListSourceRowCellValue(e.ListSourceRowIndex, e.Column) <> "" Then
                        c = CDate(gvProperty.GetListSourceRowCellValue(e.ListSourceRowIndex, e.Column))
                    Else
                        Exit Sub
                    End If
                    e.DisplayText = FormatDateTime(CDate(e.Value), DateFormat.ShortDate)
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Picks an editor for a PROPERTYVALUE cell each time it is opened, based on the row's
    ''' DATATYPE. A type that matches none of the branches keeps the grid's default editor.
    ''' </summary>
    Private Sub gvProperty_CustomRowCellEditForEditing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvProperty.CustomRowCellEditForEditing
        Try
            If e.Column Is CType(sender, DevExpress.XtraGrid.Views.Grid.GridView).Columns("PROPERTYVALUE") Then
                Dim view As GridView = CType(sender, GridView)
                Dim PropId As String = view.GetRowCellValue(e.RowHandle, view.Columns("PROPERTYID"))

                ' STATIC: pick-only lookup, because HideTextEditor prevents typing new text.
                If view.GetRowCellValue(e.RowHandle, view.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "STATIC" Then
                    ' A fresh item is made on each edit because the column list is appended to
                    ' below; reusing one item would stack duplicate lookup columns.
                    repLkpupEdit_Static = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                    If Not dslkpstatic.Tables.Contains(PropId) Then
                        ' PROPERTYVALUE is selected twice, as P1 for the stored value and P2 for
                        ' the shown text.
                        Dim strLkp As String = "SELECT PID, PROPERTYVALUE P1, PROPERTYVALUE P2 FROM PROPERTYVALUE WHERE PROPERTYID ='" & Replace(PropId, "'", "''") & "' ORDER BY PROPERTYVALUE"
                        objDB.cmdDataset(strLkp, dslkpstatic, PropId)
                        Dim rwNew As DataRow
                        rwNew = dslkpstatic.Tables(PropId).NewRow
                        ' A blank row with PID "-8" goes first so the user can clear the cell by
                        ' picking it.
                        rwNew("PID") = "-8"
                        rwNew("P1") = ""
                        rwNew("P2") = ""
                        dslkpstatic.Tables(PropId).Rows.InsertAt(rwNew, 0)
                    End If
                    If dslkpstatic.Tables(PropId).Rows.Count > 0 Then
                        With repLkpupEdit_Static
                            .DataSource = dslkpstatic.Tables(PropId)
                            ' Columns are added as P1, P2, PID; PID and P1 are then hidden, so
                            ' only P2 shows in the drop-down.
                            .Columns.Add(New LookUpColumnInfo(dslkpstatic.Tables(PropId).Columns(1).ToString))
                            .Columns.Add(New LookUpColumnInfo(dslkpstatic.Tables(PropId).Columns(2).ToString))
                            .Columns.Add(New LookUpColumnInfo(dslkpstatic.Tables(PropId).Columns(0).ToString))
                            .Columns(0).Caption = "PID"
                            .Columns(dslkpstatic.Tables(PropId).Columns(0).ToString).Visible = False
                            .Columns(dslkpstatic.Tables(PropId).Columns(1).ToString).Visible = False
                            .DisplayMember = dslkpstatic.Tables(PropId).Columns(2).ToString
                            ' The value member is P1, so the cell stores the text value itself
                            ' rather than its PID.
                            .ValueMember = dslkpstatic.Tables(PropId).Columns(1).ToString
                            .TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
                            .ImmediatePopup = False
                            .AutoHeight = False
                            .CaseSensitiveSearch = False
                            ' Tables with fewer than 7 rows open 5 rows tall, others 7; for
                            ' example 6 rows give 5 and 12 rows give 7.
                            If dslkpstatic.Tables(PropId).Rows.Count < 7 Then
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
                End If
                ' EXTERNAL: the list comes from a query text stored in EXTERNAL_PROPERTIES, passed
                ' as the QUERY parameter to the GETVALUES stored procedure, with the result table
                ' named after the property ID.
                If view.GetRowCellValue(e.RowHandle, view.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "EXTERNAL" Then
                    replkpedit_Ext = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                    With replkpedit_Ext
                        .HotTrackItems = True
                        .ImmediatePopup = True
                        .TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
                        .NullText = " "
                        .ShowFooter = False
                        .ShowHeader = False
                    End With
                    e.RepositoryItem = replkpedit_Ext
                    If Not dslkpstatic_Ext.Tables.Contains(PropId) Then
                        Dim strQuery As String = CStr(objDB.cmdExecuteScalar("SELECT QUERY FROM EXTERNAL_PROPERTIES WHERE PROPERTYID='" & Replace(PropId, "'", "''") & "'", False))
                        Dim Keys, values As New ArrayList
                        Keys.Add("QUERY")
                        values.Add(strQuery)
                        ' The dataset returned by the call replaces dslkpstatic_Ext.
                        dslkpstatic_Ext = objDB.storeProcedureDataset("GETVALUES", Keys, values, PropId, Nothing, Nothing, Nothing)
                    End If
                    If dslkpstatic_Ext.Tables(PropId).Rows.Count > 0 Then
                        Dim dr As DataRow

                        ' A blank row is appended unless the last row's first column is already
                        ' empty, so repeated edits do not add more blank rows.
                        If Not dslkpstatic_Ext.Tables(PropId).Rows(dslkpstatic_Ext.Tables(PropId).Rows.Count - 1)(0).ToString = "" Then
                            dr = dslkpstatic_Ext.Tables(PropId).NewRow
                            dr(0) = ""
                            dslkpstatic_Ext.Tables(PropId).Rows.Add(dr)
                        End If

                        replkpedit_Ext.DataSource = dslkpstatic_Ext.Tables(PropId)
                        ' Columns come from the result itself; its first column serves as both the
                        ' shown text and the stored value.
                        replkpedit_Ext.PopulateColumns()
                        replkpedit_Ext.DisplayMember = dslkpstatic_Ext.Tables(PropId).Columns(0).ToString
                        replkpedit_Ext.ValueMember = dslkpstatic_Ext.Tables(PropId).Columns(0).ToString
                    End If
                End If
                ' TEXT: an editable lookup. The Standard text style lets the user type values not
                ' in the list; those are handled by repLkpupEdit_ProcessNewValue.
                If view.GetRowCellValue(e.RowHandle, view.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "TEXT" Then
                    repLkpupEdit = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                    e.RepositoryItem = repLkpupEdit
                    If Not dslkp.Tables.Contains(PropId) Then
                        ' The column order here is P2 then P1, so Columns(1) is P2 (value) and
                        ' Columns(2) is P1 (display); both hold the same text.
                        Dim strLkp As String = "SELECT PID, PROPERTYVALUE P2,PROPERTYVALUE P1 FROM PROPERTYVALUE WHERE PROPERTYID ='" & Replace(PropId, "'", "''") & "' ORDER BY PROPERTYVALUE"
                        objDB.cmdDataset(strLkp, dslkp, PropId)
                        Dim rwNew As DataRow
                        rwNew = dslkp.Tables(PropId).NewRow
                        ' A blank row with PID 0 goes first so the cell can be cleared.
                        rwNew("PID") = 0
                        rwNew("P1") = ""
                        rwNew("P2") = ""
                        dslkp.Tables(PropId).Rows.InsertAt(rwNew, 0)

                        ' The cell's current value is added with PID -21 so it can be shown even
                        ' if it is not in PROPERTYVALUE. This runs only when the table for this
                        ' property ID is first built.
                        If view.GetRowCellValue(e.RowHandle, view.Columns("PROPERTYVALUE")) IsNot System.DBNull.Value AndAlso view.GetRowCellValue(e.RowHandle, view.Columns("PROPERTYVALUE")).ToString.Trim <> String.Empty Then
                            rwNew = dslkp.Tables(PropId).NewRow
                            rwNew("PID") = -21
                            rwNew("P1") = view.GetRowCellValue(e.RowHandle, view.Columns("PROPERTYVALUE")).ToString.Trim
                            rwNew("P2") = view.GetRowCellValue(e.RowHandle, view.Columns("PROPERTYVALUE")).ToString.Trim
                            dslkp.Tables(PropId).Rows.Add(rwNew)
                        End If

                    End If
                    With repLkpupEdit
                        .DataSource = dslkp.Tables(PropId)
                        .Columns.Add(New LookUpColumnInfo(dslkp.Tables(PropId).Columns(1).ToString))
                        .Columns.Add(New LookUpColumnInfo(dslkp.Tables(PropId).Columns(2).ToString))
                        .Columns.Add(New LookUpColumnInfo(dslkp.Tables(PropId).Columns(0).ToString))
                        .Columns(0).Caption = "PID"
                        .Columns(dslkp.Tables(PropId).Columns(0).ToString).Visible = False
                        .Columns(dslkp.Tables(PropId).Columns(1).ToString).Visible = False
                        .DisplayMember = dslkp.Tables(PropId).Columns(2).ToString
                        .ValueMember = dslkp.Tables(PropId).Columns(1).ToString
                        .TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
                        .ImmediatePopup = False
                        .AutoHeight = False
                        .CaseSensitiveSearch = False
                        If dslkp.Tables(PropId).Rows.Count < 7 Then
                            .DropDownRows = 5
                        Else
                            .DropDownRows = 7
                        End If
                        .HotTrackItems = True
                        .NullText = ""
                        .ReadOnly = False
                        .ShowFooter = False
                        .ShowHeader = False
                        .SortColumnIndex = 3
                    End With
                    ' Wired again on each edit because the repository item is new each time.
                    AddHandler repLkpupEdit.ProcessNewValue, AddressOf repLkpupEdit_ProcessNewValue
                End If
                If view.GetRowCellValue(e.RowHandle, view.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "DATE" Then
                    ' Mask and formats use "d", the short date pattern of the current culture.
                    e.RepositoryItem = repDateedit
                    repDateedit.EditMask = "d"
                    repDateedit.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
                    repDateedit.EditFormat.FormatString = "d"
                    repDateedit.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
                    repDateedit.DisplayFormat.FormatString = "d"
                    repDateedit.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.True
                End If
                If view.GetRowCellValue(e.RowHandle, view.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "NUMERIC" Then
                    e.RepositoryItem = repspnedit
                End If
                ' USERGROUP values can be seen but not edited in this dialog.
                If view.GetRowCellValue(e.RowHandle, view.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "USERGROUP" Then
                    Dim RepositoryItemTextEdit As New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
                    RepositoryItemTextEdit.ReadOnly = True
                    e.RepositoryItem = RepositoryItemTextEdit
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Runs when text typed into a TEXT lookup matches no list item, and adds that text to the list
    ''' so it becomes the cell's value.
    ''' </summary>
    Private Sub repLkpupEdit_ProcessNewValue(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ProcessNewValueEventArgs)
        Try

            ' The active editor's data source is the cached dslkp table for this property, so rows
            ' added here remain for later edits of the same property.
            Dim ledit As DevExpress.XtraEditors.LookUpEdit = gvProperty.ActiveEditor
            Dim propid As String = CStr(gvProperty.GetRowCellValue(gvProperty.FocusedRowHandle, "PROPERTYID"))
            ' Empty or all-blank text clears the cell instead of adding a row.
            If e.DisplayValue = String.Empty Then
                ledit.EditValue = Nothing
                e.Handled = True
            Else
                If e.DisplayValue.ToString.Trim = String.Empty Then
                    ledit.EditValue = Nothing
                    e.Handled = True
                    Exit Sub
                End If

                ' Text longer than 255 characters is cut to its first 255. For example, 300 typed
                ' characters become 255.
                If e.DisplayValue.ToString.Length > 255 Then
                    e.DisplayValue = e.DisplayValue.ToString.Substring(0, 255)
                End If
                Dim dtLkp As DataTable = ledit.Properties.DataSource
                Dim pidnew As String
                ' The PID for the new row is 1 when the table has no rows and 11111 otherwise.
                If dtLkp.Rows.Count = 0 Then
                    pidnew = 1
                Else
                    pidnew = 11111
                    ' If a P1 already equals the typed text, with apostrophes doubled, handling
                    ' stops without adding a row.
                    Dim selectedRows = From borr In dtLkp
                                       Where borr("P1") = Replace(CStr(e.DisplayValue), "'", "''")
                                       Select borr

                    If selectedRows.Count > 0 Then
                        e.Handled = True
                        Exit Sub
                    End If
                End If

                Dim rwNew As DataRow
                rwNew = dtLkp.NewRow
                ' Columns 1 and 2 are P2 and P1 in the TEXT table, so both the stored value and
                ' the shown text are the typed string.
                rwNew(1) = e.DisplayValue
                rwNew(2) = e.DisplayValue
                rwNew("PID") = pidnew
                dtLkp.Rows.Add(rwNew)
                ' AcceptChanges marks the new row unchanged; Handled then tells the editor to
                ' accept the value.
                dtLkp.AcceptChanges()
                e.Handled = True
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Closes with OK; the entered values remain in dtDV_Index.
    ''' </summary>
    Private Sub btnok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnok.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Closes with Cancel; entered values remain in dtDV_Index but the result signals they should
    ''' be ignored.
    ''' </summary>
    Private Sub btncancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Exit Sub
        End Try
    End Sub

End Class
