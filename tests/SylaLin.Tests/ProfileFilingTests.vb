Imports SylaLin

''' <summary>
''' A job that files by profile (PF0001 with a base location mapping to Main\Filed and a second index), the page
''' clipboard and zone OCR into an index cell, each from the station's start.
''' </summary>
<Collection("db")>
Public Class ProfileFilingTests
    Private Shared ReadOnly nf As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance

    Private Shared Function C(Of T)(ByVal f As Object, ByVal n As String) As T
        Return CType(f.GetType().GetProperty(n, nf).GetValue(f), T)
    End Function

    ' Two scanned sheets, one document each; the window run as the user of SYSLG, handed to work; the rows made go.
    Private Shared Sub Run(ByVal user As String, ByVal work As Action(Of frmgdpict_scanner), Optional ByVal onError As Action(Of Form) = Nothing)
        Dim dir As String = Path.Combine(Path.GetTempPath(), "sylalin-prof-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        For i As Integer = 1 To 2
            Using bmp As New Drawing.Bitmap(200, 260), g = Drawing.Graphics.FromImage(bmp)
                g.Clear(Drawing.Color.White)
                g.DrawString("Sheet " & i, New Drawing.Font("DejaVu Sans", 24), Drawing.Brushes.Black, 10, 40)
                bmp.Save(Path.Combine(dir, i & ".png"), Drawing.Imaging.ImageFormat.Png)
            End Using
        Next
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", dir)
        Dim key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Melranex\DVSB")
        Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
            cn.Open()
            For Each sql As String In {"INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER) VALUES ('FD00000009','Filed','CB00000001')",
                                       "INSERT INTO PROFILEPROPMAPPING (MAPID,PROFILEID,MAPPEDTO,FORMAT,FORMATNAME) VALUES (93,'PF0001','BASLOC','CB00000001\FD00000009','Main\Filed')",
                                       "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PR0009','Number','Text')",
                                       "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,REQUIREDFIELD,SEQUENCE) VALUES ('PF0001','PR0009',0,2)",
                                       "INSERT INTO USERMASTER (USERID,USERNAME,FULLNAME,DELFLAG) VALUES ('UR0009','bob','Bob','1')",
                                       "INSERT INTO SCAN_SETTING (SCAN_SETTING_ID,SCANSETTINGNAME,OWNER,SCANFROM,SCANNER,SCANMODE,QUALITY,PAPERSIZE,FILEFORMAT,FEEDER,FILE_SEPTR,[OPTION],FILLING_MANUAL,FILLING_PROFILE,DEF_FILE_NAME,SKIPBLANKPAGETHRESH) " &
                                       "VALUES ('SC000009','A4 profile filed','UR0001','SCANNER','Folder scanner','Black and white','Fast (100 dpi)','A4','TIFF- LZW (*.tif)',1,1,'1','0','PF0001','-1',-1)"}
                SqlServerFixture.Exec(cn, sql)
            Next
            ' the user's working folder (as the client's settings give it), which holds the scan folder
            SqlServerFixture.Exec(cn, "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) VALUES ('UR0001','DVPath',@p0,@p0)", Path.Combine(dir, "dv") & "/")
        End Using
        key.SetValue("SYSLG", user)
        Try
            Using b As New Boxes
                b.On(Of frmdialogscan)(Sub(d) C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnScanMore").PerformClick())
                If onError IsNot Nothing Then b.On(Of DVImport.frmErrorFileList)(Sub(d) onError(d))
                b.On(Of frmgdpict_scanner)(Sub(f)
                                               C(Of DevExpress.XtraEditors.SimpleButton)(f, "btnScan").PerformClick()
                                               Wait(40)
                                               work(f)
                                               f.Close()
                                           End Sub)
                MainModule.Main()
            End Using
        Finally
            key.SetValue("SYSLG", "UR0001")
            Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", Nothing)
            Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
                cn.Open()
                For Each sql As String In {"DELETE FROM FILEPROPERTIES WHERE FILEID IN (SELECT FILEID FROM CONTAINER WHERE FOLDERID='FD00000009')",
                                           "DELETE FROM CONTAINER WHERE FOLDERID='FD00000009'", "DELETE FROM FOLDERSTRUCTURE WHERE FOLDERID='FD00000009'",
                                           "DELETE FROM PROFILEPROPMAPPING WHERE MAPID=93", "DELETE FROM PROFILEPROPERTIES WHERE PROPERTYID='PR0009'",
                                           "DELETE FROM PROPERTIES WHERE PROPERTYID='PR0009'", "DELETE FROM USERMASTER WHERE USERID='UR0009'",
                                           "DELETE FROM USER_SETTINGS WHERE USERID='UR0001' AND TAGCODE='DVPath'",
                                           "DELETE FROM SCAN_SETTING WHERE SCAN_SETTING_ID='SC000009'"}
                    SqlServerFixture.Exec(cn, sql)
                Next
            End Using
        End Try
    End Sub

    ' Pumps the window's messages for ticks tenths of a second (also the other test classes' wait).
    Friend Shared Sub Wait(ByVal ticks As Integer)
        For i As Integer = 1 To ticks
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Next
    End Sub

    ' The index values typed for the document shown (the last one scanned), then the first document shown, named and
    ' given the same values, then Import.
    Private Shared Sub FillAndImport(ByVal f As frmgdpict_scanner)
        Dim grid = C(Of DevExpress.XtraGrid.Views.Grid.GridView)(C(Of Object)(f, "PropProfSim"), "gvProfile")
        grid.SetRowCellValue(0, "PROPERTYVALUE", "Acme")
        grid.SetRowCellValue(1, "PROPERTYVALUE", "4004")
        Dim viewer = C(Of DVImageViewer.DVViewer)(f, "sylaLin")
        viewer.SetDocumentFocus(CInt(C(Of DataSet)(f, "dsscan").Tables("MASTER").Rows(0)("DOCID")))
        C(Of Control)(f, "mrusim_filename").Text = "INV-1"
        grid.SetRowCellValue(0, "PROPERTYVALUE", "Acme")
        grid.SetRowCellValue(1, "PROPERTYVALUE", "4004")
        C(Of DevExpress.XtraEditors.SimpleButton)(f, "btnSimImport").PerformClick()
        Wait(30)
    End Sub

    ' The administrator's two documents go to the profile's base location, each with one row per index and its value.
    <Fact>
    Public Sub AProfileJobFilesEachDocumentIntoTheBaseLocationWithItsIndexValues()
        Dim filed As Integer, rows As Integer, typed As Integer
        Run("UR0001", Sub(f)
                          FillAndImport(f)
                          Dim count = Function(cond As String) CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM FILEPROPERTIES WHERE FILEID IN (SELECT FILEID FROM CONTAINER WHERE FOLDERID='FD00000009')" & cond))
                          filed = CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM CONTAINER WHERE FOLDERID='FD00000009' AND PROFID='PF0001'"))
                          rows = count("")
                          typed = count(" AND ((PROPERTYID='PR0001' AND PROPERTYVALUE='Acme') OR (PROPERTYID='PR0009' AND PROPERTYVALUE='4004'))")
                      End Sub)
        Assert.Equal({2, 4, 4}, {filed, rows, typed})
    End Sub

    ' Each document given its own values, the second one shown; the scan-job dialog opened and closed on the same job:
    ' the second document's values are still shown, and both documents are filed with their own.
    <Fact>
    Public Sub ClosingTheScanJobDialogKeepsEachDocumentsValues()
        Dim shown As String = Nothing, typed As Integer
        Run("UR0001", Sub(f)
                          Dim grid = C(Of DevExpress.XtraGrid.Views.Grid.GridView)(C(Of Object)(f, "PropProfSim"), "gvProfile")
                          Dim master = C(Of DataSet)(f, "dsscan").Tables("MASTER")
                          For i As Integer = 0 To 1
                              C(Of DVImageViewer.DVViewer)(f, "sylaLin").SetDocumentFocus(CInt(master.Rows(i)("DOCID")))
                              grid.SetRowCellValue(0, "PROPERTYVALUE", "Acme " & i)
                              grid.SetRowCellValue(1, "PROPERTYVALUE", "400" & i)
                          Next
                          Using b As New Boxes
                              b.On(Of frmScanJobs)(Sub(d) d.Close())
                              C(Of DevExpress.XtraBars.BarItem)(f, "tbtnScanSettings").PerformClick()
                          End Using
                          shown = grid.GetRowCellValue(0, "PROPERTYVALUE") & "|" & grid.GetRowCellValue(1, "PROPERTYVALUE")
                          C(Of DevExpress.XtraEditors.SimpleButton)(f, "btnSimImport").PerformClick()
                          Wait(30)
                          typed = CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM FILEPROPERTIES WHERE FILEID IN (SELECT FILEID FROM CONTAINER WHERE FOLDERID='FD00000009') AND PROPERTYVALUE IN ('Acme 0','4000','Acme 1','4001')"))
                      End Sub)
        Assert.Equal("Acme 1|4001", shown)
        Assert.Equal(4, typed)
    End Sub

    ' A user without the right to add files there: the list of refused documents names both.
    <Fact>
    Public Sub AUsersRefusedDocumentsAreListed()
        Dim listed As New List(Of String)
        Run("UR0009", AddressOf FillAndImport, Sub(d)
                                                  For Each r As DataRow In CType(C(Of DevExpress.XtraGrid.GridControl)(d, "gdError").DataSource, DataTable).Rows
                                                      listed.Add(CStr(r(0)) & ": " & CStr(r(1)))
                                                  Next
                                                  d.Close()
                                              End Sub)
        Assert.Equal(2, listed.Count)
        Assert.Contains("INV-1: You do not have sufficient privileges to import at-'Main\Filed", listed)
    End Sub

    ' A page copied onto the second document's page lands before it, as a file of its own in the scan folder; cut
    ' and pasted there, the first document's page moves before the copy (its emptied document goes).
    <Fact>
    Public Sub APageCopiedOrCutLandsBeforeThePageItIsPastedOn()
        Dim steps As New List(Of String), folder As String = Nothing
        Run("UR0001", Sub(f)
                          Dim ds = C(Of DataSet)(f, "dsscan"), viewer = C(Of DVImageViewer.DVViewer)(f, "sylaLin")
                          Dim page = Function(d As Integer) CInt(ds.Tables("CHILD").Select("DOCID=" & CStr(ds.Tables("MASTER").Rows(d)("DOCID")), "ORDERID")(0)("PAGEID"))
                          Dim first As Integer = page(0), second As Integer = page(1), doc2 As Integer = CInt(ds.Tables("MASTER").Rows(1)("DOCID"))
                          Dim pages = Sub() steps.Add(String.Join(",", ds.Tables("CHILD").Select("DOCID=" & doc2, "ORDERID").Select(Function(r) If(CInt(r("PAGEID")) = first, "first", If(CInt(r("PAGEID")) = second, "second", If(CStr(r("FILENAME")).StartsWith(folder), "copy", CStr(r("FILENAME"))))))) & " in " & ds.Tables("MASTER").Rows.Count)
                          folder = Path.GetDirectoryName(C(Of String)(f, "strScanFolderName"))
                          For Each cmd As String In {"tbtnCopy", "tbtnCut"}
                              viewer.SetPageFocus(CInt(ds.Tables("MASTER").Rows(0)("DOCID")), first)
                              C(Of DevExpress.XtraBars.BarItem)(f, cmd).PerformClick()
                              viewer.SetPageFocus(doc2, CInt(ds.Tables("CHILD").Select("DOCID=" & doc2, "ORDERID")(0)("PAGEID")))
                              C(Of DevExpress.XtraBars.BarItem)(f, "tbtnPaste").PerformClick()
                              pages()
                          Next
                      End Sub)
        Assert.Equal({"copy,second in 2", "first,copy,second in 1"}, steps.ToArray)
    End Sub

    ' Zone OCR after a click into the index grid: the area drawn is read into the index cell the user is in.
    <Fact>
    Public Sub ZoneOcrReadsTheAreaDrawnIntoTheIndexCell()
        Dim value As String = Nothing
        Run("UR0001", Sub(f)
                          Dim viewer = C(Of DVImageViewer.DVViewer)(f, "sylaLin"), ds = C(Of DataSet)(f, "dsscan")
                          viewer.SetPageFocus(CInt(ds.Tables("MASTER").Rows(0)("DOCID")), CInt(ds.Tables("CHILD").Rows(0)("PAGEID")))
                          C(Of DevExpress.XtraBars.BarItem)(f, "tbtnPageView").PerformClick()
                          C(Of DevExpress.XtraBars.BarItem)(f, "tbtbZoneOCR").PerformClick()
                          Dim prof = C(Of Object)(f, "PropProfSim")
                          f.Activate()
                          C(Of Control)(prof, "gdProfile").Focus()
                          Application.DoEvents()
                          Dim gd = C(Of GdPicture10.GdViewer)(f, "GdViewer1")
                          gd.SetRectCoordinatesOnDocument(0, 30, 200, 50)
                          GetType(Control).GetMethod("OnMouseUp", nf).Invoke(gd, {New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0)})
                          value = CStr(C(Of DevExpress.XtraGrid.Views.Grid.GridView)(prof, "gvProfile").GetRowCellValue(0, "PROPERTYVALUE"))
                      End Sub)
        Assert.Contains("Sheet 1", value)
    End Sub

    ' A page turned, the change reset and the page negated: its thumbnail shows the negated upright page, not the
    ' turned one kept under the same file name.
    <Fact>
    Public Sub AnEditAfterResetRedrawsThePagesThumbnail()
        Dim shown As String = Nothing
        Run("UR0001", Sub(f)
                          Dim viewer = C(Of DVImageViewer.DVViewer)(f, "sylaLin")
                          Dim gallery = C(Of DevExpress.XtraBars.Ribbon.GalleryControl)(viewer, "mainGallery").Gallery
                          Dim page = CType(gallery.Groups(0).Items(0).Tag, DVImageViewer.DVViewer.PageDetails)
                          For Each cmd As String In {"tbtnRotateright", "tbtnReset", "tbtnNegate"}
                              viewer.SetPageFocus(page.DocId, page.PageId)
                              C(Of DevExpress.XtraBars.BarItem)(f, cmd).PerformClick()
                          Next
                          Dim img = CType(gallery.Groups(0).Items(0).Image, Drawing.Bitmap)
                          shown = If(img.Width < img.Height, "upright ", "turned ") & img.GetPixel(2, 2).Name
                      End Sub)
        Assert.Equal("upright ff000000", shown)
    End Sub

    ' Delete document: the other document keeps the name typed for it, and the page counter counts what is left.
    <Fact>
    Public Sub DeletingADocumentKeepsTheOthersNameAndCountsThePagesLeft()
        Dim shown As String = Nothing
        Run("UR0001", Sub(f)
                          Dim viewer = C(Of DVImageViewer.DVViewer)(f, "sylaLin"), master = C(Of DataSet)(f, "dsscan").Tables("MASTER")
                          viewer.SetDocumentFocus(CInt(master.Rows(1)("DOCID")))
                          C(Of Control)(f, "mrusim_filename").Text = "KEEP-B"
                          viewer.SetDocumentFocus(CInt(master.Rows(0)("DOCID")))
                          C(Of DevExpress.XtraBars.BarItem)(f, "tbtnDeleteDoc").PerformClick()
                          Dim gallery = C(Of DevExpress.XtraBars.Ribbon.GalleryControl)(viewer, "mainGallery").Gallery
                          shown = gallery.Groups(0).Caption & ", " & CStr(C(Of DevExpress.XtraBars.BarEditItem)(f, "tbstTotalPages").EditValue)
                      End Sub)
        Assert.Equal("KEEP-B, 1 Page", shown)
    End Sub
End Class
