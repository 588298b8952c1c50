' Sets up the form's search panels the first time they are needed and switches the visible panel,
' folder tree and OK button whenever a navigation-bar link is clicked. NavBarControl1_LinkClicked
' branches on the clicked item's Tag: "DV", "MW", "RECENT", "SEARCH" and "SAVESEARCH" are fixed
' views, and any other tag is loaded as a shortcut through FillDefaultData. On the first SEARCH
' click, fillSearchData fills the profile lookup, the criteria and date lookup tables, the
' content-search grid and the flag image combo; later clicks skip it because lkpProfile then has a
' DataSource. Entering a search view saves the OK caption in strbtnokCaptionPrev, and the other
' views restore it. A shortcut that cannot be loaded is removed with RemoveShortcut, which the
' Remove button also calls.
Imports System.ComponentModel
Imports DevExpress.Data
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports JalraVex
Imports GalbeRio
Imports ProfileProperty

Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Declarations "

#End Region

#Region "Remove Shortcut"
    ''' <summary>
    ''' Removes the selected shortcut; any exception is written to the log, and its full text is
    ''' shown in a message box only when show_error is True.
    ''' </summary>
    Private Sub btnRemove_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRemove.ItemClick
        Try
            RemoveShortcut()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
#End Region

#Region "Fill Search Information"
    ''' <summary>
    ''' Must run only once per form, which the DataSource check in the SEARCH branch ensures:
    ''' CreateDateTable adds columns named English and Reg_Lang to existing tables, and a second add
    ''' would throw DuplicateNameException. The flag combo indexing below also assumes the combo
    ''' starts empty.
    ''' </summary>
    Private Sub fillSearchData()
        ' Each date popup container is attached to its repository item, and the item is registered
        ' with its grid so that grid cells can open the popup as an editor.
        reppopContainerDate.PopupControl = objpopupcontainercontrol
        gdProfile.RepositoryItems.Add(reppopContainerDate)

        reppopContainerDate_srch.PopupControl = objpopupcontainercontrol_srch
        gdContentSearch.RepositoryItems.Add(reppopContainerDate_srch)

        Dim strQuery As String
        Dim dtprofile As DataTable
        Dim _drprofile As DataRow

        ' Loads every profile, then inserts an extra row at index 0 whose value is PF-999 and
        ' whose text is the localized "any" label. Its PROFILEDESC, ISLIVE and ISEXTERNAL stay
        ' DBNull. AcceptChanges marks this row Unchanged so the table does not report it as a
        ' pending insert.
        strQuery = "SELECT PROFILEID, PROFILENAME, PROFILEDESC, ISLIVE, ISEXTERNAL FROM PROFILE"
        dtprofile = objDB.cmdDataTable(strQuery)
        dtprofile.DefaultView.Sort = "PROFILENAME"
        _drprofile = dtprofile.NewRow
        _drprofile("PROFILENAME") = My.Resources.Search_Any
        _drprofile("PROFILEID") = "PF-999"
        dtprofile.Rows.InsertAt(_drprofile, 0)
        dtprofile.AcceptChanges()

        lkpProfile.Properties.DataSource = dtprofile
        ' Both ID and name columns are added so that ValueMember can bind to PROFILEID, but the ID
        ' column is hidden and the list shows only names in ascending order.
        lkpProfile.Properties.Columns.Add(New LookUpColumnInfo(dtprofile.Columns("PROFILEID").ToString))
        lkpProfile.Properties.Columns.Add(New LookUpColumnInfo(dtprofile.Columns("PROFILENAME").ToString))
        lkpProfile.Properties.DisplayMember = dtprofile.Columns("PROFILENAME").ToString
        lkpProfile.Properties.ValueMember = dtprofile.Columns("PROFILEID").ToString
        lkpProfile.Properties.Columns("PROFILENAME").SortOrder = ColumnSortOrder.Ascending
        lkpProfile.Properties.Columns(dtprofile.Columns("PROFILEID").ToString).Visible = False
        ' The drop-down height is the row count capped at 7. For example, 4 profiles plus the
        ' extra row gives 5 rows, and 10 profiles plus the extra row gives 7. Because the extra
        ' row is always inserted, the count is at least 1 here.
        If dtprofile.Rows.Count > 0 Then
            If dtprofile.Rows.Count < 7 Then
                lkpProfile.Properties.DropDownRows = dtprofile.Rows.Count
            Else
                lkpProfile.Properties.DropDownRows = 7
            End If
        End If

        ' Preselects the PF-999 row, so a new search starts with no particular profile chosen.
        lkpProfile.EditValue = "PF-999"

        CreateDateTable()

        ' ID, CRITERIA and VALUE1 are kept in the grid's data but hidden. NAME is a fixed,
        ' unfocusable label column 150 pixels wide, so VALUE is the only column the user can edit.
        gdContentSearch.DataSource = CreateContentSearchTable()
        gvContentSearch.Columns("ID").Visible = False
        gvContentSearch.Columns("CRITERIA").Visible = False
        gvContentSearch.Columns("VALUE1").Visible = False
        gvContentSearch.Columns("NAME").OptionsColumn.AllowEdit = False
        gvContentSearch.Columns("NAME").OptionsColumn.AllowSize = True
        gvContentSearch.Columns("NAME").OptionsColumn.AllowFocus = False
        gvContentSearch.Columns("NAME").Width = 150
        gvContentSearch.Columns("VALUE").OptionsColumn.AllowEdit = True
        gvContentSearch.Columns("VALUE").OptionsColumn.AllowFocus = True

        Dim myDS As New DataSet
        ' Flags come back sorted by FLGNAME. Each flag becomes a combo item whose value is its
        ' FLGNAME and whose image is index FLAGIMAGEID in ImgFlag.
        myDS = objDB.cmdDataset("SELECT FLGNAME,FLAGIMAGEID FROM FLAGMASTER ORDER BY FLGNAME")
        repimagecombo.SmallImages = ImgFlag
        For ic As Integer = 0 To myDS.Tables(0).Rows.Count - 1
            ' The item is created with an empty description, and the next line sets the
            ' description to FLGNAME (column 0). Items.Item(ic) refers to the item just added only
            ' because the combo held no items before the loop.
            repimagecombo.Items.AddRange(New Object() {New ImageComboBoxItem("", myDS.Tables(0).Rows(ic)("FLGNAME"), CType(myDS.Tables(0).Rows(ic)("FLAGIMAGEID"), Integer))})
            repimagecombo.Items.Item(ic).Description = CType(myDS.Tables(0).Rows(ic).Item(0), String)
        Next

    End Sub

    ''' <summary>
    ''' Builds the fixed list of content-search fields as an all-string table with the columns ID,
    ''' NAME, VALUE, CRITERIA and VALUE1. Rows appear in the order added (DV0001, DV0005, DV0006,
    ''' DV0007, DV0004, DV0008), so the grid's display order is set here rather than by ID. VALUE,
    ''' CRITERIA and VALUE1 start empty for the user to fill. If an exception occurs, it is logged
    ''' and the function returns Nothing.
    ''' </summary>
    Private Function CreateContentSearchTable() As DataTable
        Try
            Dim objDt As New DataTable

            Dim objDc_ID As New DataColumn("ID", Type.GetType("System.String"))
            Dim objDc_Name As New DataColumn("NAME", Type.GetType("System.String"))
            Dim objDc_Value As New DataColumn("VALUE", Type.GetType("System.String"))
            Dim objDc_Criteria As New DataColumn("CRITERIA", Type.GetType("System.String"))
            Dim objDc_Value1 As New DataColumn("VALUE1", Type.GetType("System.String"))

            objDt.Columns.Add(objDc_ID)
            objDt.Columns.Add(objDc_Name)
            objDt.Columns.Add(objDc_Value)
            objDt.Columns.Add(objDc_Criteria)
            objDt.Columns.Add(objDc_Value1)

            Dim objDr As DataRow
            objDr = objDt.NewRow
            objDr("ID") = "DV0001"
            objDr("NAME") = "Name, Desc, Notes:"
            objDr("VALUE") = ""
            objDr("CRITERIA") = ""
            objDr("VALUE1") = ""
            objDt.Rows.Add(objDr)

            Dim objDr1 As DataRow
            objDr1 = objDt.NewRow
            objDr1("ID") = "DV0005"
            objDr1("NAME") = "Created Date:"
            objDr1("VALUE") = ""
            objDr1("CRITERIA") = ""
            objDr1("VALUE1") = ""
            objDt.Rows.Add(objDr1)

            Dim objRow7 As DataRow
            objRow7 = objDt.NewRow
            objRow7("ID") = "DV0006"
            objRow7("NAME") = "Modified Date:"
            objRow7("VALUE") = ""
            objRow7("CRITERIA") = ""
            objRow7("VALUE1") = ""
            objDt.Rows.Add(objRow7)

            Dim objDR_Status As DataRow
            objDR_Status = objDt.NewRow
            objDR_Status("ID") = "DV0007"
            objDR_Status("NAME") = "Doc. Status:"
            objDR_Status("VALUE") = ""
            objDR_Status("CRITERIA") = ""
            objDR_Status("VALUE1") = ""
            objDt.Rows.Add(objDR_Status)

            Dim objDR_Text As DataRow
            objDR_Text = objDt.NewRow
            objDR_Text("ID") = "DV0004"
            objDR_Text("NAME") = "Text Inside Files:"
            objDR_Text("VALUE") = ""
            objDR_Text("CRITERIA") = ""
            objDR_Text("VALUE1") = ""
            objDt.Rows.Add(objDR_Text)

            Dim objRow9 As DataRow
            objRow9 = objDt.NewRow
            objRow9("ID") = "DV0008"
            objRow9("NAME") = "Document ID:"
            objRow9("VALUE") = ""
            objRow9("CRITERIA") = ""
            objRow9("VALUE1") = ""
            objDt.Rows.Add(objRow9)

            Return objDt
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Fills three two-column lookup tables, where English holds the code used as the stored value
    ''' and Reg_Lang holds the text shown. dtCriteria lists comparison operators, dtdate lists
    ''' relative date ranges in the past, and dtdateProf adds future ranges. Only dtCriteria and
    ''' dtdate are bound to editors here.
    ''' </summary>
    Private Sub CreateDateTable()
        Dim objDcEng As New DataColumn("English", Type.GetType("System.String"))
        Dim objDcReg As New DataColumn("Reg_Lang", Type.GetType("System.String"))
        dtCriteria.Columns.Add(objDcEng)
        dtCriteria.Columns.Add(objDcReg)
        Dim objDrcEng As DataRow
        objDrcEng = dtCriteria.NewRow
        objDrcEng(0) = "IS"
        objDrcEng(1) = My.Resources.Search_Crit_IS
        dtCriteria.Rows.Add(objDrcEng)

        Dim objDrcEngEqual As DataRow
        objDrcEngEqual = dtCriteria.NewRow
        objDrcEngEqual(0) = "="
        objDrcEngEqual(1) = My.Resources.Search_Crit_Eq
        dtCriteria.Rows.Add(objDrcEngEqual)

        Dim objDrcEngLArgeer As DataRow
        objDrcEngLArgeer = dtCriteria.NewRow
        objDrcEngLArgeer(0) = ">"
        objDrcEngLArgeer(1) = My.Resources.Search_Crit_GT
        dtCriteria.Rows.Add(objDrcEngLArgeer)

        Dim objDrcEngLess As DataRow
        objDrcEngLess = dtCriteria.NewRow
        objDrcEngLess(0) = "<"
        objDrcEngLess(1) = My.Resources.Search_Crit_LT
        dtCriteria.Rows.Add(objDrcEngLess)

        Dim objDrcEngIN As DataRow
        objDrcEngIN = dtCriteria.NewRow
        objDrcEngIN(0) = "IN"
        objDrcEngIN(1) = My.Resources.Search_IN
        dtCriteria.Rows.Add(objDrcEngIN)

        Dim objDrcEngWithin As DataRow
        objDrcEngWithin = dtCriteria.NewRow
        objDrcEngWithin(0) = "WITHIN"
        ' Unlike the other rows, this label and the "Last/Next N months" labels below are literal
        ' English text rather than resource strings.
        objDrcEngWithin(1) = "Within"
        dtCriteria.Rows.Add(objDrcEngWithin)

        ' With ValueMember set to English, the editor's EditValue is the code (for example "=" or
        ' "IN"), while the user sees the localized text. HideTextEditor stops free typing, so only
        ' listed codes can be chosen. PopulateColumns creates both columns, but with the header
        ' hidden the user sees only the list.
        lkpdatecriteria.Properties.DataSource = dtCriteria
        lkpdatecriteria.Properties.PopulateColumns()
        lkpdatecriteria.Properties.DisplayMember = "Reg_Lang"
        lkpdatecriteria.Properties.ValueMember = "English"
        lkpdatecriteria.Properties.HotTrackItems = True
        lkpdatecriteria.Properties.SearchMode = DevExpress.XtraEditors.Controls.SearchMode.OnlyInPopup
        lkpdatecriteria.Properties.NullText = ""
        lkpdatecriteria.Properties.ReadOnly = False
        lkpdatecriteria.Properties.ShowFooter = False
        lkpdatecriteria.Properties.ShowHeader = False
        lkpdatecriteria.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor

        ' This table covers only today and past periods, ordered from the nearest period to the
        ' furthest (today, then weeks, months, 3 and 6 months, and years).
        Dim objDcEnglish As New DataColumn("English", Type.GetType("System.String"))
        Dim objDcReg_Lang As New DataColumn("Reg_Lang", Type.GetType("System.String"))
        dtdate.Columns.Add(objDcEnglish)
        dtdate.Columns.Add(objDcReg_Lang)
        Dim objDr As DataRow
        objDr = dtdate.NewRow
        objDr(0) = "TODAY"
        objDr(1) = My.Resources.Search_Today
        dtdate.Rows.Add(objDr)

        Dim objdryesterday As DataRow
        objdryesterday = dtdate.NewRow
        objdryesterday(0) = "YESTERDAY"
        objdryesterday(1) = My.Resources.Search_Yesterday
        dtdate.Rows.Add(objdryesterday)

        Dim objdrthisweek As DataRow
        objdrthisweek = dtdate.NewRow
        objdrthisweek(0) = "THISWEEK"
        objdrthisweek(1) = My.Resources.Search_Thisweek
        dtdate.Rows.Add(objdrthisweek)

        Dim objdrlastweek As DataRow
        objdrlastweek = dtdate.NewRow
        objdrlastweek(0) = "LASTWEEK"
        objdrlastweek(1) = My.Resources.Search_Lastweek
        dtdate.Rows.Add(objdrlastweek)

        Dim objdrthismonth As DataRow
        objdrthismonth = dtdate.NewRow
        objdrthismonth(0) = "THISMONTH"
        objdrthismonth(1) = My.Resources.Search_Thismonth
        dtdate.Rows.Add(objdrthismonth)

        Dim objdrlastmonth As DataRow
        objdrlastmonth = dtdate.NewRow
        objdrlastmonth(0) = "LASTMONTH"
        objdrlastmonth(1) = My.Resources.Search_Lastmonth
        dtdate.Rows.Add(objdrlastmonth)

        Dim objdrlast3month As DataRow
        objdrlast3month = dtdate.NewRow
        objdrlast3month(0) = "LAST3MONTHS"
        objdrlast3month(1) = "Last 3 months"
        dtdate.Rows.Add(objdrlast3month)

        Dim objdrlast6month As DataRow
        objdrlast6month = dtdate.NewRow
        objdrlast6month(0) = "LAST6MONTHS"
        objdrlast6month(1) = "Last 6 months"
        dtdate.Rows.Add(objdrlast6month)

        Dim objdrthisyear As DataRow
        objdrthisyear = dtdate.NewRow
        objdrthisyear(0) = "THISYEAR"
        objdrthisyear(1) = My.Resources.Search_Thisyear
        dtdate.Rows.Add(objdrthisyear)


        Dim objdrlastyear As DataRow
        objdrlastyear = dtdate.NewRow
        objdrlastyear(0) = "LASTYEAR"
        objdrlastyear(1) = My.Resources.Search_LastYear
        dtdate.Rows.Add(objdrlastyear)

        ' Configured the same way as lkpdatecriteria, so EditValue is a code such as "LASTMONTH"
        ' while the user sees the localized text.
        lkpdateLookupedit.Properties.DataSource = dtdate
        lkpdateLookupedit.Properties.PopulateColumns()
        lkpdateLookupedit.Properties.DisplayMember = "Reg_Lang"
        lkpdateLookupedit.Properties.ValueMember = "English"
        lkpdateLookupedit.Properties.HotTrackItems = True
        lkpdateLookupedit.Properties.SearchMode = DevExpress.XtraEditors.Controls.SearchMode.OnlyInPopup
        lkpdateLookupedit.Properties.NullText = ""
        lkpdateLookupedit.Properties.ReadOnly = False
        lkpdateLookupedit.Properties.ShowFooter = False
        lkpdateLookupedit.Properties.ShowHeader = False
        lkpdateLookupedit.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor


        ' The same codes as dtdate plus TOMORROW and the NEXT* ranges, with each future range
        ' placed next to its past counterpart.
        Dim objDcEngProf As New DataColumn("English", Type.GetType("System.String"))
        Dim objDcReg_langProf As New DataColumn("Reg_Lang", Type.GetType("System.String"))
        dtdateProf.Columns.Add(objDcEngProf)
        dtdateProf.Columns.Add(objDcReg_langProf)
        Dim objDrProf As DataRow
        objDrProf = dtdateProf.NewRow
        objDrProf(0) = "TODAY"
        objDrProf(1) = My.Resources.Search_Today
        dtdateProf.Rows.Add(objDrProf)

        Dim objtmr As DataRow
        objtmr = dtdateProf.NewRow
        objtmr(0) = "TOMORROW"
        objtmr(1) = My.Resources.Search_Tomorrow
        dtdateProf.Rows.Add(objtmr)

        Dim objdryesterdayProfile As DataRow
        objdryesterdayProfile = dtdateProf.NewRow
        objdryesterdayProfile(0) = "YESTERDAY"
        objdryesterdayProfile(1) = My.Resources.Search_Yesterday
        dtdateProf.Rows.Add(objdryesterdayProfile)

        Dim objdrthisweekProfile As DataRow
        objdrthisweekProfile = dtdateProf.NewRow
        objdrthisweekProfile(0) = "THISWEEK"
        objdrthisweekProfile(1) = My.Resources.Search_Thisweek
        dtdateProf.Rows.Add(objdrthisweekProfile)

        Dim objdrlastweekProfile As DataRow
        objdrlastweekProfile = dtdateProf.NewRow
        objdrlastweekProfile(0) = "LASTWEEK"
        objdrlastweekProfile(1) = My.Resources.Search_Lastweek
        dtdateProf.Rows.Add(objdrlastweekProfile)

        Dim objdrNextweekProfile As DataRow
        objdrNextweekProfile = dtdateProf.NewRow
        objdrNextweekProfile(0) = "NEXTWEEK"
        objdrNextweekProfile(1) = My.Resources.Search_Nextweek
        dtdateProf.Rows.Add(objdrNextweekProfile)

        Dim objdrthismonthProfile As DataRow
        objdrthismonthProfile = dtdateProf.NewRow
        objdrthismonthProfile(0) = "THISMONTH"
        objdrthismonthProfile(1) = My.Resources.Search_Thismonth
        dtdateProf.Rows.Add(objdrthismonthProfile)

        Dim objdrNextMonth As DataRow
        objdrNextMonth = dtdateProf.NewRow
        objdrNextMonth(0) = "NEXTMONTH"
        objdrNextMonth(1) = My.Resources.Search_Nextmonth
        dtdateProf.Rows.Add(objdrNextMonth)

        Dim objdrlastmonthProfile As DataRow
        objdrlastmonthProfile = dtdateProf.NewRow
        objdrlastmonthProfile(0) = "LASTMONTH"
        objdrlastmonthProfile(1) = My.Resources.Search_Lastmonth
        dtdateProf.Rows.Add(objdrlastmonthProfile)

        Dim objdrNext3month As DataRow
        objdrNext3month = dtdateProf.NewRow
        objdrNext3month(0) = "NEXT3MONTHS"
        objdrNext3month(1) = "Next 3 months"
        dtdateProf.Rows.Add(objdrNext3month)

        Dim objdrlast3monthProfile As DataRow
        objdrlast3monthProfile = dtdateProf.NewRow
        objdrlast3monthProfile(0) = "LAST3MONTHS"
        objdrlast3monthProfile(1) = "Last 3 months"
        dtdateProf.Rows.Add(objdrlast3monthProfile)

        Dim objdrNext6month As DataRow
        objdrNext6month = dtdateProf.NewRow
        objdrNext6month(0) = "NEXT6MONTHS"
        objdrNext6month(1) = "Next 6 months"
        dtdateProf.Rows.Add(objdrNext6month)

        Dim objdrlast6monthProfile As DataRow
        objdrlast6monthProfile = dtdateProf.NewRow
        objdrlast6monthProfile(0) = "LAST6MONTHS"
        objdrlast6monthProfile(1) = "Last 6 months"
        dtdateProf.Rows.Add(objdrlast6monthProfile)

        Dim objdrthisyearProfile As DataRow
        objdrthisyearProfile = dtdateProf.NewRow
        objdrthisyearProfile(0) = "THISYEAR"
        objdrthisyearProfile(1) = My.Resources.Search_Thisyear
        dtdateProf.Rows.Add(objdrthisyearProfile)

        Dim objdrNextYearProfile As DataRow
        objdrNextYearProfile = dtdateProf.NewRow
        objdrNextYearProfile(0) = "NEXTYEAR"
        objdrNextYearProfile(1) = My.Resources.Search_Nextyear
        dtdateProf.Rows.Add(objdrNextYearProfile)

        Dim objdrlastyearProfile As DataRow
        objdrlastyearProfile = dtdateProf.NewRow
        objdrlastyearProfile(0) = "LASTYEAR"
        objdrlastyearProfile(1) = My.Resources.Search_LastYear
        dtdateProf.Rows.Add(objdrlastyearProfile)

        'Create empty row at end.
        Dim objdrempty As DataRow
        ' Both the value column and the display column get the same strEmpty resource, so
        ' selecting this row stores the same text it shows.
        objdrempty = dtdateProf.NewRow
        objdrempty(0) = My.Resources.strEmpty
        objdrempty(1) = My.Resources.strEmpty
        dtdateProf.Rows.Add(objdrempty)
    End Sub

    ''' <summary>
    ''' Sets which panel is visible, what the OK button says and whether it is enabled, and, for
    ''' folder views, which root the tree is refilled from. Each branch handles one Tag, and the
    ''' steps after the If chain then adjust the button state for every branch.
    ''' </summary>
    Private Sub NavBarControl1_LinkClicked(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles NavBarControl1.LinkClicked

        Try
            Dim iCount As Short

            'Check if my workspace or any dynamic group is selected
            If e.Link.Item.Tag = "DV" Then
                ' strbtnokCaptionPrev is set only on entering SEARCH or SAVESEARCH. Restoring it
                ' here undoes the "&Search" caption those views set.
                If strbtnokCaptionPrev <> "" Then btnOk.Text = strbtnokCaptionPrev
                pnlSpaceser.Visible = True
                pnlProfileSearch.Visible = False
                pnlSaveSearch.Visible = False

                LoadHome()
            ElseIf e.Link.Item.Tag = "MW" Then
                pnlSpaceser.Visible = True
                pnlProfileSearch.Visible = False
                pnlSaveSearch.Visible = False
                If strbtnokCaptionPrev <> "" Then btnOk.Text = strbtnokCaptionPrev
                ' Before the tree is cleared, the focus moves to the child of the focused node
                ' whose text equals clsTree_DVRootNode3.
                For iCount = 0 To trvDir.FocusedNode.Nodes.Count - 1
                    If My.Resources.clsTree_DVRootNode3 = trvDir.FocusedNode.Nodes.Item(iCount).GetDisplayText(0) Then
                        trvDir.SetFocusedNode(trvDir.FocusedNode.Nodes.Item(iCount))
                        Exit For
                    End If
                Next
                trvDir.ClearNodes()
                ' Index 1 holds the current location. Removing it and appending the new item puts
                ' the new item back at index 1 only when the combo held exactly two items, and the
                ' SelectedIndex = 1 on the next lines depends on that. If the combo has fewer than
                ' two items, RemoveAt throws and the Catch below handles it.
                imgcmbDir.Properties.Items.RemoveAt(1)
                imgcmbDir.Properties.Items.AddRange(New System.Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(My.Resources.clsTree_DVRootNode3, My.Resources.clsTree_DVRootNode3, 30)})
                imgcmbDir.SelectedIndex = 1

                ' blndra is cleared while the tree is filled and set again afterwards. If the fill
                ' throws, the Catch leaves it False.
                blndra = False

                FillDrawerFoldersMyWorkSpace("MWFD", My.Resources.clsTree_DVRootNode3, 10, "MWFD", Nothing, Nothing)

                blndra = True

                ' At the workspace root there is no parent folder or current folder id, so Up and
                ' New are disabled and strfolid is cleared.
                btnUp.Enabled = False
                mruSrchFldr.Enabled = False
                btnNew.Enabled = False
                mruSrchFldr.Text = ""
                strnamepath = My.Resources.clsTree_DVRootNode3
                txtPath.Text = My.Resources.clsTree_DVRootNode3
                strfolid = ""

            ElseIf e.Link.Item.Tag = "RECENT" Then
                If strbtnokCaptionPrev <> "" Then btnOk.Text = strbtnokCaptionPrev
                pnlSpaceser.Visible = True
                pnlProfileSearch.Visible = False
                pnlSaveSearch.Visible = False

                trvDir.ClearNodes()
                imgcmbDir.Properties.Items.RemoveAt(1)
                imgcmbDir.Properties.Items.AddRange(New System.Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Recent Files", "Recent Files", 34)})
                imgcmbDir.SelectedIndex = 1

                blndra = False

                FillDrawerFoldersMyWorkSpace("MWRAA", "Recent Files", 13, "MWRAA", Nothing, Nothing)

                blndra = True

                btnUp.Enabled = False
                ' This branch matches the workspace branch except that the MRU folder box stays
                ' enabled here.
                mruSrchFldr.Enabled = True
                btnNew.Enabled = False
                mruSrchFldr.Text = ""
                strnamepath = "Recent Files"
                txtPath.Text = "Recent Files"
                strfolid = ""
            ElseIf e.Link.Item.Tag = "SEARCH" Then
                ' The caption is saved only when it does not already contain "SEARCH". For
                ' example, with "&Open" showing, clicking SEARCH saves "&Open"; a following
                ' SAVESEARCH click then sees "&Search" and leaves "&Open" saved.
                If Not btnOk.Text.ToUpperInvariant.Contains("SEARCH") Then
                    strbtnokCaptionPrev = btnOk.Text
                End If
                btnOk.Enabled = True
                btnOk.Text = "&Search"
                pnlSpaceser.Visible = False
                pnlProfileSearch.Visible = True
                pnlSaveSearch.Visible = False
                strnamepath = "Search"
                txtPath.Text = "Search"
                ' Lazy setup: a non-null DataSource on lkpProfile shows that fillSearchData has
                ' already run.
                If lkpProfile.Properties.DataSource Is Nothing Then
                    fillSearchData()
                End If

            ElseIf e.Link.Item.Tag = "SAVESEARCH" Then
                If Not btnOk.Text.ToUpperInvariant.Contains("SEARCH") Then
                    strbtnokCaptionPrev = btnOk.Text
                End If
                btnOk.Text = "&Search"
                btnOk.Enabled = True
                pnlProfileSearch.Visible = False
                pnlSpaceser.Visible = False
                pnlSaveSearch.Visible = True
                strnamepath = "Saved Search"
                txtPath.Text = "Saved Search"
                ' The saved-search grid is filled only on the first visit, in the same way as the
                ' profile lookup.
                If gdSaveSearch.DataSource Is Nothing Then
                    FillSaveSearchData()
                End If
            Else
                If strbtnokCaptionPrev <> "" Then btnOk.Text = strbtnokCaptionPrev
                btnOk.Enabled = True
                ' Any other Tag is taken as a shortcut key. CStr converts the Object tag to the
                ' key that FillDefaultData expects, and the result decides whether the folder view
                ' is shown or the shortcut is dropped.
                Dim bCanFillData As Boolean = FillDefaultData(CStr(e.Link.Item.Tag), "CREATESHORTCUT")

                If bCanFillData = True Then
                    pnlSpaceser.Visible = True
                    pnlProfileSearch.Visible = False
                    pnlSaveSearch.Visible = False
                    ' Reuses the tree's click handler to load the contents of the shortcut's
                    ' folder, passing along the nav bar's sender and arguments.
                    trvdir_Click(sender, e)
                    btnNew.Enabled = True
                Else
                    'Shortcut was probably copied. Remove it!
                    XtraMessageBox.Show(Message("A2"), strDVTitleClient.ToString, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' The user sees warning A2 before the link is removed, so a shortcut that
                    ' fails to load does not stay in the bar.
                    RemoveShortcut()
                End If
            End If

            ' Every branch ends with the tree hidden and Create Link disabled.
            trvDir.Visible = False
            btnCreateLink.Enabled = False

            ' For links other than the main node, OK is re-enabled when its caption is Create or
            ' Create Hotkey. On the main node, a first list item that has a non-empty Tag is
            ' deselected and OK is disabled, and the Create captions also disable OK.
            If e.Link.Item.ToString.Trim <> mainNodeName Then
                If btnOk.Text = My.Resources.Button_CreateHotkey Or btnOk.Text = My.Resources.Button_Create Then
                    btnOk.Enabled = True
                End If
            Else
                If lvdrfl.Items.Count > 0 Then
                    If Len(lvdrfl.Items(0).Tag) > 0 Then
                        lvdrfl.Items(0).Selected = False
                        btnOk.Enabled = False
                    End If
                End If
                If btnOk.Text = My.Resources.Button_CreateHotkey Or btnOk.Text = My.Resources.Button_Create Then
                    btnOk.Enabled = False
                End If
            End If
            ' Runs last, so for these two open modes OK ends up enabled whatever the earlier steps
            ' set.
            If strOpenFor = "QSEARCH" Or strOpenFor = "WTCHFLDR" Then
                btnOk.Enabled = True
            End If

        Catch ex As Exception
            ' Errors from any branch are logged; the full exception text is shown only when
            ' show_error is True.
            WriteLog(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

#End Region


End Class
