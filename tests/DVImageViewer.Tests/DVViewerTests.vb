' Checks how the thumbnail viewer edits the DataSet it is bound to. Each test builds, through
' Viewer, a set with one document and a few page images, then focuses pages with SetPageFocus. It
' runs a split, merge, delete or cut and paste, then reads the Doc and Page rows back to see which
' document each page belongs to and in what PageOrder.
Imports DVImageViewer

' The thumbnail viewer as the scanning station binds it: one table of documents, one of pages.
Public Class DVViewerTests
    Private Shared Function Viewer(ByVal pages As Integer, ByRef ds As DataSet) As DVViewer
        ' A fresh temporary folder per call, so the page files of different tests never clash.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "dvviewer-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ds = New DataSet()
        Dim docs As DataTable = ds.Tables.Add("Doc")
        docs.Columns.Add("DocId", GetType(Integer)) : docs.Columns.Add("DocName") : docs.Columns.Add("DocOrder", GetType(Double))
        Dim pg As DataTable = ds.Tables.Add("Page")
        pg.Columns.Add("PageId", GetType(Integer)) : pg.Columns.Add("DocId", GetType(Integer))
        pg.Columns.Add("PageOrder", GetType(Double)) : pg.Columns.Add("FileName")
        docs.Rows.Add(1, "Document 1", 1)
        For i As Integer = 1 To pages
            Dim f As String = Path.Combine(dir, i & ".png")
            Using b As New Bitmap(40, 50) : b.Save(f, Imaging.ImageFormat.Png) : End Using
            pg.Rows.Add(i, 1, i, f)
        Next
        Dim v As New DVViewer()
        v.MasterTableName = "Doc" : v.ChildTableName = "Page" : v.MasterTablePKName = "DocId" : v.ChildTablePKName = "PageId"
        v.FileNameFieldName = "FileName" : v.PageOrderFieldName = "PageOrder" : v.DocOrderFieldName = "DocOrder" : v.DocFieldName = "DocName"
        ' ds is handed back ByRef, so tests inspect the very rows the viewer changes.
        v.Databind(ds, True)
        Return v
    End Function

    <Fact>
    Public Sub SplitFromAPageMakesANewDocumentAndMergeJoinsItBack()
        Dim ds As DataSet = Nothing
        Dim v As DVViewer = Viewer(3, ds)
        ' Page 2 of document 1; page ids and orders coincide here, 1 to 3.
        v.SetPageFocus(1, 2)
        v.SplitDocumentFromSelectedPage(2, "Document 2")
        Assert.Equal(2, ds.Tables("Doc").Rows.Count)
        Assert.Equal({1}, ds.Tables("Page").Select("DocId=1").Select(Function(r) CInt(r("PageId"))).ToArray())
        ' Splitting at page 2 moves it and every later page into the new document 2, which takes
        ' the focus.
        Assert.Equal({2, 3}, ds.Tables("Page").Select("DocId=2", "PageOrder").Select(Function(r) CInt(r("PageId"))).ToArray())
        Assert.Equal(2, v.GetFocusedDocInfo.DocId)

        v.MergeDocument(DVViewer.MergeTo.MovePrevious)
        ' MovePrevious puts document 2's pages back after page 1.
        Assert.Equal({1, 2, 3}, ds.Tables("Page").Select("DocId=1", "PageOrder").Select(Function(r) CInt(r("PageId"))).ToArray())
    End Sub

    <Fact>
    Public Sub MergingIntoTheNextDocumentPutsThePagesBeforeItsPages()
        Dim ds As DataSet = Nothing
        Dim v As DVViewer = Viewer(3, ds)
        v.SetPageFocus(1, 2)
        v.SplitDocumentFromSelectedPage(2, "Document 2")
        v.SetPageFocus(1, 1)
        v.MergeDocument(DVViewer.MergeTo.MoveNext)
        ' Page 1 lands ahead of pages 2 and 3 in document 2.
        Assert.Equal({1, 2, 3}, ds.Tables("Page").Select("DocId=2", "PageOrder").Select(Function(r) CInt(r("PageId"))).ToArray())
    End Sub

    <Fact>
    Public Sub DeletingTheSelectedPagesRemovesTheirRowsAndReportsThem()
        Dim ds As DataSet = Nothing
        Dim v As DVViewer = Viewer(2, ds)
        Dim deleted As List(Of DevExpress.XtraBars.Ribbon.GalleryItem) = Nothing
        AddHandler v.SelectedPagesDeleted, Sub(l) deleted = l
        v.SetPageFocus(1, 1)
        v.DeleteSelectedPages()
        Assert.Equal({2}, ds.Tables("Page").Rows.Cast(Of DataRow).Select(Function(r) CInt(r("PageId"))).ToArray())
        ' The event hands over one gallery item, for the one deleted page.
        Assert.Single(deleted)
    End Sub

    ' The page table keyed as the host keys it; the second page sits a quarter step after the first.
    <Fact>
    Public Sub APagePastedBeforeTheSecondPageComesAfterTheFirst()
        Dim ds As DataSet = Nothing
        Dim v As DVViewer = Viewer(3, ds)
        Dim pg As DataTable = ds.Tables("Page")
        ' Rows.Find needs a primary key on the table.
        pg.PrimaryKey = {pg.Columns("PageId")}
        pg.Rows.Find(2)("PageOrder") = 1.25
        ' Refills the gallery so the viewer sees the changed order 1, 1.25, 3.
        v.FillGallery(DVViewer.SelectDocPosition.MoveFirst)
        v.SetPageFocus(1, 3)
        v.PerformCutCopyOperation(DVViewer.CutCopyPasteOperationMode.Cut)
        v.SetPageFocus(1, 2)
        v.PerformPasteOperation(2, "Document 2")
        ' Pasting page 3 before page 2 must give it an order above 1 and below 1.25, so it falls
        ' between the first two pages.
        Assert.Equal({1, 3, 2}, pg.Select("DocId=1", "PageOrder").Select(Function(r) CInt(r("PageId"))).ToArray())
    End Sub
End Class
