Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports SylaLin

' An administrator, a cabinet with a folder, and the client's settings of the administrator.
Partial Public NotInheritable Class SqlServerFixture
    Private Sub Seed(ByVal c As SqlConnection)
        For Each sql As String In {
            "INSERT INTO USERMASTER (USERID,USERNAME,FULLNAME,DELFLAG) VALUES ('UR0001','admin','Admin User','1')",
            "INSERT INTO GROUPMASTER (GROUPID,GROUPNAME) VALUES ('GR0001','Administrators')",
            "INSERT INTO USERGROUP (GROUPID,USERID) VALUES ('GR0001','UR0001')",
            "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER) VALUES ('CB00000001','Main','0'),('FD00000001','Invoices','CB00000001')",
            "INSERT INTO PROFILE (PROFILEID,PROFILENAME,PROFILEDESC,ISLIVE) VALUES ('PF0001','Letter','',0)",
            "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PR0001','Customer','Text')",
            "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,REQUIREDFIELD,SEQUENCE) VALUES ('PF0001','PR0001',0,1)",
            "INSERT INTO SCAN_SETTING (SCAN_SETTING_ID,SCANSETTINGNAME,OWNER,SCANFROM,SCANNER,SCANMODE,QUALITY,PAPERSIZE,FILEFORMAT,FEEDER,FILE_SEPTR,[OPTION],FILLING_MANUAL,DEF_FILE_NAME,SKIPBLANKPAGETHRESH) " &
            "VALUES ('SC000001','Feeder, blank page splits','UR0001','SCANNER','Folder scanner','Black and white','Fast (100 dpi)','A4','TIFF- LZW (*.tif)',1,0,'99','True','-1',99)"}
            Exec(c, sql)
        Next
    End Sub

    Private Sub Started()
        SetClientSettings()
    End Sub
End Class

