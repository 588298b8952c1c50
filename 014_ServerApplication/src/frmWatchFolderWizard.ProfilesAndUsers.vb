' Binds a profile lookup, user and group pick lists and a property grid, and lets the user move
' users and groups into an assigned list. dsUser holds the USER, GROUPMASTER and ASSUSER tables.
' FillUserGropup has to run before the add and remove buttons, which read those tables. The
' property grid's value column gets an editor chosen per row from the row's type, and lists typed
' into a TEXT editor are cached per property id in dslkp. Each method catches exceptions, logs
' them with WriteLogServer and shows them only when show_error is set.
Imports System.Data.SqlClient
Imports System.ServiceProcess

Imports dvt = GalbeRio.ModTransactions
Imports GalbeRio.ModMain
Imports dvw = dvWorkflow.clsWorkflow
Imports dd = GalbeRio.ModDataDictionary
Imports dp = GalbeRio.ModProfile

Imports GalbeRio
Imports System.Globalization
Imports DevExpress.XtraEditors.Repository


Imports DevExpress.Utils

Imports DevExpress.XtraTab
Imports System.Text.RegularExpressions
Imports Microsoft.Win32.TaskScheduler
Imports System.Security.AccessControl
Imports JalraVex
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraWizard
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid

Partial Friend Class frmWatchFolderWizard
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declarations"

#End Region

#Region "New Profile/Edit"

    ''' <summary>
    ''' Loads all profiles ordered by name, binds them to lkpProfile, then puts a blank placeholder
    ''' row with id "-1" at the top and selects it, so the lookup opens empty. The placeholder is
    ''' inserted after binding, but the lookup still shows it because the table itself is the data
    ''' source.
    ''' </summary>
    Private Sub fillprofilelkp()
        Try
            Dim dt As DataTable = objDB.cmdDataTable("SELECT PROFILEID, PROFILENAME FROM PROFILE ORDER BY PROFILENAME")

            lkpProfile.Properties.DataSource = dt

            ' Create columns.
            With lkpProfile.Properties
                ' Lookup columns take the table's column names; the PROFILEID column added here is
                ' hidden again further down, so only names show.
                .Columns.Add(New LookUpColumnInfo(dt.Columns("PROFILEID").ToString))
                .Columns.Add(New LookUpColumnInfo(dt.Columns("PROFILENAME").ToString))
                .DisplayMember = "PROFILENAME"
                .ValueMember = "PROFILEID"
                .TextEditStyle = TextEditStyles.HideTextEditor
                .ImmediatePopup = False
                .AutoHeight = False
                .CaseSensitiveSearch = False
                ' The count is taken before the placeholder row is added. For example, 5 profiles
                ' give a 3-row drop-down, and 8 or more give 7 rows.
                If dt.Rows.Count() < 8 Then
                    .DropDownRows = 3
                Else
                    .DropDownRows = 7
                End If
                .HotTrackItems = True
                .NullText = " "
                .ReadOnly = False
                ' Index 1 is the second lookup column added, PROFILENAME, so the list sorts by
                ' name.
                .SortColumnIndex = 1
                .ShowFooter = False
                .ShowHeader = False
            End With
            Dim dr As DataRow
            dr = dt.NewRow
            ' The id is the string "-1" so that the EditValue set just below matches this row.
            dr("PROFILEID") = "-1"
            dr("PROFILENAME") = " "
            dt.Rows.InsertAt(dr, 0)
            lkpProfile.EditValue = "-1"
            If Not lkpProfile.Properties.Columns("PROFILEID") Is Nothing Then
                lkpProfile.Properties.Columns("PROFILEID").Visible = False
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub

