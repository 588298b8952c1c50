' Prepares the watch-folder wizard form when it loads and builds the data sources for two of its
' lookup editors. The Load handler puts hint-styled text in the filter box and appends the e-mail
' property names to arrEmail. It then passes the user and group lookups to their fill helpers and
' branches on strwfid: a non-empty value means an existing record is loaded for editing, and an
' empty one means new-folder defaults are set. createtable_lkpfileformat binds a one-row
' file-format table once. createtable_IndexMapped readies the dtindex grid and fills a property
' lookup from the database, then appends built-in rows and a leading blank row.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports DBOperation.DBOperation
Imports System.Drawing
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports System.Text.RegularExpressions

Partial Friend Class frmWatchFolderWizard
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' All steps share one Try, so an exception part-way skips the rest (tab choice, defaults,
    ''' focus); the text is logged and shown only when show_error is set.
    ''' </summary>
    Private Sub frmWatchFolderWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            Me.Text = strDVTitleServer

            ' Italic light-gray resource text makes the filter box look like a hint rather than an
            ' entered value.
            Me.txtfilter.Text = My.Resources.WatchFolder_FileExtension
            Me.txtfilter.Font = New Font("Verdana", 8.25!, FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
            Me.txtfilter.ForeColor = Color.LightGray

            'These are Email properties.
            arrEmail.Add(My.Resources.Prop_FromName)
            ' arrEmail receives these six names in this order; it is not cleared first, so it
            ' keeps whatever it already held.
            arrEmail.Add(My.Resources.Prop_FromEmail)
            arrEmail.Add(My.Resources.Prop_to)
            arrEmail.Add(My.Resources.Prop_CC)
            arrEmail.Add(My.Resources.Prop_Subject)
            arrEmail.Add(My.Resources.Prop_Received)
            SetPropertyGrid()
            FillUserGropup()
            ' The wizard opens on the first step in both new and edit cases.
            tcWatchFolder.SelectedTabPage = tabStep1
            FillUsers(LkpUsers)
            FillUsers(lkpuser_adv)

            'For advanced capture mode..
            If blnadvancedCapture Then
                'Fill date type controles..
                CREATE_DTDATES_DTNUMBERS()
                ' Only advanced capture mode fills the date/number controls and the profile
                ' lookup.
                fillprofilelkp()
            End If

            'Fill the list to edit...strwfid available from calling form.
            If strwfid <> "" Then
                ' The record is loaded before RbtnDestOpt is tested, so SelectedIndex reflects the
                ' stored destination option rather than the designer default.
                FillWatchFolderData()
                'to maintain same code structure..
                If RbtnDestOpt.SelectedIndex = 0 Or blnadvancedCapture Then
                    ' The destination choice is locked when it is index 0 or in advanced mode;
                    ' otherwise it stays editable.
                    RbtnDestOpt.Enabled = False
                End If
            Else
                'Set Efaults...
                chkIncludeSubFolder.CheckState = CheckState.Checked
                ' New folders default to including subfolders and option index 1; Browse is usable
                ' only in advanced mode.
                rbtnWFOption.SelectedIndex = 1 '(default to UserGr)
                If blnadvancedCapture Then
                    cmdBrowse.Enabled = True
                Else
                    cmdBrowse.Enabled = False
                End If

            End If

            Me.txtName.Focus()
            ' Select makes the name box the form's active control, so it holds focus once the form
            ' appears; Focus alone may not take effect before the form is visible.
            Me.txtName.Select()

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub createtable_lkpfileformat()

        Try
            ' The table is built only while no data source is bound, so later calls keep the first
            ' binding.
            If lkpFileformat.Properties.DataSource Is Nothing Then

                Dim dt As New DataTable
                Dim dc1, dc2 As System.Data.DataColumn
                dc1 = New DataColumn("FILEFORMAT_ENG", System.Type.GetType("System.String"))
                dc2 = New DataColumn("FILEFORMAT_REG", System.Type.GetType("System.String"))

                dt.Columns.Add(dc1)
                dt.Columns.Add(dc2)
                Dim dr1 As DataRow
                dr1 = dt.NewRow
                ' The English code is the stored value and the resource string is the shown text;
                ' choosing the single row sets EditValue to "CSV".
                dr1("FILEFORMAT_ENG") = "CSV"
                dr1("FILEFORMAT_REG") = My.Resources.FileFormat_CSV
                dt.Rows.Add(dr1)


                lkpFileformat.Properties.DataSource = dt
                lkpFileformat.Properties.PopulateColumns()

                With lkpFileformat
                    ' PopulateColumns creates both columns, and then they are rebuilt with the
                    ' display column first and the value column hidden.
                    .Properties.Columns.Clear()
                    .Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("FILEFORMAT_REG"))
                    .Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("FILEFORMAT_ENG"))

                    .Properties.DisplayMember = "FILEFORMAT_REG"
                    .Properties.ValueMember = "FILEFORMAT_ENG"

                    .Properties.Columns("FILEFORMAT_ENG").Visible = False

                    ' HideTextEditor blocks typing, so only list items can be picked; NullText " "
                    ' shows a blank when nothing is chosen.
                    .Properties.TextEditStyle = TextEditStyles.HideTextEditor
                    .Properties.ImmediatePopup = False
                    .Properties.AutoHeight = False
                    .Properties.DropDownRows = 2
                    .Properties.CaseSensitiveSearch = False
                    .Properties.HotTrackItems = True
                    .Properties.NullText = " "
                    .Properties.ReadOnly = False
                    .Properties.ShowFooter = False
                    .Properties.ShowHeader = False

                End With

            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    'This function creates name,guid to DSTMP table and sets properties
    Private Sub createtable_IndexMapped()
        Try
            'Fill the table...
            If dtindex.Columns.Count = 0 Then
                ' Columns are added only while dtindex has none, so repeat calls keep its rows and
                ' schema and just rebind the grid.
                Dim dc1, dc2, dc3 As System.Data.DataColumn
                dc1 = New DataColumn("PROPERTYID", System.Type.GetType("System.String"))
                dc2 = New DataColumn("MAPPEDINDEXNAME", System.Type.GetType("System.String"))
                dc3 = New DataColumn("FORMAT", System.Type.GetType("System.String"))
                dtindex.TableName = "MAPPEDINDEX"
                dtindex.Columns.Add(dc1)
                dtindex.Columns.Add(dc2)
                dtindex.Columns.Add(dc3)
            End If
            ' The column lines below need these three names in dtindex; the mapped index name is
            ' shown first and read-only, then property, then format.
            gdIndexMapped.DataSource = dtindex
            With gvIndexMapped
                .Columns("PROPERTYID").Caption = My.Resources.WatchFolder_PropCaption
                .Columns("PROPERTYID").VisibleIndex = 1

                .Columns("FORMAT").VisibleIndex = 2

                .Columns("MAPPEDINDEXNAME").Caption = My.Resources.WatchFolder_CapIndxCaption
                .Columns("MAPPEDINDEXNAME").OptionsColumn.AllowEdit = False
                .Columns("MAPPEDINDEXNAME").VisibleIndex = 0

                .Columns("FORMAT").Caption = My.Resources.WatchFolder_FormatCaption
            End With

            '##########################################
            'Create Dataset..Fill Dataset
            If lkpProfile.EditValue = "-1" Then
                ' Profile "-1" lists every property; any other value lists only properties linked
                ' in PROFILEPROPERTIES, with single quotes doubled for the SQL literal.
                DSTMP = objDB.cmdDataset("SELECT PROPERTYID, PROPERTYNAME,DATATYPE FROM PROPERTIES ORDER BY PROPERTYNAME")
            Else
                DSTMP = objDB.cmdDataset("SELECT PR.PROPERTYID, PR.PROPERTYNAME, PR.DATATYPE FROM PROPERTIES PR INNER JOIN PROFILEPROPERTIES PP ON PP.PROPERTYID =PR.PROPERTYID WHERE PP.PROFILEID='" & Replace(lkpProfile.EditValue & "", "'", "''") & "' ORDER BY PROPERTYNAME")
            End If

            ' The copy is taken before the built-in and blank rows are added, so it holds only
            ' database rows.
            DSTMP_copy = DSTMP.Copy
            '##########################################
            'Bind Dataset ************ 
            With lkpIndexmapped
                ' PopulateColumns creates the PROPERTYID and DATATYPE columns that are hidden at
                ' the end.
                .DataSource = DSTMP.Tables(0)
                .PopulateColumns()

            End With

            With lkpIndexmapped
                .DisplayMember = DSTMP.Tables(0).Columns.Item("PROPERTYNAME").ToString
                .ValueMember = DSTMP.Tables(0).Columns.Item("PROPERTYID").ToString
                .TextEditStyle = TextEditStyles.Standard
                .ImmediatePopup = False
                .AutoHeight = False
                .CaseSensitiveSearch = False
                ' Counted before the six extra rows: 4 rows gives 9 drop-down rows, 11 gives 16,
                ' and 12 or more gives 7.
                If DSTMP.Tables(0).Rows.Count < 12 Then
                    .DropDownRows = DSTMP.Tables(0).Rows.Count + 5
                Else
                    .DropDownRows = 7
                End If

                .HotTrackItems = True
                .NullText = " "
                .ReadOnly = False
                ' Index 1 is PROPERTYNAME in the query's column order, so the list sorts by name.
                .SortColumnIndex = 1
                .ShowFooter = False
                .ShowHeader = False
            End With

            'Add built-in properties to repo...for mapping..
            Dim rowdv1 As DataRow
            ' Five fixed DV properties are appended so they can be mapped as well; DV0004 is the
            ' only DATE-typed one.
            rowdv1 = DSTMP.Tables(0).NewRow
            rowdv1("PROPERTYID") = "DV0001"
            rowdv1("PROPERTYNAME") = "File Description"
            rowdv1("DATATYPE") = "TEXT"
            DSTMP.Tables(0).Rows.Add(rowdv1)

            Dim rowdv2 As DataRow
            rowdv2 = DSTMP.Tables(0).NewRow
            rowdv2("PROPERTYID") = "DV0003"
            rowdv2("PROPERTYNAME") = "Document Notes"
            rowdv2("DATATYPE") = "TEXT"
            DSTMP.Tables(0).Rows.Add(rowdv2)

            Dim rowdv3 As DataRow
            rowdv3 = DSTMP.Tables(0).NewRow
            rowdv3("PROPERTYID") = "DV0005"
            rowdv3("PROPERTYNAME") = "Version Notes"
            rowdv3("DATATYPE") = "TEXT"
            DSTMP.Tables(0).Rows.Add(rowdv3)

            Dim rowDvdate1 As DataRow
            rowDvdate1 = DSTMP.Tables(0).NewRow
            rowDvdate1("PROPERTYID") = "DV0004"
            rowDvdate1("PROPERTYNAME") = "Date type - used for filename/location"
            rowDvdate1("DATATYPE") = "DATE"
            DSTMP.Tables(0).Rows.Add(rowDvdate1)

            Dim rowdvSec As DataRow
            rowdvSec = DSTMP.Tables(0).NewRow
            rowdvSec("PROPERTYID") = "DV0002"
            rowdvSec("PROPERTYNAME") = "Section"
            rowdvSec("DATATYPE") = "TEXT"
            DSTMP.Tables(0).Rows.Add(rowdvSec)

            'ADD BLANK ROW AT TOP FOR DEFAULT VALUE IN LOOKUPVIEW
            Dim row_blank As DataRow

            ' A blank row at index 0 gives an empty first choice; its DATATYPE is set to TEXT, so
            ' that column is not null.
            row_blank = DSTMP.Tables(0).NewRow
            row_blank("PROPERTYID") = ""
            row_blank("PROPERTYNAME") = ""
            row_blank("DATATYPE") = "TEXT"

            DSTMP.Tables(0).Rows.InsertAt(row_blank, 0)
            ' Grid cells then store the property ID while showing its name from this lookup.
            gvIndexMapped.Columns("PROPERTYID").ColumnEdit = lkpIndexmapped

            'Hide columns Properties ID and DATA TYPE from lookUpEdit List ..user should not see them
            lkpIndexmapped.Columns("PROPERTYID").Visible = False
            lkpIndexmapped.Columns("DATATYPE").Visible = False

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

End Class
