Imports SylaLin

''' <summary>The scanner window's page edits and rescans on one scanned document.</summary>
<Collection("db")>
Public Class PageEditTests
    Private Shared ReadOnly nf As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance

    Private Shared Function C(Of T)(ByVal f As Object, ByVal n As String) As T
        Dim p = f.GetType().GetProperty(n, nf)
        Return CType(If(p IsNot Nothing, p.GetValue(f), f.GetType().GetField(n, nf).GetValue(f)), T)
    End Function

    ' The scanner stand-in's folder (DVSB_SCANNER_DIR): white pages with a line of text and a red square, none blank.
    Private Shared Function ScannerFolder(ByVal n As Integer) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "sylalin-i136-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        For i As Integer = 1 To n
            AddSheet(dir, i)
        Next
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", dir)
        Return dir
    End Function

    Private Shared Sub AddSheet(ByVal dir As String, ByVal i As Integer)
        Using b As New Drawing.Bitmap(200, 260), g = Drawing.Graphics.FromImage(b)
            g.Clear(Drawing.Color.White)
            g.DrawString("Sheet " & i, New Drawing.Font("DejaVu Sans", 14), Drawing.Brushes.Black, 10, 40)
            g.FillRectangle(Drawing.Brushes.Red, 150, 200, 40, 40)
            b.Save(Path.Combine(dir, i & ".png"), Drawing.Imaging.ImageFormat.Png)
        End Using
    End Sub

    ' The profile PF0001 chosen and Scan pressed, then ticks of 100 ms for the pages to come in.
    Private Shared Sub Scan(ByVal f As frmgdpict_scanner)
        C(Of DevExpress.XtraEditors.LookUpEdit)(C(Of ProfileProperty.ProfileProperty)(f, "PropProfSim"), "lkpProfile").EditValue = "PF0001"
        C(Of DevExpress.XtraEditors.SimpleButton)(f, "btnScan").PerformClick()
        For i As Integer = 1 To 40
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Next
    End Sub

    Private Shared Function Thumbs(ByVal f As frmgdpict_scanner) As DevExpress.XtraBars.Ribbon.GalleryItemCollection
        Dim viewer = C(Of DVImageViewer.DVViewer)(f, "sylaLin")
        Return C(Of DevExpress.XtraBars.Ribbon.GalleryControl)(viewer, "mainGallery").Gallery.Groups(0).Items
    End Function

    ' The document's pages in the order of their ORDERID.
    Private Shared Function PageOrder(ByVal f As frmgdpict_scanner) As String
        Return String.Join(",", C(Of DataSet)(f, "dsscan").Tables("CHILD").Rows.Cast(Of DataRow).OrderBy(Function(r) CDbl(r("ORDERID"))).Select(Function(r) CStr(r("PAGEID"))))
    End Function

    ' In page view on the first of three pages, a crop area drawn and applied to all pages: the window is back on the
    ' first page, its file the one that page now has.
    <Fact>
    Public Sub CropAppliedToAllPagesLeavesTheWindowOnThePageItWasOn()
        ScannerFolder(3)
        Dim pages As Integer, pageFile As String = Nothing, shownFile As String = Nothing
        Using b As New Boxes
            b.On(Of frmdialogscan)(Sub(d) C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnDoneScan").PerformClick())
            b.On(Of frmgdpict_scanner)(Sub(f)
                                           Scan(f)
                                           pages = C(Of DataSet)(f, "dsscan").Tables("CHILD").Rows.Count
                                           Dim first = CType(Thumbs(f)(0).Tag, DVImageViewer.DVViewer.PageDetails)
                                           C(Of DVImageViewer.DVViewer)(f, "sylaLin").SetPageFocus(first.DocId, first.PageId)
                                           C(Of DevExpress.XtraBars.BarItem)(f, "tbtnPageView").PerformClick()
                                           C(Of GdPicture10.GdViewer)(f, "GdViewer1").SetRectCoordinatesOnDocument(10, 10, 150, 200)
                                           C(Of DevExpress.XtraBars.BarItem)(f, "tbtnApplytoallcrop").PerformClick()
                                           shownFile = C(Of String)(f, "strCurrentfilename")
                                           pageFile = CStr(C(Of DataSet)(f, "dsscan").Tables("CHILD").Rows.Find(first.PageId)("FILENAME"))
                                           f.Close()
                                       End Sub)
            MainModule.Main()
        End Using
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", Nothing)
        Assert.Equal(3, pages)
        Assert.Equal(pageFile, shownFile)
    End Sub
    ' Four pages scanned, the first ticked, then Insert rescan with two more sheets in the feeder: both come right after
    ' the first page, in the order scanned.
    <Fact>
    Public Sub InsertRescanPutsTheNewPagesRightAfterTheTickedPageInScanOrder()
        Dim dir As String = ScannerFolder(4)
        Dim before As String = Nothing, after As String = Nothing, added As New List(Of String)
        Using b As New Boxes
            b.On(Of frmdialogscan)(Sub(d) C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnDoneScan").PerformClick())
            b.On(Of frmgdpict_scanner)(Sub(f)
                                           Scan(f)
                                           before = PageOrder(f)
                                           Thumbs(f)(0).Checked = True
                                           AddSheet(dir, 5)
                                           AddSheet(dir, 6)
                                           C(Of DevExpress.XtraBars.BarItem)(f, "tbtnInsertRescan").PerformClick()
                                           after = PageOrder(f)
                                           f.Close()
                                       End Sub)
            MainModule.Main()
        End Using
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", Nothing)
        Dim old() As String = before.Split(","c)
        Assert.Equal(4, old.Length)
        added.AddRange(after.Split(","c).Except(old).OrderBy(Function(id) CInt(id)))
        Assert.Equal(2, added.Count)
        Assert.Equal(String.Join(",", {old(0)}.Concat(added).Concat(old.Skip(1))), after)
    End Sub

    ' Four pages scanned, the last ticked, then Rescan selected with two sheets: the first takes the ticked page's
    ' place, the second comes after it, at the end of the document.
    <Fact>
    Public Sub RescanOfTheLastPageAddsTheExtraSheetAfterIt()
        Dim dir As String = ScannerFolder(4)
        Dim before As String = Nothing, after As String = Nothing
        Using b As New Boxes
            b.On(Of frmdialogscan)(Sub(d) C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnDoneScan").PerformClick())
            b.On(Of frmgdpict_scanner)(Sub(f)
                                           Scan(f)
                                           before = PageOrder(f)
                                           Thumbs(f)(3).Checked = True
                                           AddSheet(dir, 5)
                                           AddSheet(dir, 6)
                                           C(Of DevExpress.XtraBars.BarItem)(f, "tbtnReplaceSelRescan").PerformClick()
                                           after = PageOrder(f)
                                           f.Close()
                                       End Sub)
            MainModule.Main()
        End Using
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", Nothing)
        Dim old() As String = before.Split(","c)
        Assert.Equal(4, old.Length)
        Dim added As String = after.Split(","c).Except(old).Single()
        Assert.Equal(before & "," & added, after)
    End Sub
End Class