#End Region


    ''' <summary>
    ''' Builds a WHERE clause that excludes every property already in the grid, compared in upper
    ''' case, and hands it to frmPropertySelect so the picker offers only properties not yet added.
    ''' If the grid holds "Invoice" and "O'Neil", the clause is " WHERE UPPER(PROPERTYNAME) &lt;&gt;
    ''' 'INVOICE' AND UPPER(PROPERTYNAME) &lt;&gt; 'O''NEIL'". An empty grid gives an empty string
    ''' and no filter.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            Dim frmPropertyAdd As New frmPropertySelect
            Dim queryString As String = ""
            For i As Integer = 0 To gvProperty.RowCount - 1
                ' Rows with a blank name add no condition, so they never filter anything out.
                If gvProperty.GetRowCellValue(i, "PROPERTYNAME").ToString() <> "" Then
                    If queryString = "" Then
                        ' Single quotes are doubled so that a name containing an apostrophe stays
                        ' inside the SQL string literal.
                        queryString = " WHERE UPPER(PROPERTYNAME) <> '" & gvProperty.GetRowCellValue(i, "PROPERTYNAME").ToString().ToUpper().Replace("'", "''") & "'"
                    Else
                        queryString = queryString & (" AND UPPER(PROPERTYNAME) <> '" & gvProperty.GetRowCellValue(i, "PROPERTYNAME").ToString().ToUpper().Replace("'", "''") & "'")
                    End If


                End If
            Next

            frmPropertyAdd.strQuery = queryString

            If frmPropertyAdd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Selected rows are read from dsProp through the frmPropertySelect type rather
                ' than the dialog instance, then merged into the grid's table, and the grid is
                ' rebound to it.
                dsProperty.Tables(0).Merge(frmPropertySelect.dsProp.Tables(0))
                grdProperty.DataSource = dsProperty.Tables(0)
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' by hand.
            frmPropertyAdd.Dispose()


        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Removes one property row from the grid's backing table. The grid must report a selected row,
    ''' or nothing is removed.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            ' The focused row handle is turned into its table row index, so the row removed is the
            ' one shown focused however the grid is sorted or filtered.
            If gvProperty.SelectedRowsCount > 0 Then dsProperty.Tables(0).Rows.RemoveAt(gvProperty.GetDataSourceRowIndex(gvProperty.FocusedRowHandle))
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds dsUser on each call. Active users except UR0001 that pass the DELFLAG and
    ''' READONLYUSER filters go into "USER", and groups except GR0001 that are not read-only go into
    ''' "GROUPMASTER"; each table is bound to its list. Because dsUser is replaced, any ASSUSER
    ''' table from an earlier call is dropped along with its assignments.
    ''' </summary>
    Private Sub FillUserGropup()
        'Fill list of user

        Try
            dsUser = New DataSet
            objDB.cmdDataset("SELECT USERID,USERNAME FROM USERMASTER WHERE  DELFLAG='1' AND ACTIVE=1 AND USERID <>'UR0001' AND READONLYUSER='0' ORDER BY USERNAME", dsUser, "USER")
            Me.ilbxUser.DataSource = dsUser.Tables("USER").DefaultView
            ' Captions of columns created by a fill default to their names, so display and value
            ' members become USERNAME and USERID.
            Me.ilbxUser.DisplayMember = dsUser.Tables("USER").Columns(1).Caption
            Me.ilbxUser.ValueMember = dsUser.Tables("USER").Columns(0).Caption
            ' blnClickUser is true only when the user list has at least one item.
            If Me.ilbxUser.ItemCount > 0 Then
                blnClickUser = True
            Else
                blnClickUser = False
            End If

            ' A constant expression column gives every user row image index "0"; groups get "1"
            ' below. Rows re-added later take the same constant automatically.
            dsUser.Tables("USER").Columns.Add("ICON", System.Type.GetType("System.String"), "0")
            Me.ilbxUser.ImageIndexMember = "Icon"
            'fill list of Group
            objDB.cmdDataset("SELECT GROUPID,GROUPNAME FROM GROUPMASTER WHERE GROUPID <> 'GR0001' AND READONLYGROUP='0' ORDER BY GROUPNAME ", dsUser, "GROUPMASTER")
            Me.ilbxGroup.DataSource = dsUser.Tables("GROUPMASTER").DefaultView
            Me.ilbxGroup.DisplayMember = dsUser.Tables("GROUPMASTER").Columns(1).Caption
            Me.ilbxGroup.ValueMember = dsUser.Tables("GROUPMASTER").Columns(0).Caption
            dsUser.Tables("GROUPMASTER").Columns.Add("ICON", System.Type.GetType("System.String"), "1")
            Me.ilbxGroup.ImageIndexMember = "Icon"
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the shared blnClickUser flag from the group list's item count. The user list sets the
    ''' same flag, so it records only whether the list last touched had items.
    ''' </summary>
    Private Sub ilbxGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ilbxGroup.Click
        Try
            If Me.ilbxGroup.ItemCount > 0 Then
                blnClickUser = True
            Else
                blnClickUser = False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the group list click, applied when the user list gains focus.
    ''' </summary>
    Private Sub ilbxUser_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ilbxUser.GotFocus
        Try
            If Me.ilbxUser.ItemCount > 0 Then
                blnClickUser = True
            Else
                blnClickUser = False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected user or group from the active tab's list into the assigned list: tab 0
    ''' takes from users and tab 1 from groups. ASSUSER is created on first use, and its TYPE column
    ''' records "USER" or "GROUP" so that removal knows which list to return the item to.
    ''' </summary>
    Private Sub btnAddUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddUser.Click
        Try
            ' A new table is built on each click, but it is only added to dsUser when ASSUSER does
            ' not exist yet.
            Dim dt As New DataTable
            Dim dr As DataRow

            If Not dsUser.Tables.Contains("ASSUSER") Then
                dt.TableName = "ASSUSER"
                Dim Arr(1) As DataColumn
                dt.Columns.Add("USERID")
                dt.Columns.Add("USERNAME")
                dt.Columns.Add("TYPE")
                Arr(0) = dt.Columns(0)
                ' USERID is the primary key, so assigning the same id twice throws a constraint
                ' exception, which is caught and logged. The key also lets btnRemoveUser look rows
                ' up with Rows.Find.
                dt.PrimaryKey = Arr
                dsUser.Tables.Add(dt)
            End If
            If tabctrlUG.SelectedTabPageIndex = 0 Then
                If Not Me.ilbxUser.SelectedValue Is Nothing Then
                    dr = dsUser.Tables("ASSUSER").NewRow
                    dr(0) = Me.ilbxUser.SelectedValue
                    dr(1) = Me.ilbxUser.Text
                    dr(2) = "USER"
                    dsUser.Tables("ASSUSER").Rows.Add(dr)
                    ' The list index is used directly as the table row index. This works because
                    ' the list is bound to the unsorted default view, whose order is the table's
                    ' row order.
                    dsUser.Tables("USER").Rows.Item(Me.ilbxUser.SelectedIndex).Delete()
                    ' Accepting changes turns the deleted row into a removed one, so it leaves the
                    ' list and later indexes close up.
                    dsUser.Tables("USER").AcceptChanges()
                End If
            ElseIf tabctrlUG.SelectedTabPageIndex = 1 Then

                If Not Me.ilbxGroup.SelectedValue Is Nothing Then
                    dr = dsUser.Tables("ASSUSER").NewRow
                    dr(0) = Me.ilbxGroup.SelectedValue
                    dr(1) = Me.ilbxGroup.Text
                    dr(2) = "GROUP"
                    dsUser.Tables("ASSUSER").Rows.Add(dr)
                    dsUser.Tables("GROUPMASTER").Rows.Item(Me.ilbxGroup.SelectedIndex).Delete()
                    dsUser.Tables("USER").AcceptChanges()
                    dsUser.Tables("GROUPMASTER").AcceptChanges()
                End If
            End If
            'List Binding
            Me.lstAssignUser.DataSource = dsUser.Tables("ASSUSER").DefaultView
            Me.lstAssignUser.DisplayMember = dsUser.Tables("ASSUSER").Columns(1).Caption
            Me.lstAssignUser.ValueMember = dsUser.Tables("ASSUSER").Columns(0).Caption
            Me.lstAssignUser.ImageIndexMember = "Icon"
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the selected assigned row by its key and copies its id and name back into USER or
    ''' GROUPMASTER according to TYPE; the re-added row goes to the end of that table. The assigned
    ''' row is then deleted. No AcceptChanges follows, so it stays in the table in the Deleted
    ''' state, hidden from the default view.
    ''' </summary>
    Private Sub btnRemoveUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveUser.Click
        Try
            If Me.lstAssignUser.SelectedIndex >= 0 Then
                Dim dr, dr2 As DataRow
                dr = dsUser.Tables("ASSUSER").NewRow
                dr = dsUser.Tables("ASSUSER").Rows.Find(Me.lstAssignUser.SelectedValue.ToString)
                ' If Find returns Nothing, reading TYPE throws and the exception is logged. A TYPE
                ' other than USER or GROUP leaves both lists unchanged.
                If dr("TYPE") = "USER" Then
                    dr2 = dsUser.Tables("USER").NewRow
                    dr2(0) = dr(0).ToString
                    dr2(1) = dr(1).ToString
                    dsUser.Tables("USER").Rows.Add(dr2)
                    dr.Delete()
                ElseIf dr("TYPE") = "GROUP" Then
                    dr2 = dsUser.Tables("GROUPMASTER").NewRow
                    dr2(0) = dr(0).ToString
                    dr2(1) = dr(1).ToString
                    dsUser.Tables("GROUPMASTER").Rows.Add(dr2)
                    dr.Delete()
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

#Region "Property Function"
    ''' <summary>
    ''' For PROPERTYVALUE cells in rows whose DATATYPE is DATE, the stored value is shown as a short
    ''' date formatted with the current culture. Empty or DBNull values exit early and keep the
    ''' grid's default text.
    ''' </summary>
    Private Sub gvProperty_CustomColumnDisplayText(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs) Handles gvProperty.CustomColumnDisplayText
        Try

            If e.Column Is Me.gvProperty.Columns("PROPERTYVALUE") Then
                If CStr(Me.gvProperty.GetListSourceRowCellValue(e.ListSourceRowIndex, Me.gvProperty.Columns("DATATYPE"))).ToUpper(Cl_En) = "DATE" Then
                    ' The DBNull test comes first, and AndAlso skips the string comparison for
                    ' null cells.
                    If Not IsDBNull(Me.gvProperty.GetListSourceRowCellValue(e.ListSourceRowIndex, e.Column)) AndAlso Me.gvProperty.GetListSourceRowCellValue(e.ListSourceRowIndex, e.Column) <> "" Then
                        Dim dtCellValue As Date = CDate(Me.gvProperty.GetListSourceRowCellValue(e.ListSourceRowIndex, e.Column))
                    Else
                        Exit Sub
                    End If
                    e.DisplayText = FormatDateTime(CDate(e.Value), DateFormat.ShortDate)
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Picks the editor for a PROPERTYVALUE cell from the type in the grid's third column, with the
    ''' property id taken from the first column by position. TEXT gets a lookup that accepts new
    ''' values, with its list cached per property id. STATIC gets a pick-only lookup that is
    ''' re-queried on every edit. DATE gets the shared date editor, NUMERIC a spin editor and
    ''' USERGROUP a read-only text box. Any other type keeps the grid's default editor.
    ''' </summary>
    Private Sub gvProperty_CustomRowCellEditForEditing(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvProperty.CustomRowCellEditForEditing
        Try
            Dim strDetailType As String

            If e.Column Is Me.gvProperty.Columns("PROPERTYVALUE") Then
                Dim propertyId As String = Me.gvProperty.GetRowCellValue(e.RowHandle, Me.gvProperty.Columns(0))
                strDetailType = CStr(Me.gvProperty.GetRowCellValue(e.RowHandle, Me.gvProperty.Columns(2)))
                If strDetailType.ToUpper(Cl_En) = "TEXT" Then
                    rpilookupedit = New RepositoryItemLookUpEdit
                    ' The TEXT list is loaded once per property id and stored in dslkp as a table
                    ' named by that id. Later edits reuse it, so values added through
                    ' ProcessNewValue stay available while the form lives.
                    If Not dslkp.Tables.Contains(propertyId) Then
                        ' P1 and P2 both hold PROPERTYVALUE. P2 becomes the value member and P1
                        ' the display member, so the value stored in the cell equals the text
                        ' shown.
                        Dim strSql As String = "SELECT  PID,PROPERTYVALUE P2,PROPERTYVALUE P1 FROM PROPERTYVALUE WHERE PROPERTYID= '" & If(propertyId, "").Replace("'", "''") & "' ORDER BY UPPER(PROPERTYVALUE)"
                        objDB.cmdDataset(strSql, dslkp, propertyId)
                        Dim drPid As DataRow
                        drPid = dslkp.Tables(propertyId).NewRow
                        ' A blank row with PID 0 is placed first so that the user can clear the
                        ' cell.
                        drPid("PID") = 0
                        drPid("P1") = ""
                        drPid("P2") = ""
                        dslkp.Tables(propertyId).Rows.InsertAt(drPid, 0)
                        ' The cell's current value is appended with PID -21, so a value missing
                        ' from PROPERTYVALUE still displays. This happens only when the cached
                        ' table is first built.
                        If Me.gvProperty.GetRowCellValue(e.RowHandle, Me.gvProperty.Columns("PROPERTYVALUE")) IsNot DBNull.Value Then
                            Dim dr As DataRow
                            dr = dslkp.Tables(propertyId).NewRow
                            dr("PID") = -21
                            dr("P1") = Me.gvProperty.GetRowCellValue(e.RowHandle, Me.gvProperty.Columns("PROPERTYVALUE")).ToString.Trim
                            dr("P2") = Me.gvProperty.GetRowCellValue(e.RowHandle, Me.gvProperty.Columns("PROPERTYVALUE")).ToString.Trim
                            dslkp.Tables(propertyId).Rows.Add(dr)
                        End If

                    End If

                    rpilookupedit.DataSource = dslkp.Tables(propertyId)
                    rpilookupedit.Columns.Add(New LookUpColumnInfo((dslkp.Tables(propertyId).Columns(1).ToString)))
                    rpilookupedit.Columns.Add(New LookUpColumnInfo((dslkp.Tables(propertyId).Columns(2).ToString)))
                    rpilookupedit.Columns.Add(New LookUpColumnInfo((dslkp.Tables(propertyId).Columns(0).ToString)))
                    rpilookupedit.Columns(0).Caption = "PID"
                    rpilookupedit.Columns(1).Caption = My.Resources.Cap_Index_Value
                    rpilookupedit.Columns(2).Caption = My.Resources.Cap_Index_Value
                    ' Lookup columns were added in the order P2, P1, PID; hiding PID and P2 leaves
                    ' P1 as the only visible drop-down column.
                    rpilookupedit.Columns(dslkp.Tables(propertyId).Columns(0).ToString).Visible = False
                    rpilookupedit.Columns(dslkp.Tables(propertyId).Columns(1).ToString).Visible = False
                    rpilookupedit.DisplayMember = dslkp.Tables(propertyId).Columns(2).ToString
                    rpilookupedit.ValueMember = dslkp.Tables(propertyId).Columns(1).ToString
                    rpilookupedit.TextEditStyle = TextEditStyles.Standard
                    rpilookupedit.ImmediatePopup = False
                    rpilookupedit.AutoHeight = False
                    rpilookupedit.CaseSensitiveSearch = False
                    rpilookupedit.DropDownRows = 7
                    rpilookupedit.HotTrackItems = True
                    rpilookupedit.NullText = ""
                    rpilookupedit.ReadOnly = False
                    rpilookupedit.ShowFooter = False
                    rpilookupedit.ShowHeader = False
                    rpilookupedit.SortColumnIndex = 3
                    ' Each edit creates a new repository item, so the handler is attached once to
                    ' each item.
                    AddHandler rpilookupedit.ProcessNewValue, AddressOf rpilookupedit_ProcessNewValue
                    e.RepositoryItem = rpilookupedit
                End If
                ' STATIC lists are queried fresh on every edit and never cached. HideTextEditor
                ' with no ProcessNewValue handler means only listed values can be chosen.
                If strDetailType.ToUpper(Cl_En) = "STATIC" Then
                    rpilookupedit_Static = New RepositoryItemLookUpEdit
                    Dim sqlSQL As String = "SELECT PID, PROPERTYVALUE P1, PROPERTYVALUE P2 FROM PROPERTYVALUE WHERE PROPERTYID = '" & If(propertyId, "").Replace("'", "''") & "' ORDER BY PROPERTYVALUE"
                    Dim dt As DataTable
                    dt = objDB.cmdDataTable(sqlSQL)
                    Dim dr As DataRow
                    dr = dt.NewRow
                    ' The blank "-8" row at the top lets the cell be emptied.
                    dr("PID") = "-8"
                    dr("P1") = ""
                    dr("P2") = ""
                    dt.Rows.InsertAt(dr, 0)
                    If dt.Rows.Count > 0 Then
                        With Me.rpilookupedit_Static

                            .DataSource = dt
                            .Columns.Add(New LookUpColumnInfo(dt.Columns(1).ToString))
                            .Columns.Add(New LookUpColumnInfo(dt.Columns(2).ToString))
                            .Columns.Add(New LookUpColumnInfo(dt.Columns(0).ToString))
                            .Columns(0).Caption = "PID"
                            .Columns(dt.Columns(0).ToString).Visible = False
                            .Columns(dt.Columns(1).ToString).Visible = False
                            .DisplayMember = dt.Columns(2).ToString
                            .ValueMember = dt.Columns(1).ToString
                            .TextEditStyle = TextEditStyles.HideTextEditor
                            .ImmediatePopup = False
                            .AutoHeight = False
                            .CaseSensitiveSearch = False
                            ' The count includes the blank row. For example, 4 values plus the
                            ' blank make 5 rows, which gives a 5-row drop-down.
                            If dt.Rows.Count() < 7 Then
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

                    e.RepositoryItem = Me.rpilookupedit_Static
                    dt.Dispose()
                End If

                If strDetailType.ToUpper(Cl_En) = "DATE" Then
                    ' The mask uses US culture, so dates are typed in month/day/year order
                    ' whatever the machine's culture.
                    dte.Mask.Culture = New System.Globalization.CultureInfo("en-US")
                    dte.EditMask = "d"
                    dte.EditFormat.FormatType = FormatType.DateTime
                    dte.EditFormat.FormatString = "d"
                    dte.DisplayFormat.FormatType = FormatType.DateTime
                    dte.DisplayFormat.FormatString = "d"
                    e.RepositoryItem = dte
                End If
                If strDetailType.ToUpper(Cl_En) = "NUMERIC" Then
                    Dim Obj = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
                    ' The spin editor is registered in the grid's repository, and a new one is
                    ' added each time a numeric cell is edited.
                    grdProperty.RepositoryItems.Add(Obj)
                    e.RepositoryItem = Obj
                End If
                If strDetailType.ToUpper(Cl_En) = "USERGROUP" Then
                    Dim Obj = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
                    Obj.ReadOnly = True
                    e.RepositoryItem = Obj
                End If

            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when text typed into a TEXT lookup is not in its list. Empty text clears the editor.
    ''' Otherwise the text is added as a new row in both P columns, with PID 1 if the list was empty
    ''' and 11111 if not. The text is also written into the grid cell and selected as the editor's
    ''' value. Typing "Blue" adds the row (11111, "Blue", "Blue") and sets the cell to "Blue".
    ''' </summary>
    Private Sub rpilookupedit_ProcessNewValue(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ProcessNewValueEventArgs)

        Try


            Dim lkp As LookUpEdit
            ' The active editor is cast to LookUpEdit, and its data source to DataTable. The table
            ' is the cached dslkp table, so the new value stays for later edits of the same
            ' property.
            lkp = CType(gvProperty.ActiveEditor, LookUpEdit)
            Dim Field As String
            Dim PID As String
            Field = gvProperty.GetRowCellValue(Me.gvProperty.FocusedRowHandle, "PROPERTYNAME")
            If e.DisplayValue = String.Empty Then
                lkp.EditValue = Nothing
                e.Handled = True
            Else
                Dim dt As DataTable = lkp.Properties.DataSource
                If dt.Rows.Count = 0 Then
                    PID = 1
                Else
                    PID = 11111
                End If
                Dim dr As DataRow = dt.NewRow()
                dr(1) = e.DisplayValue
                dr(2) = e.DisplayValue
                dr("PID") = PID
                dt.Rows.Add(dr)
                dt.AcceptChanges()
                ' Writing the cell directly records the typed text even before the editor commits
                ' its value.
                gvProperty.SetRowCellValue(gvProperty.FocusedRowHandle, gvProperty.FocusedColumn, e.DisplayValue)
                ' The value member is P2, which holds the typed text, so the key found here is
                ' that same text.
                lkp.EditValue = lkp.Properties.GetKeyValueByDisplayValue(e.DisplayValue)
                e.Handled = True
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub

#End Region

End Class
