' Exercises the frmOpenvault picker against a small seeded SQL Server vault and the per-user
' registry values it reads at start. Open builds the form as a client host does for user UR0002
' and pumps messages so that Load has filled it. Nav, Pick and Handler then click nav bar items by
' tag, select list entries and call private event handlers by reflection. The tests assert on the
' listed names, the grids' data tables and the returned arrIDPath and arrNamePath. Tests that add
' rows remove them in Finally, so the next test sees the seed again.
Imports System.Data.SqlClient
Imports System.Reflection
Imports DevExpress.XtraNavBar
Imports Microsoft.Win32
Imports OpenVault

''' <summary>
''' Tests in one xUnit collection run one at a time and share the fixture. That matters here, since
''' all of them use one database and one registry key.
''' </summary>
<Collection("db")>
Public Class OpenVaultTests
    ''' <summary>
    ''' Taking the fixture makes xUnit build it, and so seed the database, before any test runs; the
    ''' instance itself is not used.
    ''' </summary>
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' The picker as its client hosts (006, 024, 034, 039) create it, for user bob.
    Private Shared Function Open(ByVal flag As String) As frmOpenvault
        ' Show followed by DoEvents lets Load run and the first listing arrive before the test
        ' looks at the controls.
        Dim f As New frmOpenvault("UR0002", flag, "", False, "*.msg", "DV", False, frmOpenvault.OpenVaultCallFrom.Client)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function Find(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub Nav(ByVal f As Form, ByVal tag As String)
        ' The tags come from the registry's shortcut value written at start. The first link of
        ' each matching item is clicked, which switches the view.
        For Each item As NavBarItem In Find(Of NavBarControl)(f, "NavBarControl1").Items
            If CStr(item.Tag) = tag Then item.Links(0).PerformClick()
        Next
    End Sub

    Private Shared Sub Handler(ByVal f As Form, ByVal name As String)
        ' The handler is found by name alone, and it gets the form as its sender with empty event
        ' args.
        GetType(frmOpenvault).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
    End Sub

    Private Shared Function Items(ByVal f As Form) As String()
        Return Find(Of ListView)(f, "lvdrfl").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
    End Function

    ' Selects the named entry; Open also goes into it, as a double-click does.
    Private Shared Sub Pick(ByVal f As Form, ByVal text As String, Optional ByVal open As Boolean = False)
        For Each i As ListViewItem In Find(Of ListView)(f, "lvdrfl").Items
            i.Selected = (i.Text = text)
        Next
        ' The double-click handler acts on the current selection, which the loop above has just
        ' set.
        If open Then Handler(f, "lvdrfl_DoubleClick")
    End Sub

    <Fact>
    Public Sub PicksAFolderAndReturnsItsIdAndNamePath()
        Dim f As frmOpenvault = Open("QSEARCH")
        Nav(f, "DV")
        ' Only Cabinet has FOLDERHEADER '0' in the seed, so it is the root's one entry.
        Assert.Equal({"Cabinet"}, Items(f))
        Pick(f, "Cabinet", True)
        ' Private is left out: its SE00000002 has no SECURITYTEMPLATE row for UR0002, while the
        ' SE00000001 of Invoices has one.
        Assert.Equal({"Invoices"}, Items(f))
        Pick(f, "Invoices")
        f.btnOk.PerformClick()
        Assert.Equal(DialogResult.OK, f.DialogResult)
        ' IDs and names run from the cabinet down, joined by backslashes. The name path starts
        ' with the ROOTNODE setting.
        Assert.Equal({"FD00000001\FD00000002"}, f.arrIDPath.ToArray)
        Assert.Equal({"Repository\Cabinet\Invoices"}, f.arrNamePath.ToArray)
        f.Dispose()
    End Sub

    ' The stored last location (setup's "MelraNex") is not a folder of this vault: the dialog opens at the root, filled.
    <Fact>
    Public Sub OpensAtTheRootWhenTheStoredLocationIsNoFolder()
        ' CreateSubKey opens the key or makes it, so this also works on a clean profile.
        Registry.CurrentUser.CreateSubKey("Software\Melranex\DVSB").SetValue("OpenVault", "MelraNex")
        Dim f As frmOpenvault = Open("QSEARCH")
        Assert.Equal({"Cabinet"}, Items(f))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub PicksFilesAndRefusesAFolderWhereFilesAreAsked()
        Dim f As frmOpenvault = Open("ONLYFILES")
        Nav(f, "DV")
        Pick(f, "Cabinet", True)
        Pick(f, "Invoices")
        ' With the ONLYFILES flag, OK on a folder raises exactly one message and leaves
        ' DialogResult at None, so the dialog stays open for another pick.
        Using b As New Boxes
            f.btnOk.PerformClick()
            Assert.Equal({Boxes.Msg("A8")}, b.Texts)
        End Using
        Assert.Equal(DialogResult.None, f.DialogResult)
        Pick(f, "Invoices", True)
        Pick(f, "march.pdf")
        f.btnOk.PerformClick()
        Assert.Equal(DialogResult.OK, f.DialogResult)
        ' EndsWith, because the ID path also begins with the cabinet's ID.
        Assert.EndsWith("FD00000002\FL00000001", CStr(f.arrIDPath(0)))
        Assert.Equal("Repository\Cabinet\Invoices\march.pdf", f.arrNamePath(0))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub SearchesByName()
        Dim f As frmOpenvault = Open("ONLYFILES")
        Nav(f, "SEARCH")
        Dim content As DataTable = CType(Find(Of DevExpress.XtraGrid.GridControl)(f, "gdContentSearch").DataSource, DataTable)
        ' Writing the row's VALUE fills the criterion without an editor. In the search view, OK
        ' runs the search and lists the hits instead of closing the dialog.
        content.Select("ID='DV0001'")(0)("VALUE") = "march"
        f.btnOk.PerformClick()
        Assert.Equal({"march.pdf"}, Items(f))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub QuickSearchListsMatchingNamesWithTheirPath()
        Dim f As frmOpenvault = Open("ONLYFILES")
        Nav(f, "DV")
        Dim box As DevExpress.XtraEditors.MRUEdit = Find(Of DevExpress.XtraEditors.MRUEdit)(f, "mruSrchFldr")
        box.Text = "MARCH"
        ' The handler gets the box's first button, as a click on it would pass.
        GetType(frmOpenvault).GetMethod("mruSrchFldr_ButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {box, New DevExpress.XtraEditors.Controls.ButtonPressedEventArgs(box.Properties.Buttons(0))})
        Dim item As ListViewItem = Find(Of ListView)(f, "lvdrfl").Items(0)
        ' Sub-item 7 holds the found file's folder path without the root name.
        Assert.Equal({"march.pdf", "Cabinet\Invoices"}, {item.Text, item.SubItems(7).Text})
        f.Dispose()
    End Sub

    <Fact>
    Public Sub DatePopupSetsTheCriterionOfASearchRow()
        Dim f As frmOpenvault = Open("ONLYFILES")
        Nav(f, "SEARCH")
        Dim grid As DevExpress.XtraGrid.GridControl = Find(Of DevExpress.XtraGrid.GridControl)(f, "gdContentSearch")
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = CType(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
        ' Row 1 of the content grid is the DV0005 row, and the popup writes into the focused row.
        view.FocusedRowHandle = 1
        ' The editor is created from the grid's repository item and added to the form, so it has a
        ' parent window for its popup.
        Dim popup As DevExpress.XtraEditors.PopupContainerEdit = CType(grid.RepositoryItems.OfType(Of DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit).First.CreateEditor(), DevExpress.XtraEditors.PopupContainerEdit)
        f.Controls.Add(popup)
        popup.ShowPopup()
        Dim pnl As Control = popup.Properties.PopupControl
        ' Inside the popup panel, control 0 chooses the operator and control 1 the date.
        CType(pnl.Controls(0), DevExpress.XtraEditors.LookUpEdit).EditValue = ">"
        CType(pnl.Controls(1), DevExpress.XtraEditors.DateEdit).EditValue = New Date(2026, 3, 1)
        ' Closing the popup copies the choice into the row, with the date as a year-month-day
        ' string.
        popup.ClosePopup()
        Dim row As DataRow = CType(grid.DataSource, DataTable).Rows(1)
        Assert.Equal({"DV0005", ">", "2026-03-01"}, {row("ID"), row("CRITERIA"), row("VALUE1")})
        f.Dispose()
    End Sub

    <Fact>
    Public Sub SavedSearchWithCriteriaShownFillsTheSearchPanel()
        Dim f As frmOpenvault = Open("ONLYFILES")
        Nav(f, "SAVESEARCH")
        ' Double-clicks the focused first row, which is expected to be the seed's saved search
        ' SS0002. Its SHOWCRITERIA 'Y' makes the dialog fill the search panel from the search's
        ' SEARCHTEXT and PS_CRDT fields.
        Handler(f, "gvSaveSearch_DoubleClick")
        Assert.True(Find(Of Control)(f, "pnlProfileSearch").Visible)
        Dim content As DataTable = CType(Find(Of DevExpress.XtraGrid.GridControl)(f, "gdContentSearch").DataSource, DataTable)
        Assert.Equal("march", content.Select("ID='DV0001'")(0)("VALUE"))
        Dim created As DataRow = content.Select("ID='DV0005'")(0)
        Assert.Equal({">", "2020-01-01"}, {created("CRITERIA"), created("VALUE1")})
        f.Dispose()
    End Sub

    Private Shared Function Grid(ByVal f As Form, ByVal name As String) As DevExpress.XtraGrid.GridControl
        Return Find(Of DevExpress.XtraGrid.GridControl)(f, name)
    End Function

    ' The search panel with the profile chosen; the grid's editor for the index row propertyId, opened.
    Private Shared Function IndexEditor(ByVal f As Form, ByVal profileId As String, ByVal propertyId As String) As Control
        Nav(f, "SEARCH")
        ' Choosing the profile fills gdProfile with that profile's index rows.
        Find(Of DevExpress.XtraEditors.LookUpEdit)(f, "lkpProfile").EditValue = profileId
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = CType(Grid(f, "gdProfile").MainView, DevExpress.XtraGrid.Views.Grid.GridView)
        ' The row's position in the DataTable is used as its row handle.
        view.FocusedRowHandle = CType(Grid(f, "gdProfile").DataSource, DataTable).Rows.IndexOf(CType(Grid(f, "gdProfile").DataSource, DataTable).Select("PROPERTYID='" & propertyId & "'")(0))
        view.FocusedColumn = view.Columns("PROPERTYVALUE")
        ' ShowEditor plus DoEvents creates the cell's editor. Its type follows the index's data
        ' type, as the callers' casts show: a popup container edit for the DATE index and a grid
        ' lookup for the USERGROUP one.
        view.ShowEditor()
        Application.DoEvents()
        Return view.ActiveEditor
    End Function

    <Fact>
    Public Sub FindsByContent()
        Dim f As frmOpenvault = Open("ONLYFILES")
        Nav(f, "SEARCH")
        ' In the seeded document text, march.pdf holds 'quarterly figures' and april.pdf 'monthly
        ' figures', so only march.pdf matches.
        CType(Grid(f, "gdContentSearch").DataSource, DataTable).Select("ID='DV0004'")(0)("VALUE") = "quarterly"
        f.btnOk.PerformClick()
        Assert.Equal({"march.pdf"}, Items(f))
        f.Dispose()
    End Sub

    ' The date index "Received" in this month (the date popup's period), then the result picked as a folder is picked.
    <Fact>
    Public Sub FindsByAnIndexDateRangeAndPicksTheResult()
        Dim f As frmOpenvault = Open("ONLYFILES")
        Dim popup As DevExpress.XtraEditors.PopupContainerEdit = CType(IndexEditor(f, "PR0001", "PP0001"), DevExpress.XtraEditors.PopupContainerEdit)
        popup.ShowPopup()
        Dim pnl As Control = popup.Properties.PopupControl
        ' Control 0 is the operator, here a range, and control 2 is the period.
        CType(pnl.Controls(0), DevExpress.XtraEditors.LookUpEdit).EditValue = "IN"
        CType(pnl.Controls(2), DevExpress.XtraEditors.LookUpEdit).EditValue = "THISMONTH"
        popup.ClosePopup()
        f.btnOk.PerformClick()
        ' march.pdf's Received value is today and april.pdf's is 400 days back, which can never
        ' fall in the current month.
        Assert.Equal({"march.pdf"}, Items(f))
        Pick(f, "march.pdf")
        ' With a file now selected, OK returns the pick instead of searching again.
        f.btnOk.PerformClick()
        Assert.Equal(DialogResult.OK, f.DialogResult)
        Assert.EndsWith("\FL00000001", CStr(f.arrIDPath(0)))
        f.Dispose()
    End Sub

    ' The date index "Received" Is a day, stored as the import stores a date (3/15/2025): the documents of that day.
    <Fact>
    Public Sub FindsByAnIndexDateThatIsADay()
        ' Rewrites april.pdf's Received value in month/day/year form instead of the seed's
        ' year-month-day form.
        SqlServerFixture.Scalar("UPDATE FILEPROPERTIES SET PROPERTYVALUE='3/15/2025' WHERE FILEID='FL00000002' AND PROPERTYID='PP0001'")
        Dim f As frmOpenvault = Open("ONLYFILES")
        Dim popup As DevExpress.XtraEditors.PopupContainerEdit = CType(IndexEditor(f, "PR0001", "PP0001"), DevExpress.XtraEditors.PopupContainerEdit)
        popup.ShowPopup()
        Dim pnl As Control = popup.Properties.PopupControl
        CType(pnl.Controls(0), DevExpress.XtraEditors.LookUpEdit).EditValue = "IS"
        CType(pnl.Controls(1), DevExpress.XtraEditors.DateEdit).EditValue = New Date(2025, 3, 15)
        popup.ClosePopup()
        f.btnOk.PerformClick()
        ' Only april.pdf carries that day; march.pdf's value is today.
        Assert.Equal({"april.pdf"}, Items(f))
        f.Dispose()
    End Sub

    ' "Greater than" clicked in the date popup's operator list (a click as the X server delivers it, through the message
    ' queue), a day typed: the popup stays open and the search finds the documents after that day.
    <Fact>
    Public Sub FindsByAnIndexDateGreaterThanClickedInThePopup()
        Dim f As frmOpenvault = Open("ONLYFILES")
        Dim popup As DevExpress.XtraEditors.PopupContainerEdit = CType(IndexEditor(f, "PR0001", "PP0001"), DevExpress.XtraEditors.PopupContainerEdit)
        popup.ShowPopup()
        Dim pnl As Control = popup.Properties.PopupControl
        Dim criteria As DevExpress.XtraEditors.LookUpEdit = CType(pnl.Controls(0), DevExpress.XtraEditors.LookUpEdit)
        criteria.ShowPopup()
        ' The operator lookup's drop-down is a form whose first control is a ListView of the
        ' operators.
        Dim list As ListView = CType(CType(criteria.PopupWindow, Form).Controls(0), ListView)
        Dim row As Drawing.Rectangle = list.Items.Cast(Of ListViewItem).First(Function(i) i.Text = ">").Bounds
        ' Mono's private item_control is the window inside the ListView that receives the mouse
        ' messages.
        Dim inner As Control = CType(GetType(ListView).GetField("item_control", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(list), Control)
        ' Mono's internal XplatUI and Msg types are reached through the Windows Forms assembly, so
        ' a message can be posted into the real queue.
        Dim xplat As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI"), msg As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.Msg")
        For Each m As Integer In {&H201, &H202}
            ' Posts button down, then button up. wParam 1 marks the left button held on the down
            ' message. lParam packs y in the high word and x in the low, 5 px right and 3 px down
            ' inside the item: bounds at X 0, Y 18 give (21 << 16) | 5 = 1376261.
            xplat.GetMethod("PostMessage", BindingFlags.NonPublic Or BindingFlags.Static, Nothing, {GetType(IntPtr), msg, GetType(IntPtr), GetType(IntPtr)}, Nothing).Invoke(Nothing, {inner.Handle, [Enum].ToObject(msg, m), New IntPtr(If(m = &H201, 1, 0)), New IntPtr((row.Y + 3) << 16 Or (row.X + 5))})
        Next
        ' About 250 ms of pumping lets the posted messages be dispatched and the choice reach the
        ' popup.
        For i As Integer = 1 To 5
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
        Dim day As DevExpress.XtraEditors.DateEdit = CType(pnl.Controls(1), DevExpress.XtraEditors.DateEdit)
        ' Focusing the mask box and then setting its text types the day as a user would. 30 days
        ' back is before march.pdf's today and after april.pdf's 400 days back.
        day.MaskBox.Focus()
        day.MaskBox.Text = Today.AddDays(-30).ToShortDateString
        popup.ClosePopup()
        f.btnOk.PerformClick()
        Assert.Equal({"march.pdf"}, Items(f))
        f.Dispose()
    End Sub

    ' The user/group index "Owner" of the profile "Contract": bob picked in its lookup.
    <Fact>
    Public Sub FindsByOwner()
        Dim f As frmOpenvault = Open("ONLYFILES")
        Dim lookup As DevExpress.XtraEditors.GridLookUpEdit = CType(IndexEditor(f, "PR0002", "PP0002"), DevExpress.XtraEditors.GridLookUpEdit)
        ' UR0002 owns may.pdf and UR0001 owns june.pdf, so only may.pdf is found.
        lookup.EditValue = "UR0002"
        ' CloseEditor commits the lookup's value to the grid row that the search reads.
        CType(Grid(f, "gdProfile").MainView, DevExpress.XtraGrid.Views.Grid.GridView).CloseEditor()
        f.btnOk.PerformClick()
        Assert.Equal({"may.pdf"}, Items(f))
        f.Dispose()
    End Sub

    ' The text index "Description" of the profile "Contract" lists the documents' descriptions, some of them empty;
    ' with "March" already in the cell, its editor opens with that list.
    <Fact>
    Public Sub IndexListWithEmptyValuesOpensForAFilledCell()
        ' Adds a TEXT index, Description, to Contract, with its value list taken from every file's
        ' FILEDESC. Only march.pdf has one, so the list holds 'March' and empty entries.
        For Each sql As String In {"INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PP0003','Description','TEXT')",
                                   "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,SEQUENCE) VALUES ('PR0002','PP0003',2)",
                                   "INSERT INTO EXT_PROFILE_DETAIL (ID,PROFILEID,PROPERTYIDS,DEPENDENTON,QUERY) VALUES (2,'PR0002','PP0003','','SELECT FILEDESC FROM CONTAINER')"}
            SqlServerFixture.Scalar(sql)
        Next
        Try
            Dim f As frmOpenvault = Open("ONLYFILES")
            Nav(f, "SEARCH")
            Find(Of DevExpress.XtraEditors.LookUpEdit)(f, "lkpProfile").EditValue = "PR0002"
            ' The cell is filled before its editor opens, which is the case under test.
            CType(Grid(f, "gdProfile").DataSource, DataTable).Select("PROPERTYID='PP0003'")(0)("PROPERTYVALUE") = "March"
            Dim lookup As DevExpress.XtraEditors.GridLookUpEdit = CType(IndexEditor(f, "PR0002", "PP0003"), DevExpress.XtraEditors.GridLookUpEdit)
            Dim list As DataTable = CType(lookup.Properties.DataSource, DataTable)
            Assert.NotNull(list)
            Assert.Contains("March", list.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
            f.Dispose()
        Finally
            ' Rows are removed in the reverse order of their inserts: detail and link rows before
            ' the property.
            SqlServerFixture.Scalar("DELETE FROM EXT_PROFILE_DETAIL WHERE ID=2")
            SqlServerFixture.Scalar("DELETE FROM PROFILEPROPERTIES WHERE PROPERTYID='PP0003'")
            SqlServerFixture.Scalar("DELETE FROM PROPERTIES WHERE PROPERTYID='PP0003'")
        End Try
    End Sub

    ' A search saved as the web client saves it (ADDSAVESEARCH, criteria not shown), run by a double-click in Saved Search.
    <Fact>
    Public Sub RunsASavedSearchOnDoubleClick()
        ' @p0 and @p1 are passed as parameters. The search looks for 'quarterly' with SHOWCRITERIA
        ' 'N', so a double-click runs it rather than filling the panel.
        SqlServerFixture.Scalar("EXEC ADDSAVESEARCH @SSNAME=@p0, @CONDFLG='0', @SFNAME='N', @SDESC='N', @SCONT='Y', @SVERSION='N', @SNOTE='N', @SPATH='MELRANEX', @SPROFILE='0', @SFOLDERFILE=1, @SOWNER='UR0002', @SECURITY='1', @TYPEOFSEARCH='2', @SHOWCRITERIA='N', @SRCH_IN_CURNT_FOLDER=0, @ARCHIVED=0, @PS_TEXTINFILE=@p1",
                                "Quarterly", "quarterly")
        Dim f As frmOpenvault = Open("ONLYFILES")
        Nav(f, "SAVESEARCH")
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = CType(Grid(f, "gdSaveSearch").MainView, DevExpress.XtraGrid.Views.Grid.GridView)
        ' Focuses the Quarterly row, since the grid also holds the seed's saved search.
        view.FocusedRowHandle = CType(Grid(f, "gdSaveSearch").DataSource, DataTable).Rows.IndexOf(CType(Grid(f, "gdSaveSearch").DataSource, DataTable).Select("SSNAME='Quarterly'")(0))
        Handler(f, "gvSaveSearch_DoubleClick")
        Assert.Equal({"march.pdf"}, Items(f))
        f.Dispose()
    End Sub

    ' Two documents of one folder picked together where relations are chosen: each gets its own name path.
    <Fact>
    Public Sub RelationPicksOfSeveralDocumentsEachGetTheirOwnNamePath()
        ' A temporary folder under Cabinet with two files. The 9466 suffix keeps the names apart
        ' from the seed's, and SE00000001 lets UR0002 see them.
        SqlServerFixture.Scalar("INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,OWNERID,SECURITYID,ICONID,FOLDERMODIFIEDDATE) VALUES ('FD09466001','Letters9466','FD00000001','UR0001','SE00000001',1,GETDATE())")
        For Each n As String() In {({"FL09466001", "first9466.pdf"}), ({"FL09466002", "second9466.pdf"})}
            SqlServerFixture.Scalar("INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,OWNERID,SECURITYID,FILESIZE,FILECREATEDDATE,FILEMODIFIEDDATE) VALUES (@p0,@p1,'FD09466001','UR0001','SE00000001',4096,GETDATE(),GETDATE())", n(0), n(1))
        Next
        Try
            Dim f As frmOpenvault = Open("RELATION")
            Nav(f, "DV")
            Pick(f, "Cabinet", True)
            Pick(f, "Letters9466", True)
            For Each i As ListViewItem In Find(Of ListView)(f, "lvdrfl").Items
                i.Selected = i.Text.EndsWith("9466.pdf")
            Next
            f.btnOk.PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
            ' Sorted, so the check does not depend on the order in which the picks are stored.
            Assert.Equal({"Repository\Cabinet\Letters9466\first9466.pdf", "Repository\Cabinet\Letters9466\second9466.pdf"}, f.arrNamePath.Cast(Of String).OrderBy(Function(p) p).ToArray)
            f.Dispose()
        Finally
            ' Files are removed before their folder.
            SqlServerFixture.Scalar("DELETE FROM CONTAINER WHERE FOLDERID='FD09466001'")
            SqlServerFixture.Scalar("DELETE FROM FOLDERSTRUCTURE WHERE FOLDERID='FD09466001'")
        End Try
    End Sub

    <Fact>
    Public Sub MyWorkspaceListsFavouritesAndRecentFiles()
        Dim f As frmOpenvault = Open("RELATION")
        Nav(f, "MW")
        ' The seed's workspace row for Invoices is the one favourite.
        Assert.Equal({"Invoices"}, Items(f))
        Nav(f, "RECENT")
        Assert.Equal({"march.pdf"}, Items(f))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub KeepsAShortcutOnceInTheRegistry()
        Dim f As frmOpenvault = Open("QSEARCH")
        Nav(f, "DV")
        Pick(f, "Cabinet")
        ' Create Link on the selected Cabinet appends @FD00000001 to the registry's shortcut list.
        Handler(f, "btnCreateLink_Click")
        Dim shortcuts As String = CStr(Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB").GetValue("shortcut"))
        Assert.EndsWith("@FD00000001", shortcuts)
        Using b As New Boxes
            ' A second click on the same folder shows one message and leaves the registry value as
            ' it was.
            Handler(f, "btnCreateLink_Click")
            Assert.Equal({Boxes.Msg("A1")}, b.Texts)
        End Using
        Assert.Equal(shortcuts, Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB").GetValue("shortcut"))
        f.Dispose()
    End Sub

    ' The PDF file type picked in Invoices: its PDF documents stay listed.
    <Fact>
    Public Sub FiltersTheListByThePickedFileType()
        Dim f As frmOpenvault = Open("ONLYFILES")
        Nav(f, "DV")
        Pick(f, "Cabinet", True)
        Pick(f, "Invoices", True)
        ' The pattern's case differs from march.pdf's extension, yet the file stays listed.
        Find(Of DevExpress.XtraEditors.LookUpEdit)(f, "lkupFileType").EditValue = "*.Pdf"
        Assert.Contains("march.pdf", Items(f))
        f.Dispose()
    End Sub

    ' Text typed in the search box and Enter pressed, as the user searches.
    Private Shared Sub SearchByEnter(ByVal f As frmOpenvault, ByVal text As String)
        Dim box As DevExpress.XtraEditors.MRUEdit = Find(Of DevExpress.XtraEditors.MRUEdit)(f, "mruSrchFldr")
        box.Text = text
        ' A carriage return in KeyPress starts the search, as Enter does.
        GetType(frmOpenvault).GetMethod("mruSrchFldr_KeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {box, New KeyPressEventArgs(ControlChars.Cr)})
    End Sub

    ' "a*" finds the names that begin with "a", not every name holding an "a".
    <Fact>
    Public Sub QuickSearchWithATrailingStarFindsTheNamesThatBeginSo()
        Dim f As frmOpenvault = Open("ONLYFILES")
        Nav(f, "DV")
        SearchByEnter(f, "a*")
        ' march.pdf holds an a, but not at the start, so it is left out.
        Assert.Equal({"april.pdf"}, Items(f))
        f.Dispose()
    End Sub

    ' "?" stands for one character: "ma?ch*" by the search button finds march.pdf.
    <Fact>
    Public Sub SearchButtonTakesTheOneCharacterWildcard()
        Dim f As frmOpenvault = Open("ONLYFILES")
        Nav(f, "DV")
        Dim box As DevExpress.XtraEditors.MRUEdit = Find(Of DevExpress.XtraEditors.MRUEdit)(f, "mruSrchFldr")
        box.Text = "ma?ch*"
        Using b As New Boxes
            GetType(frmOpenvault).GetMethod("mruSrchFldr_ButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {box, New DevExpress.XtraEditors.Controls.ButtonPressedEventArgs(box.Properties.Buttons(0))})
            ' No message box appears: the button's search accepts the ? wildcard.
            Assert.Empty(b.Texts)
        End Using
        Assert.Equal({"march.pdf"}, Items(f))
        f.Dispose()
    End Sub

    ' Bob, in the empty folder Archive, sets the search options to the current folder and searches for "march":
    ' Invoices' march.pdf is not in Archive.
    <Fact>
    Public Sub QuickSearchInTheCurrentFolderKeepsToIt()
        ' An empty folder, Archive, under Cabinet, so a search kept to it finds nothing.
        SqlServerFixture.Scalar("INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,OWNERID,SECURITYID,ICONID,FOLDERMODIFIEDDATE) VALUES ('FD00000004','Archive','FD00000001','UR0001','SE00000001',1,GETDATE())")
        Try
            Dim f As frmOpenvault = Open("ONLYFILES")
            Nav(f, "DV")
            Pick(f, "Cabinet", True)
            Pick(f, "Archive", True)
            Using b As New Boxes
                ' Registers a step that Boxes runs on the search options form when it shows: it
                ' picks index 1 of rdgSearchIn and saves. Finally removes the USER_SETTINGS rows
                ' that those options write.
                b.On(Of frmSearchOption)(Sub(o)
                                             Boxes.Find(Of DevExpress.XtraEditors.RadioGroup)(o, "rdgSearchIn").SelectedIndex = 1
                                             Boxes.Find(Of Button)(o, "btnSave").PerformClick()
                                         End Sub)
                Find(Of Button)(f, "btnSearchOption").PerformClick()
            End Using
            SearchByEnter(f, "march")
            Assert.Empty(Items(f))
            f.Dispose()
        Finally
            SqlServerFixture.Scalar("DELETE FROM FOLDERSTRUCTURE WHERE FOLDERID='FD00000004'")
            SqlServerFixture.Scalar("DELETE FROM USER_SETTINGS WHERE USERID='UR0002' AND TAGCODE IN ('SEARCH_IN','SEARCH_IN_FILE_OR_FOLDER')")
        End Try
    End Sub

    ' A shortcut to a folder since deleted is left out; the shortcuts after it are still shown.
    <Fact>
    Public Sub ShowsTheShortcutsAfterADeletedFolder()
        ' A folder flagged as deleted through FOLDERDELETEFLAG 'Y'.
        SqlServerFixture.Scalar("INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,OWNERID,SECURITYID,ICONID,FOLDERMODIFIEDDATE,FOLDERDELETEFLAG) VALUES ('FD00000091','Old','FD00000001','UR0002','SE00000001',1,GETDATE(),'Y')")
        ' Kept so the value that Started wrote can be restored for the other tests.
        Dim shortcuts As Object = Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB").GetValue("shortcut")
        ' The deleted folder sits between two valid shortcuts, so dropping it must not drop the MW
        ' shortcut after it.
        Registry.CurrentUser.CreateSubKey("Software\Melranex\DVSB").SetValue("shortcut", "DV@FD00000091@MW")
        Try
            Dim f As frmOpenvault = Open("QSEARCH")
            Dim tags As IEnumerable(Of String) = Find(Of NavBarControl)(f, "NavBarControl1").Items.Cast(Of NavBarItem).Select(Function(i) CStr(i.Tag))
            Assert.Equal({"DV", "MW"}, tags.ToArray)
            f.Dispose()
        Finally
            Registry.CurrentUser.CreateSubKey("Software\Melranex\DVSB").SetValue("shortcut", shortcuts)
            SqlServerFixture.Scalar("DELETE FROM FOLDERSTRUCTURE WHERE FOLDERID='FD00000091'")
        End Try
    End Sub
End Class

' A small vault, and the client's registry values (HKCU Software\Melranex\DVSB) that frmOpenvault reads.
Partial Public NotInheritable Class SqlServerFixture
    ''' <summary>
    ''' Seeds the vault: two users, a cabinet holding Invoices and Private, four files in Invoices
    ''' with profiles, index values and document text, one security grant, one workspace favourite
    ''' and one saved search.
    ''' </summary>
    Private Sub Seed(ByVal c As SqlConnection)
        ' Bob (UR0002) may list and read the cabinet and the invoices, not the private folder.
        For Each sql As String In {
            "INSERT INTO SERVERSETTINGS (TAGNAME,TAGVAL) VALUES ('ROOTNODE','Repository')",
            "INSERT INTO USERMASTER (USERID,USERNAME) VALUES ('UR0001','admin')",
            "INSERT INTO USERMASTER (USERID,USERNAME) VALUES ('UR0002','bob')",
            "INSERT INTO USERGROUP (GROUPID,USERID) VALUES ('GR0001','UR0001')",
            "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,OWNERID,SECURITYID,ICONID,FOLDERMODIFIEDDATE) VALUES ('FD00000001','Cabinet','0','UR0001','SE00000001',1,GETDATE())",
            "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,OWNERID,SECURITYID,ICONID,FOLDERMODIFIEDDATE) VALUES ('FD00000002','Invoices','FD00000001','UR0001','SE00000001',1,GETDATE())",
            "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,OWNERID,SECURITYID,ICONID,FOLDERMODIFIEDDATE) VALUES ('FD00000003','Private','FD00000001','UR0001','SE00000002',1,GETDATE())",
            "INSERT INTO CONTAINER (FILEID,FILENAME,FILEDESC,FOLDERID,OWNERID,SECURITYID,FILESIZE,FILECREATEDDATE,FILEACCESSEDDATE,FILEMODIFIEDDATE) VALUES ('FL00000001','march.pdf','March','FD00000002','UR0002','SE00000001',4096,GETDATE(),GETDATE(),GETDATE())",
            "INSERT INTO SECURITYTEMPLATE (SECURITYID,USERID,URIGHTS) VALUES ('SE00000001','UR0002','YYYNNNNNNNNN')",
            "INSERT INTO MYWORKSPACEDOCS (USERID,FFID,FFNAME,EVENTCODE,EVENTDATE,ORDERNO) VALUES ('UR0002','FD00000002','Invoices',1,GETDATE(),1)",
            "UPDATE CONTAINER SET PROFID='PR0001', DOCUMENT=CAST('quarterly figures' AS VARBINARY(MAX)) WHERE FILEID='FL00000001'",
            "INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,OWNERID,SECURITYID,FILESIZE,FILECREATEDDATE,FILEMODIFIEDDATE,PROFID,DOCUMENT) VALUES ('FL00000002','april.pdf','FD00000002','UR0001','SE00000001',4096,GETDATE(),GETDATE(),'PR0001',CAST('monthly figures' AS VARBINARY(MAX)))",
            "INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,OWNERID,SECURITYID,FILESIZE,FILECREATEDDATE,FILEMODIFIEDDATE,PROFID) VALUES ('FL00000003','may.pdf','FD00000002','UR0001','SE00000001',4096,GETDATE(),GETDATE(),'PR0002')",
            "INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,OWNERID,SECURITYID,FILESIZE,FILECREATEDDATE,FILEMODIFIEDDATE,PROFID) VALUES ('FL00000004','june.pdf','FD00000002','UR0001','SE00000001',4096,GETDATE(),GETDATE(),'PR0002')",
            "INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0001','Invoice')",
            "INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0002','Contract')",
            "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PP0001','Received','DATE')",
            "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PP0002','Owner','USERGROUP')",
            "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,SEQUENCE) VALUES ('PR0001','PP0001',1)",
            "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,SEQUENCE) VALUES ('PR0002','PP0002',1)",
            "INSERT INTO EXT_PROFILE_DETAIL (ID,PROFILEID,PROPERTYIDS,DEPENDENTON,QUERY) VALUES (1,'PR0002','PP0002','','SELECT USERID FROM USERMASTER')",
            "INSERT INTO FILEPROPERTIES (FILEID,PROPERTYID,PROPERTYVALUE) VALUES ('FL00000001','PP0001',CONVERT(VARCHAR(10),GETDATE(),120))",
            "INSERT INTO FILEPROPERTIES (FILEID,PROPERTYID,PROPERTYVALUE) VALUES ('FL00000002','PP0001',CONVERT(VARCHAR(10),DATEADD(DAY,-400,GETDATE()),120))",
            "INSERT INTO FILEPROPERTIES (FILEID,PROPERTYID,PROPERTYVALUE) VALUES ('FL00000003','PP0002','UR0002')",
            "INSERT INTO FILEPROPERTIES (FILEID,PROPERTYID,PROPERTYVALUE) VALUES ('FL00000004','PP0002','UR0001')",
            "INSERT INTO SAVESEARCH (SSNO,SSNAME,SPROFILE,SEARCHTEXT,SECURITY,SOWNER,TYPEOFSEARCH,SHOWCRITERIA,PS_CRDTCRITERIA,PS_CRDTVALUE,SFOLDERFILE) VALUES ('SS0002','March files','0','march','0','UR0002','2','Y','>','2020-01-01',0)"}
            ' The statements run in list order, so the UPDATE of FL00000001 relies on its INSERT
            ' above it.
            Exec(c, sql)
        Next
    End Sub

    Private Sub Started()
        SetClientSettings()
        ' Writes the server to connect to, the nav bar shortcuts in their order, and a last
        ' location that is no folder ID.
        For Each v As String() In {({"Server", "127.0.0.1"}), ({"shortcut", "DV@MW@RECENT@SEARCH@SAVESEARCH"}), ({"OpenVault", "MelraNex"})}
            SetRegistry(Registry.CurrentUser, "Software\Melranex\DVSB", v(0), v(1))
        Next
    End Sub
End Class