''' <summary>The scanning station (SylaLin.exe) from its start.</summary>
<Collection("db")>
Public Class SylaLinTests
    Private Shared ReadOnly nf As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance

    ' The session (009's start, run by SylaLin's) builds its own connection from the client's settings.
    Public Sub New()
    End Sub

    ' In the scanner window: the profile PF0001 chosen and Scan pressed, then ticks of 100 ms for the pages to come in.
    Private Shared Sub Scan(ByVal f As frmgdpict_scanner, ByVal ticks As Integer)
        Dim prof = CType(GetType(frmgdpict_scanner).GetProperty("PropProfSim", nf).GetValue(f), ProfileProperty.ProfileProperty)
        CType(GetType(ProfileProperty.ProfileProperty).GetProperty("lkpProfile", nf).GetValue(prof), DevExpress.XtraEditors.LookUpEdit).EditValue = "PF0001"
        CType(GetType(frmgdpict_scanner).GetProperty("btnScan", nf).GetValue(f), DevExpress.XtraEditors.SimpleButton).PerformClick()
        For i As Integer = 1 To ticks
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Next
    End Sub
    <Fact>
    Public Sub TheStartOpensTheScannerWindowWithTheRepositoryInItsFilingTree()
        Dim shown As Boolean = False, drawers As New List(Of String)
        Using b As New Boxes
            b.On(Of frmgdpict_scanner)(Sub(f)
                                           shown = f.Visible
                                           Dim tree = CType(GetType(frmgdpict_scanner).GetProperty("trvLocation", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), DevExpress.XtraTreeList.TreeList)
                                           For Each n As DevExpress.XtraTreeList.Nodes.TreeListNode In tree.Nodes(0).Nodes
                                               drawers.Add(n.GetDisplayText(0))
                                           Next
                                           f.Close()
                                       End Sub)
            MainModule.Main()
        End Using
        Assert.True(shown)
        ' the filing tree lists the repository's cabinets under its root
        Assert.Equal({"Main"}, drawers.ToArray)
        Assert.Equal("UR0001", DVImport.MainModule.strUserId)
        Assert.Equal("admin", DVImport.MainModule.strUserName)
    End Sub

    ' The scanner stand-in's folder (DVSB_SCANNER_DIR): white pages with a line of text and a red square, page 2 blank.
    Private Shared Sub ScannerFolder(ByVal n As Integer)
        Dim dir As String = Path.Combine(Path.GetTempPath(), "sylalin-scan-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        For i As Integer = 1 To n
            Using b As New Drawing.Bitmap(200, 260), g = Drawing.Graphics.FromImage(b)
                g.Clear(Drawing.Color.White)
                If i <> 2 Then
                    g.DrawString("Page " & i & " of the scan", New Drawing.Font("DejaVu Sans", 14), Drawing.Brushes.Black, 10, 40)
                    g.FillRectangle(Drawing.Brushes.Red, 150, 200, 40, 40)
                End If
                b.Save(Path.Combine(dir, i & ".png"), Drawing.Imaging.ImageFormat.Png)
            End Using
        Next
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", dir)
    End Sub

    ' The page ticked in the thumbnails is edited by the ribbon's image tools: negated (kept as the page's next file),
    ' then made grey, then black-and-white; in page view the document buttons go from document to document.
    <Fact>
    Public Sub TheImageToolsEditTheSelectedPage()
        ScannerFolder(3)
        Dim before As String = Nothing, negated As String = Nothing, undone As String = Nothing, colours As New List(Of String), thumbCyan As Boolean, docs As New List(Of String)
        Using b As New Boxes
            b.On(Of frmdialogscan)(Sub(d) CType(GetType(frmdialogscan).GetProperty("btnScanMore", nf).GetValue(d), DevExpress.XtraEditors.SimpleButton).PerformClick())
            b.On(Of frmgdpict_scanner)(Sub(f)
                                           Dim item = Function(n As String) CType(GetType(frmgdpict_scanner).GetProperty(n, nf).GetValue(f), DevExpress.XtraBars.BarItem)
                                           Scan(f, 30)
                                           Dim page As DataRow = CType(GetType(frmgdpict_scanner).GetProperty("dsscan", nf).GetValue(f), DataSet).Tables("CHILD").Rows(0)
                                           before = CStr(page("FILENAME"))
                                           ' the user ticks the page in the thumbnails
                                           Dim viewer = CType(GetType(frmgdpict_scanner).GetProperty("sylaLin", nf).GetValue(f), DVImageViewer.DVViewer)
                                           Dim thumb = CType(GetType(DVImageViewer.DVViewer).GetProperty("mainGallery", nf).GetValue(viewer), DevExpress.XtraBars.Ribbon.GalleryControl).Gallery.Groups(0).Items(0)
                                           thumb.Checked = True
                                           item("tbtnNegate").PerformClick()
                                           negated = CStr(page("FILENAME"))
                                           ' the page's thumbnail is redrawn from the edited file: the red square shows cyan
                                           Using t As New Drawing.Bitmap(thumb.Image)
                                               thumbCyan = Enumerable.Range(0, t.Width * t.Height).Select(Function(k) t.GetPixel(k Mod t.Width, k \ t.Width)).Any(Function(c) c.R < 80 AndAlso c.G > 180 AndAlso c.B > 180)
                                           End Using
                                           Dim square = Function() As Drawing.Color
                                                            Using bmp As New Drawing.Bitmap(New MemoryStream(File.ReadAllBytes(CStr(page("FILENAME")).Replace("\", "/"))))
                                                                Return bmp.GetPixel(170, 220)
                                                            End Using
                                                        End Function
                                           colours.Add(square().Name)
                                           For Each tool As String In {"tbtnGrayS", "tbtnBnW"}
                                               item(tool).PerformClick()
                                               Dim c As Drawing.Color = square()
                                               colours.Add(If(c.R = c.G AndAlso c.G = c.B, "grey " & If(c.R = 0 OrElse c.R = 255, "black or white", "shade"), c.Name))
                                           Next
                                           ' the three changes undone one by one: the page has its scanned file again
                                           For i As Integer = 1 To 3
                                               item("tbtnUndo").PerformClick()
                                           Next
                                           undone = CStr(page("FILENAME"))
                                           ' the page shown in page view, whose next and previous document buttons go to the second document and back
                                           Dim shownPage = CType(thumb.Tag, DVImageViewer.DVViewer.PageDetails)
                                           viewer.SetPageFocus(shownPage.DocId, shownPage.PageId)
                                           item("tbtnPageView").PerformClick()
                                           For Each nav As String In {"tbtnNextDoc", "tbtnPrevDoc"}
                                               item(nav).PerformClick()
                                               docs.Add(item("bstDoc").Caption)
                                           Next
                                           f.Close()
                                       End Sub)
            MainModule.Main()
        End Using
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", Nothing)
        Assert.NotEqual(before, negated)
        ' red turned cyan, then a shade of grey, then black or white
        Assert.Equal({"ff00ffff", "grey shade", "grey black or white"}, colours.ToArray)
        Assert.True(thumbCyan)
        Assert.Equal({"Document 2/2", "Document 1/2"}, docs.ToArray)
        Assert.Equal(before, undone)
    End Sub

    ' Zone OCR in page view: the area drawn on the page is read by tesseract into the box the user is in (the file name).
    <Fact>
    Public Sub ZoneOcrReadsTheAreaDrawnIntoTheFileNameBox()
        ScannerFolder(1)
        Dim text As String = Nothing
        Using b As New Boxes
            b.On(Of frmdialogscan)(Sub(d) CType(GetType(frmdialogscan).GetProperty("btnScanMore", nf).GetValue(d), DevExpress.XtraEditors.SimpleButton).PerformClick())
            b.On(Of frmgdpict_scanner)(Sub(f)
                                           Dim c = Function(n As String) GetType(frmgdpict_scanner).GetProperty(n, nf).GetValue(f)
                                           Scan(f, 30)
                                           Dim viewer = CType(c("sylaLin"), DVImageViewer.DVViewer)
                                           Dim gallery = CType(GetType(DVImageViewer.DVViewer).GetProperty("mainGallery", nf).GetValue(viewer), DevExpress.XtraBars.Ribbon.GalleryControl).Gallery
                                           Dim shown = CType(gallery.Groups(0).Items(0).Tag, DVImageViewer.DVViewer.PageDetails)
                                           viewer.SetPageFocus(shown.DocId, shown.PageId)
                                           CType(c("tbtnPageView"), DevExpress.XtraBars.BarItem).PerformClick()
                                           CType(c("tbtbZoneOCR"), DevExpress.XtraBars.BarItem).PerformClick()
                                           Dim box = CType(c("mrusim_filename"), DevExpress.XtraEditors.BaseEdit)
                                           f.Activate()
                                           box.Focus()
                                           Application.DoEvents()
                                           ' the line of text drawn round with the mouse
                                           Dim gd = CType(c("GdViewer1"), GdPicture10.GdViewer)
                                           gd.SetRectCoordinatesOnDocument(0, 30, 200, 40)
                                           GetType(Control).GetMethod("OnMouseUp", nf).Invoke(gd, {New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0)})
                                           text = box.Text
                                           f.Close()
                                       End Sub)
            MainModule.Main()
        End Using
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", Nothing)
        Assert.Contains("Page 1 of the scan", text)
    End Sub

    ' The scanner stand-in feeds the files of DVSB_SCANNER_DIR; the job separates documents at a blank page. The first
    ' document's page is turned by the ribbon, both are filed with a profile, an index value, the name typed and the OCR
    ' box into the folder clicked in the tree, and imported into the repository.
    <Fact>
    Public Sub AScanOfThreePagesSplitsAtTheBlankPageIntoTwoDocumentsThatAreImported()
        ScannerFolder(3)
        Dim pages As String = Nothing, left As Integer = -1, again As Boolean
        Using b As New Boxes
            ' after each sheet the station asks what next: scan more, until the folder is used up
            b.On(Of frmdialogscan)(Sub(d)
                                       CType(GetType(frmdialogscan).GetProperty("btnScanMore", nf).GetValue(d), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                   End Sub)
            b.On(Of frmgdpict_scanner)(Sub(f)
                                           Dim c = Function(n As String) GetType(frmgdpict_scanner).GetProperty(n, nf).GetValue(f)
                                           ' the folder Invoices under the drawer Main, clicked once
                                           Dim tree = CType(c("trvLocation"), DevExpress.XtraTreeList.TreeList)
                                           tree.FocusedNode = tree.Nodes(0).Nodes(0)
                                           tree.Nodes(0).Nodes(0).Expanded = True
                                           tree.FocusedNode = tree.Nodes(0).Nodes(0).Nodes(0)
                                           ' the pages are finished by the post-scan thread, which hands them to the window
                                           Scan(f, 50)
                                           Dim ds = CType(c("dsscan"), DataSet)
                                           pages = String.Join(",", ds.Tables("MASTER").Rows.Cast(Of DataRow).Select(Function(r) ds.Tables("CHILD").Select("DOCID=" & CStr(r("DOCID"))).Length))
                                           ' the first document's page ticked and turned right
                                           Dim viewer = CType(c("sylaLin"), DVImageViewer.DVViewer)
                                           Dim gallery = CType(GetType(DVImageViewer.DVViewer).GetProperty("mainGallery", nf).GetValue(viewer), DevExpress.XtraBars.Ribbon.GalleryControl).Gallery
                                           gallery.Groups(0).Items(0).Checked = True
                                           CType(c("tbtnRotateright"), DevExpress.XtraBars.BarItem).PerformClick()
                                           ' the first document selected: its name typed, the index value, the OCR box
                                           viewer.SetDocumentFocus(CType(gallery.Groups(0).Tag, DVImageViewer.DVViewer.DocDetails).DocId)
                                           CType(c("mrusim_filename"), Control).Text = "INV-4711"
                                           CType(GetType(ProfileProperty.ProfileProperty).GetProperty("gvProfile", nf).GetValue(c("PropProfSim")), DevExpress.XtraGrid.Views.Grid.GridView).SetRowCellValue(0, "PROPERTYVALUE", "Acme")
                                           CType(c("chkOCR"), DevExpress.XtraEditors.CheckEdit).Checked = True
                                           CType(c("btnSimImport"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                           For i As Integer = 1 To 30
                                               Application.DoEvents()
                                               Threading.Thread.Sleep(100)
                                           Next
                                           left = ds.Tables("MASTER").Rows.Count
                                           again = CType(c("btnScan"), Control).CanSelect
                                           f.Close()
                                       End Sub)
            MainModule.Main()
        End Using
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", Nothing)
        ' the blank page opens the second document and, as the job skips blank pages, is not kept
        Assert.Equal("1,1", pages)
        ' both documents are filed in Invoices with the profile, their page count and thumbnail, the OCR flag of a TIFF
        ' (the OCR service takes PDFs) and the index value; the first under the name typed
        Dim rows = SqlServerFixture.Scalar("SELECT COUNT(*) FROM CONTAINER WHERE FOLDERID='FD00000001' AND PROFID='PF0001' AND PAGECOUNT=1 AND THUMBNAIL IS NOT NULL AND OCR_FLAG=0")
        Assert.Equal(2, CInt(rows))
        Assert.Equal("Acme", CStr(SqlServerFixture.Scalar("SELECT MAX(P.PROPERTYVALUE) FROM FILEPROPERTIES P JOIN CONTAINER C ON C.FILEID=P.FILEID WHERE C.FOLDERID='FD00000001' AND C.FILENAME='INV-4711.tif'")))
        ' the station's batch is emptied and the next batch can be scanned
        Assert.Equal(0, left)
        Assert.True(again)
    End Sub

    ' A scan that gives one document shows it with the viewer's name in the File name box; Import files it at once.
    <Fact>
    Public Sub AOneDocumentScanIsImportedUnderTheViewersName()
        ScannerFolder(1)
        Dim shown As String = Nothing, left As Integer = -1, messages As List(Of String)
        Using b As New Boxes
            b.On(Of frmdialogscan)(Sub(d) CType(GetType(frmdialogscan).GetProperty("btnDoneScan", nf).GetValue(d), DevExpress.XtraEditors.SimpleButton).PerformClick())
            b.On(Of frmgdpict_scanner)(Sub(f)
                                           Dim c = Function(n As String) GetType(frmgdpict_scanner).GetProperty(n, nf).GetValue(f)
                                           Dim tree = CType(c("trvLocation"), DevExpress.XtraTreeList.TreeList)
                                           tree.FocusedNode = tree.Nodes(0).Nodes(0)
                                           tree.Nodes(0).Nodes(0).Expanded = True
                                           tree.FocusedNode = tree.Nodes(0).Nodes(0).Nodes(0)
                                           Scan(f, 30)
                                           Dim ds = CType(c("dsscan"), DataSet)
                                           shown = CType(c("mrusim_filename"), Control).Text & "|" & CStr(ds.Tables("MASTER").Rows(0)("DOCNAME"))
                                           CType(c("btnSimImport"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                           For i As Integer = 1 To 30
                                               Application.DoEvents()
                                               Threading.Thread.Sleep(100)
                                           Next
                                           left = ds.Tables("MASTER").Rows.Count
                                           f.Close()
                                       End Sub)
            MainModule.Main()
            messages = b.Texts
        End Using
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", Nothing)
        Assert.Equal(shown.Split("|"c)(1), shown.Split("|"c)(0))
        Assert.Empty(messages)
        Assert.Equal(0, left)
    End Sub

    ' The delete commands of the thumbnails: the page ticked goes from its document, then the document selected goes
    ' with its pages; the batch keeps the rest.
    <Fact>
    Public Sub TheDeleteCommandsTakeTheTickedPageAndTheSelectedDocumentOutOfTheBatch()
        ScannerFolder(4)
        Dim steps As New List(Of String), messages As List(Of String), shown As Integer
        Using b As New Boxes
            b.On(Of frmdialogscan)(Sub(d) CType(GetType(frmdialogscan).GetProperty("btnScanMore", nf).GetValue(d), DevExpress.XtraEditors.SimpleButton).PerformClick())
            b.On(Of frmgdpict_scanner)(Sub(f)
                                           Dim item = Function(n As String) CType(GetType(frmgdpict_scanner).GetProperty(n, nf).GetValue(f), DevExpress.XtraBars.BarItem)
                                           Scan(f, 50)
                                           Dim ds = CType(GetType(frmgdpict_scanner).GetProperty("dsscan", nf).GetValue(f), DataSet)
                                           Dim viewer = CType(GetType(frmgdpict_scanner).GetProperty("sylaLin", nf).GetValue(f), DVImageViewer.DVViewer)
                                           Dim gallery = CType(GetType(DVImageViewer.DVViewer).GetProperty("mainGallery", nf).GetValue(viewer), DevExpress.XtraBars.Ribbon.GalleryControl).Gallery
                                           Dim state = Sub() steps.Add(String.Join(",", ds.Tables("MASTER").Select("", "ORDERID").Select(Function(r) ds.Tables("CHILD").Select("DOCID=" & CStr(r("DOCID"))).Length)) & " shown " & String.Join(",", gallery.Groups.Cast(Of DevExpress.XtraBars.Ribbon.GalleryItemGroup).Select(Function(g) g.Items.Count)))
                                           state()
                                           ' the user ticks the second document's first page and deletes it
                                           Dim page = CType(gallery.Groups(1).Items(0).Tag, DVImageViewer.DVViewer.PageDetails)
                                           viewer.SetPageFocus(page.DocId, page.PageId)
                                           shown = b.Texts.Count
                                           item("tbtnDelPg").PerformClick()
                                           state()
                                           ' then selects the first document and deletes it
                                           viewer.SetDocumentFocus(CInt(ds.Tables("MASTER").Select("", "ORDERID")(0)("DOCID")))
                                           item("tbtnDeleteDoc").PerformClick()
                                           state()
                                           f.Close()
                                       End Sub)
            MainModule.Main()
            messages = b.Texts.Skip(shown).ToList
        End Using
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", Nothing)
        Assert.Equal({"1,2 shown 1,2", "1,1 shown 1,1", "1 shown 1"}, steps.ToArray)
        Assert.Empty(messages)
    End Sub

    ' A new scan job made in the scan-job dialog (copied from the feeder job, switched to the flatbed) is saved and
    ' shown again, as saved, when the dialog is opened anew.
    <Fact>
    Public Sub AScanJobIsSavedAndLoadedThroughTheScanJobDialog()
        Dim opened As Integer = 0, shown As String = Nothing
        Dim c = Function(f As Form, n As String) CType(f.GetType().GetProperty(n, nf).GetValue(f), Control)
        Using b As New Boxes
            b.On(Of frmNewScanSettings)(Sub(d)
                                            c(d, "txtnName").Text = "Flatbed letters"
                                            CType(c(d, "lkpscansettings"), DevExpress.XtraEditors.LookUpEdit).EditValue = "SC000001"
                                            CType(c(d, "btnOk"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                        End Sub)
            b.On(Of frmScanJobs)(Sub(d)
                                     opened += 1
                                     If opened = 1 Then
                                         CType(c(d, "btnaddjob"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                         CType(c(d, "rdgFeeder"), DevExpress.XtraEditors.RadioGroup).SelectedIndex = 1
                                         CType(c(d, "ChkAutoFile"), DevExpress.XtraEditors.CheckEdit).Checked = False
                                         CType(c(d, "btnSave"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                     Else
                                         Dim lkp = CType(c(d, "lkpscanjobs"), DevExpress.XtraEditors.LookUpEdit)
                                         lkp.EditValue = "SC000002"
                                         shown = lkp.Text & ", feeder option " & CType(c(d, "rdgFeeder"), DevExpress.XtraEditors.RadioGroup).SelectedIndex
                                     End If
                                     d.Close()
                                 End Sub)
            b.On(Of frmgdpict_scanner)(Sub(f)
                                           Dim item = CType(GetType(frmgdpict_scanner).GetProperty("tbtnScanSettings", nf).GetValue(f), DevExpress.XtraBars.BarButtonItem)
                                           item.PerformClick()
                                           item.PerformClick()
                                           f.Close()
                                       End Sub)
            MainModule.Main()
        End Using
        Assert.Equal("Flatbed letters|0|" & CStr(SqlServerFixture.Scalar("SELECT FILEFORMAT FROM SCAN_SETTING WHERE SCAN_SETTING_ID='SC000001'")),
                     CStr(SqlServerFixture.Scalar("SELECT SCANSETTINGNAME + '|' + CAST(FEEDER AS VARCHAR(5)) + '|' + FILEFORMAT FROM SCAN_SETTING WHERE SCAN_SETTING_ID='SC000002'")))
        Assert.Equal("Flatbed letters, feeder option 1", shown)
    End Sub

    ' The OCR menu takes the language pressed once its recognition data is here (fetched from this machine's
    ' tesseract data when missing), and releases the language pressed before.
    <Fact>
    Public Sub TheOcrMenuTakesTheLanguagePressed()
        Dim taken As New List(Of String)
        Using b As New Boxes(DialogResult.Yes)
            b.On(Of frmgdpict_scanner)(Sub(f)
                                           Dim btn = Function(n As String) CType(GetType(frmgdpict_scanner).GetProperty(n, nf).GetValue(f), DevExpress.XtraBars.BarButtonItem)
                                           For Each n As String In {"popbtnOCREnglish", "popbtnOCRGerman"}
                                               btn(n).PerformClick()
                                               taken.Add(CStr(GetType(frmgdpict_scanner).GetField("ocrLang", nf).GetValue(f)) & " " & btn("popbtnOCREnglish").Down)
                                           Next
                                           f.Close()
                                       End Sub)
            MainModule.Main()
        End Using
        Assert.Equal({"eng True", "deu False"}, taken.ToArray)
    End Sub
End Class
