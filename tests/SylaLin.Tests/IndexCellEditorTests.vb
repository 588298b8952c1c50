Imports SylaLin

''' <summary>
''' The index panel's cells as a user fills them in a profile-filing job (PF0001, base location Main\Cells): a zone read
''' into a clicked cell, a value typed with a space and ended with Enter or by clicking the next document; and a page
''' turned in the thumbnail view.
''' </summary>
<Collection("db")>
Public Class IndexCellEditorTests
    Private Shared ReadOnly nf As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance

    Private Shared Function C(Of T)(ByVal f As Object, ByVal n As String) As T
        Return CType(f.GetType().GetProperty(n, nf).GetValue(f), T)
    End Function

    ' Two scanned sheets, one document each, the first named; work runs in the window, then Import is clicked. The
    ' values filed for the index Customer (PR0001).
    Private Shared Function Filed(ByVal work As Action(Of frmgdpict_scanner)) As String()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "sylalin-cells-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        For i As Integer = 1 To 2
            Using bmp As New Drawing.Bitmap(200, 260), g = Drawing.Graphics.FromImage(bmp)
                g.Clear(Drawing.Color.White)
                g.DrawString("Sheet " & i, New Drawing.Font("DejaVu Sans", 24), Drawing.Brushes.Black, 10, 40)
                bmp.Save(Path.Combine(dir, i & ".png"), Drawing.Imaging.ImageFormat.Png)
            End Using
        Next
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", dir)
        Dim values As New List(Of String)
        Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
            cn.Open()
            For Each sql As String In {"INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER) VALUES ('FD00000010','Cells','CB00000001')",
                                       "INSERT INTO PROFILEPROPMAPPING (MAPID,PROFILEID,MAPPEDTO,FORMAT,FORMATNAME) VALUES (94,'PF0001','BASLOC','CB00000001\FD00000010','Main\Cells')",
                                       "INSERT INTO SCAN_SETTING (SCAN_SETTING_ID,SCANSETTINGNAME,OWNER,SCANFROM,SCANNER,SCANMODE,QUALITY,PAPERSIZE,FILEFORMAT,FEEDER,FILE_SEPTR,[OPTION],FILLING_MANUAL,FILLING_PROFILE,DEF_FILE_NAME,SKIPBLANKPAGETHRESH) " &
                                       "VALUES ('SC000010','A4 index cells','UR0001','SCANNER','Folder scanner','Black and white','Fast (100 dpi)','A4','TIFF- LZW (*.tif)',1,1,'1','0','PF0001','-1',-1)"}
                SqlServerFixture.Exec(cn, sql)
            Next
            SqlServerFixture.Exec(cn, "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) VALUES ('UR0001','DVPath',@p0,@p0)", Path.Combine(dir, "dv") & "/")
        End Using
        Try
            Using b As New Boxes
                b.On(Of frmdialogscan)(Sub(d) C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnScanMore").PerformClick())
                b.On(Of frmgdpict_scanner)(Sub(f)
                                               C(Of DevExpress.XtraEditors.SimpleButton)(f, "btnScan").PerformClick()
                                               ProfileFilingTests.Wait(40)
                                               f.Activate()
                                               C(Of DVImageViewer.DVViewer)(f, "sylaLin").SetDocumentFocus(CInt(C(Of DataSet)(f, "dsscan").Tables("MASTER").Rows(0)("DOCID")))
                                               C(Of Control)(f, "mrusim_filename").Text = "INV-1"
                                               work(f)
                                               Dim import = C(Of DevExpress.XtraEditors.SimpleButton)(f, "btnSimImport")
                                               import.Focus()
                                               import.PerformClick()
                                               ProfileFilingTests.Wait(30)
                                               f.Close()
                                           End Sub)
                MainModule.Main()
            End Using
            Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString), cmd As New Data.SqlClient.SqlCommand("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE PROPERTYID='PR0001' AND FILEID IN (SELECT FILEID FROM CONTAINER WHERE FOLDERID='FD00000010')", cn)
                cn.Open()
                Using r = cmd.ExecuteReader()
                    While r.Read() : values.Add(r(0).ToString) : End While
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", Nothing)
            Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
                cn.Open()
                For Each sql As String In {"DELETE FROM FILEPROPERTIES WHERE FILEID IN (SELECT FILEID FROM CONTAINER WHERE FOLDERID='FD00000010')",
                                           "DELETE FROM CONTAINER WHERE FOLDERID='FD00000010'", "DELETE FROM FOLDERSTRUCTURE WHERE FOLDERID='FD00000010'",
                                           "DELETE FROM PROFILEPROPMAPPING WHERE MAPID=94", "DELETE FROM SCAN_SETTING WHERE SCAN_SETTING_ID='SC000010'",
                                           "DELETE FROM USER_SETTINGS WHERE USERID='UR0001' AND TAGCODE='DVPath'"}
                    SqlServerFixture.Exec(cn, sql)
                Next
            End Using
        End Try
        Return values.ToArray
    End Function

    ' A click into the index cell of Customer (the first row's value): the grid takes the focus and opens its editor.
    Private Shared Sub ClickCustomerCell(ByVal f As frmgdpict_scanner)
        Dim prof = C(Of Object)(f, "PropProfSim")
        Dim gv = C(Of DevExpress.XtraGrid.Views.Grid.GridView)(prof, "gvProfile")
        gv.FocusedRowHandle = 0
        gv.FocusedColumn = gv.Columns("PROPERTYVALUE")
        C(Of Control)(prof, "gdProfile").Focus()
        gv.ShowEditor()
        ProfileFilingTests.Wait(5)
    End Sub

    ' Keys as the keyboard sends them: each to the control that has the focus (a text box takes its character).
    Private Shared Sub TypeKeys(ByVal text As String)
        For Each ch As Char In text
            Press(If(ch = " "c, Keys.Space, CType(AscW(Char.ToUpper(ch)), Keys)), ch)
        Next
    End Sub

    Private Shared Sub Press(ByVal key As Keys, Optional ByVal ch As Char = Nothing)
        Dim target As Control = Application.OpenForms.Cast(Of Form).Select(Function(f) FocusedIn(f)).FirstOrDefault(Function(c) c IsNot Nothing)
        Dim down As New KeyEventArgs(key)
        GetType(Control).GetMethod("OnKeyDown", nf).Invoke(target, {down})
        If ch <> Nothing AndAlso Not down.SuppressKeyPress Then
            Dim press As New KeyPressEventArgs(ch)
            GetType(Control).GetMethod("OnKeyPress", nf).Invoke(target, {press})
            If Not press.Handled AndAlso TypeOf target Is TextBox Then CType(target, TextBox).SelectedText = ch
        End If
        GetType(Control).GetMethod("OnKeyUp", nf).Invoke(target, {New KeyEventArgs(key)})
        ProfileFilingTests.Wait(1)
    End Sub

    Private Shared Function FocusedIn(ByVal c As Control) As Control
        If c.Focused Then Return c
        For Each k As Control In c.Controls
            Dim r As Control = FocusedIn(k)
            If r IsNot Nothing Then Return r
        Next
        Return Nothing
    End Function

    ' Zone OCR, a click into the index cell, the area drawn on the page (the page view takes the focus), then the next
    ' index cell clicked: the text read is filed.
    <Fact>
    Public Sub AZoneReadIntoAClickedIndexCellIsFiled()
        Dim values = Filed(Sub(f)
                               Dim ds = C(Of DataSet)(f, "dsscan")
                               C(Of DVImageViewer.DVViewer)(f, "sylaLin").SetPageFocus(CInt(ds.Tables("MASTER").Rows(0)("DOCID")), CInt(ds.Tables("CHILD").Rows(0)("PAGEID")))
                               C(Of DevExpress.XtraBars.BarItem)(f, "tbtnPageView").PerformClick()
                               C(Of DevExpress.XtraBars.BarItem)(f, "tbtbZoneOCR").PerformClick()
                               ClickCustomerCell(f)
                               Dim gd = C(Of GdPicture10.GdViewer)(f, "GdViewer1")
                               gd.Focus()
                               gd.SetRectCoordinatesOnDocument(0, 30, 200, 50)
                               GetType(Control).GetMethod("OnMouseUp", nf).Invoke(gd, {New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0)})
                               ' the next cell clicked: the mouse goes down on the grid, then its row is the focused one
                               Dim prof = C(Of Object)(f, "PropProfSim")
                               GetType(Control).GetMethod("OnMouseDown", nf).Invoke(C(Of Control)(prof, "gdProfile").Controls.OfType(Of DataGridView).First, {New MouseEventArgs(MouseButtons.Left, 1, 5, 30, 0)})
                               C(Of DevExpress.XtraGrid.Views.Grid.GridView)(prof, "gvProfile").FocusedRowHandle = 1
                               ProfileFilingTests.Wait(3)
                           End Sub)
        Assert.Contains(values, Function(v) v.Contains("Sheet 1"))
    End Sub

    ' "ACME Tools" typed into the index cell (the space opens its list) and ended with Enter is filed.
    <Fact>
    Public Sub AValueTypedWithASpaceAndEndedWithEnterIsFiled()
        Dim values = Filed(Sub(f)
                               ClickCustomerCell(f)
                               TypeKeys("ACME Tools")
                               Press(Keys.Enter)
                           End Sub)
        Assert.Contains("ACME Tools", values)
    End Sub

    ' A value typed into the index cell, then the next document clicked in the viewer: the value is filed.
    <Fact>
    Public Sub AValueTypedAndLeftByClickingTheNextDocumentIsFiled()
        Dim values = Filed(Sub(f)
                               ClickCustomerCell(f)
                               TypeKeys("Globex")
                               ClickDocument(f, 1)
                           End Sub)
        Assert.Contains("Globex", values)
    End Sub

    ' A click on a page of the index-th scanned document in the viewer.
    Private Shared Sub ClickDocument(ByVal f As frmgdpict_scanner, ByVal index As Integer)
        Dim gallery = C(Of DevExpress.XtraBars.Ribbon.GalleryControl)(C(Of Object)(f, "sylaLin"), "mainGallery")
        Dim doc = CInt(C(Of DataSet)(f, "dsscan").Tables("MASTER").Rows(index)("DOCID"))
        Dim at = Enumerable.Range(0, gallery.Client.Height \ 4).Select(Function(i) New Drawing.Point(40, i * 4)).First(
            Function(p) gallery.CalcHitInfo(p).InGalleryItem AndAlso CType(gallery.CalcHitInfo(p).GalleryItem.Tag, DVImageViewer.DVViewer.PageDetails).DocId = doc)
        For Each m As String In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(m, nf).Invoke(gallery.Client, {New MouseEventArgs(MouseButtons.Left, 1, at.X, at.Y, 0)})
        Next
        ProfileFilingTests.Wait(3)
    End Sub

    ' A value typed for each document, each document clicked before its value is typed, then the first one clicked
    ' again: each is filed with its own value.
    <Fact>
    Public Sub EachDocumentIsFiledWithTheValueTypedForIt()
        Dim values = Filed(Sub(f)
                               ClickCustomerCell(f)
                               TypeKeys("Globex")
                               ClickDocument(f, 1)
                               ClickCustomerCell(f)
                               TypeKeys("Initech")
                               ClickDocument(f, 0)
                           End Sub)
        Assert.Equal({"Globex", "Initech"}, values.OrderBy(Function(v) v).ToArray)
    End Sub

    ' A first batch imported, then a second one scanned: a value typed into its index cell and ended with Enter is filed.
    <Fact>
    Public Sub AValueTypedAfterAFirstImportIsFiled()
        Dim values = Filed(Sub(f)
                               ImportAndScanAgain(f)
                               ClickDocument(f, 1)
                               ClickDocument(f, 0)
                               ClickCustomerCell(f)
                               TypeKeys("Umb")
                               ClickCustomerCell(f)
                               TypeKeys("rella")
                               Press(Keys.Enter)
                           End Sub)
        Assert.Contains("Umbrella", values)
    End Sub

    ' Import, then the same sheets put into the scanner again and scanned.
    Private Shared Sub ImportAndScanAgain(ByVal f As frmgdpict_scanner)
        C(Of DevExpress.XtraEditors.SimpleButton)(f, "btnSimImport").PerformClick()
        ProfileFilingTests.Wait(30)
        Dim dir As String = Environment.GetEnvironmentVariable("DVSB_SCANNER_DIR")
        For Each page As String In {"1", "2"}
            File.Copy(Path.Combine(dir, page & ".png"), Path.Combine(dir, "next-" & page & ".png"))
        Next
        C(Of DevExpress.XtraEditors.SimpleButton)(f, "btnScan").PerformClick()
        ProfileFilingTests.Wait(40)
    End Sub

    ' A page of the first batch focused, the batch imported, a second one scanned, then in the scan-job dialog a new
    ' ADR job's "Add a template": "The page shown" offers no page of the imported batch (none of the new one is focused).
    <Fact>
    Public Sub TheADRPageShownIsNoPageOfAnImportedBatch()
        Dim offered As Boolean = True
        Filed(Sub(f)
                  Dim child = C(Of DataSet)(f, "dsscan").Tables("CHILD")
                  C(Of DVImageViewer.DVViewer)(f, "sylaLin").SetPageFocus(CInt(child.Rows(1)("DOCID")), CInt(child.Rows(1)("PAGEID")))
                  ImportAndScanAgain(f)
                  Using b As New Boxes
                      b.On(Of frmNewScanSettings)(Sub(d)
                                                      C(Of Control)(d, "txtnName").Text = "A4 page shown"
                                                      C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnOk").PerformClick()
                                                  End Sub)
                      b.On(Of frmNewADR)(Sub(a)
                                             offered = C(Of DevExpress.XtraEditors.SimpleButton)(a, "btnPageShown").Enabled
                                             a.Close()
                                         End Sub)
                      b.On(Of frmScanJobs)(Sub(d)
                                               C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnaddjob").PerformClick()
                                               C(Of DevExpress.XtraEditors.CheckEdit)(d, "chkfilesep").Checked = True
                                               C(Of DevExpress.XtraEditors.RadioGroup)(d, "rdgFlSep").SelectedIndex = 3
                                               GetType(Control).GetMethod("OnClick", nf).Invoke(C(Of Control)(d, "HlinkAdd").Controls(0), {EventArgs.Empty})
                                               d.Close()
                                           End Sub)
                      C(Of DevExpress.XtraBars.BarButtonItem)(f, "tbtnScanSettings").PerformClick()
                  End Using
              End Sub)
        Assert.False(offered)
    End Sub

    ' A second index (Number), and a click into its cell (the mouse down on its value): the grid keeps the index names in
    ' view (no sideways scroll).
    <Fact>
    Public Sub AClickedIndexCellKeepsTheIndexNamesInView()
        Dim offset As Integer = -1
        Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
            cn.Open()
            SqlServerFixture.Exec(cn, "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PR0011','Number','Text')")
            SqlServerFixture.Exec(cn, "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,REQUIREDFIELD,SEQUENCE) VALUES ('PF0001','PR0011',0,2)")
        End Using
        Try
            Filed(Sub(f)
                      Dim d = C(Of Control)(C(Of Object)(f, "PropProfSim"), "gdProfile").Controls.OfType(Of DataGridView).First
                      Dim cell = d.GetCellDisplayRectangle(d.Columns("colPROPERTYVALUE").Index, 1, False)
                      GetType(Control).GetMethod("OnMouseDown", nf).Invoke(d, {New MouseEventArgs(MouseButtons.Left, 1, cell.X + 10, cell.Y + 5, 0)})
                      ProfileFilingTests.Wait(3)
                      offset = d.HorizontalScrollingOffset
                  End Sub)
        Finally
            Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
                cn.Open()
                SqlServerFixture.Exec(cn, "DELETE FROM PROFILEPROPERTIES WHERE PROPERTYID='PR0011'")
                SqlServerFixture.Exec(cn, "DELETE FROM PROPERTIES WHERE PROPERTYID='PR0011'")
            End Using
        End Try
        Assert.Equal(0, offset)
    End Sub

    ' A page turned in the thumbnail view: its thumbnail is drawn turned (wider than high) at once.
    <Fact>
    Public Sub APageTurnedInTheThumbnailViewIsRedrawnAtOnce()
        Dim shape As String = Nothing
        Filed(Sub(f)
                  Dim viewer = C(Of DVImageViewer.DVViewer)(f, "sylaLin")
                  Dim gallery = C(Of DevExpress.XtraBars.Ribbon.GalleryControl)(viewer, "mainGallery")
                  Dim page = CType(gallery.Gallery.Groups(0).Items(0).Tag, DVImageViewer.DVViewer.PageDetails)
                  viewer.SetPageFocus(page.DocId, page.PageId)
                  C(Of DevExpress.XtraBars.BarItem)(f, "tbtnRotateright").PerformClick()
                  ProfileFilingTests.Wait(3)
                  ' the white of the first page as the gallery draws it in its item
                  Dim item = gallery.Gallery.Groups(0).Items(0)
                  Using bmp As New Drawing.Bitmap(gallery.Client.Width, gallery.Client.Height)
                      gallery.Client.DrawToBitmap(bmp, New Drawing.Rectangle(0, 0, bmp.Width, bmp.Height))
                      Dim white = From x In Enumerable.Range(0, bmp.Width) From y In Enumerable.Range(0, Math.Min(bmp.Height, 400))
                                  Where gallery.CalcHitInfo(New Drawing.Point(x, y)).GalleryItem Is item AndAlso bmp.GetPixel(x, y).ToArgb = Drawing.Color.White.ToArgb Select New Drawing.Point(x, y)
                      shape = If(white.Max(Function(p) p.X) - white.Min(Function(p) p.X) > white.Max(Function(p) p.Y) - white.Min(Function(p) p.Y), "wide", "high")
                  End Using
              End Sub)
        Assert.Equal("wide", shape)
    End Sub
End Class
