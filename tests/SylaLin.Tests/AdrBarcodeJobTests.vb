' Drives the scan-job dialog and the scanner window through their own controls, read by name with
' reflection, against the test database. Each test writes PNG pages into a new temporary folder
' with Folder and Page, then calls Run. Run hands that folder to the scanner through
' DVSB_SCANNER_DIR, registers an action with Boxes for each form the run should open, and starts
' MainModule.Main. The job action builds and saves a job. The scanned action, when there is one,
' reads the scan's result, mostly through PagesPerDocument. Saved rows are read back with
' SqlServerFixture, and rows under names beginning 'A4 ' are deleted before the asserts.
Imports SylaLin

''' <summary>Scan jobs that separate by ADR templates and fill indexes from barcodes, made in the scan-job dialog, then scans.</summary>
<Collection("db")>
Public Class AdrBarcodeJobTests
    ''' <summary>
    ''' Public and non-public instance members together, so C and Fld reach a form's controls and
    ''' fields whatever access they were declared with.
    ''' </summary>
    Private Shared ReadOnly nf As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' Looks up the property named n on f's runtime type and casts its value to T. A wrong name
    ''' makes GetProperty return Nothing, so the call fails with a NullReferenceException, and a
    ''' wrong T fails the cast.
    ''' </summary>
    Private Shared Function C(Of T)(ByVal f As Object, ByVal n As String) As T
        Return CType(f.GetType().GetProperty(n, nf).GetValue(f), T)
    End Function

    ''' <summary>
    ''' Same lookup as C but for a field; the dialog's tables dtADR, dtBarcode and dtprofbarcd are
    ''' reached this way rather than as properties.
    ''' </summary>
    Private Shared Function Fld(Of T)(ByVal f As Object, ByVal n As String) As T
        Return CType(f.GetType().GetField(n, nf).GetValue(f), T)
    End Function

    ' A page: an invoice (black title bar, two ruled boxes) or a letter (lines of text), or a barcode and a line.
    Private Shared Sub Page(ByVal file As String, ByVal kind As String)
        ' The bitmap and its Graphics are both disposed at the end of the block, after the file
        ' has been written.
        Using bmp As New Drawing.Bitmap(425, 550), g = Drawing.Graphics.FromImage(bmp)
            g.Clear(Drawing.Color.White)
            ' Any kind other than "invoice" or "letter" is taken as barcode text, so
            ' Folder("ACME-42", "letter") gives a barcode page and then a letter.
            If kind = "invoice" Then
                g.FillRectangle(Drawing.Brushes.Black, 25, 25, 375, 75)
                g.DrawRectangle(Drawing.Pens.Black, 25, 200, 375, 150)
                g.FillRectangle(Drawing.Brushes.Black, 250, 450, 150, 50)
            ElseIf kind = "letter" Then
                ' y takes 40, 70, ... 490, so a letter has 16 lines, and each line ends in its own
                ' y so that no two lines are alike.
                For y As Integer = 40 To 500 Step 30
                    g.DrawString("Lorem ipsum dolor sit amet " & y, New Drawing.Font("DejaVu Sans", 14), Drawing.Brushes.Black, 30, y)
                Next
            Else
                ' The kind string is encoded as a Code 39 barcode 300 by 80 pixels, drawn near the
                ' top left with the word Order below it.
                Dim w As New ZXing.BarcodeWriter With {.Format = ZXing.BarcodeFormat.CODE_39, .Options = New ZXing.Common.EncodingOptions With {.Width = 300, .Height = 80}}
                g.DrawImage(w.Write(kind), 30, 30)
                g.DrawString("Order", New Drawing.Font("DejaVu Sans", 14), Drawing.Brushes.Black, 30, 200)
            End If
            ' Written as PNG under the name Folder chose, which is the page's position in the
            ' scan.
            bmp.Save(file, Drawing.Imaging.ImageFormat.Png)
        End Using
    End Sub

    ''' <summary>
    ''' Writes one page per kind, named by position: Folder("invoice", "letter") gives 0.png as the
    ''' invoice and 1.png as the letter.
    ''' </summary>
    Private Shared Function Folder(ParamArray kinds As String()) As String
        ' A GUID in "N" form is 32 hex digits with no hyphens, so each call gets a folder of its
        ' own.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "sylalin-adr-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        For i As Integer = 0 To kinds.Length - 1
            Page(Path.Combine(dir, i & ".png"), kinds(i))
        Next
        Return dir
    End Function

    ' The scanner window started (the scanner the folder given); its scan-job command opens the dialog, handed to
    ' job; then (with scanned given) the profile PF0001 chosen and Scan pressed; what the window holds is handed to
    ' scanned.
    Private Shared Function Run(ByVal dir As String, ByVal newJob As String, ByVal job As Action(Of frmScanJobs), ByVal scanned As Action(Of frmgdpict_scanner), Optional ByVal newADR As Action(Of frmNewADR) = Nothing) As List(Of String)
        ' Set before Main starts and cleared in Finally, so that no later test scans from this
        ' folder.
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", dir)
        Try
            Using b As New Boxes
                ' The new-job prompt is answered with newJob. The template dialog gets an action
                ' only when newADR is given.
                b.On(Of frmdialogscan)(Sub(d) C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnScanMore").PerformClick())
                b.On(Of frmNewScanSettings)(Sub(d)
                                                C(Of Control)(d, "txtnName").Text = newJob
                                                C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnOk").PerformClick()
                                            End Sub)
                If newADR IsNot Nothing Then b.On(Of frmNewADR)(newADR)
                ' The dialog is closed once job returns, so job has to finish everything inside
                ' the action, including its database reads.
                b.On(Of frmScanJobs)(Sub(d)
                                         job(d)
                                         d.Close()
                                     End Sub)
                ' With scanned as Nothing, the window is closed right after the scan-job command,
                ' so that run saves a job and scans nothing.
                b.On(Of frmgdpict_scanner)(Sub(f)
                                               C(Of DevExpress.XtraBars.BarButtonItem)(f, "tbtnScanSettings").PerformClick()
                                               If scanned IsNot Nothing Then
                                                   C(Of DevExpress.XtraEditors.LookUpEdit)(C(Of ProfileProperty.ProfileProperty)(f, "PropProfSim"), "lkpProfile").EditValue = "PF0001"
                                                   C(Of DevExpress.XtraEditors.SimpleButton)(f, "btnScan").PerformClick()
                                                   ' About six seconds, 60 passes of 100 ms each, with
                                                   ' Application.DoEvents keeping the window handling
                                                   ' messages while the scan goes on. This is a fixed
                                                   ' wait, not a check that scanning has ended.
                                                   For i As Integer = 1 To 60
                                                       Application.DoEvents()
                                                       Threading.Thread.Sleep(100)
                                                   Next
                                                   scanned(f)
                                               End If
                                               f.Close()
                                           End Sub)
                ' b.Texts is read only after Main returns. The first test reads its first entry as
                ' the template dialog's refusal.
                MainModule.Main()
                Return b.Texts
            End Using
        Finally
            ' Cleared even when Main throws.
            Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Gives one count per MASTER row, in row order: the number of CHILD rows with the same DOCID,
    ''' joined by commas. Two documents of two pages each give "2,2"; one document of three pages
    ''' gives "3".
    ''' </summary>
    Private Shared Function PagesPerDocument(ByVal f As frmgdpict_scanner) As String
        Dim ds = C(Of DataSet)(f, "dsscan")
        Return String.Join(",", ds.Tables("MASTER").Rows.Cast(Of DataRow).Select(Function(r) ds.Tables("CHILD").Select("DOCID=" & CStr(r("DOCID"))).Length))
    End Function

    ''' <summary>
    ''' Steps every new job here shares: add a job, choose the scanner, then set the second file
    ''' format and the first feeder option. hypSelscanner's OnClick is protected, so it is invoked
    ''' through reflection with nf. Each test sets its own separation and filing after these steps.
    ''' </summary>
    Private Shared Sub Setup(ByVal d As frmScanJobs)
        C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnaddjob").PerformClick()
        GetType(Control).GetMethod("OnClick", nf).Invoke(C(Of Control)(d, "hypSelscanner"), {EventArgs.Empty})
        C(Of DevExpress.XtraEditors.ComboBoxEdit)(d, "cmbfileformat").SelectedIndex = 1
        C(Of DevExpress.XtraEditors.RadioGroup)(d, "rdgFeeder").SelectedIndex = 0
    End Sub

    ' "Add a template" clicked (on its text, as the mouse does) twice: the template dialog opens once a click; the
    ' first time OK with no name is refused, then both are named and take a page from a file (the file picker's choice
    ' handed to the dialog). The job separates by the invoice template; a scan of invoice, letter, invoice, letter
    ' gives two documents that start with an invoice.
    <Fact>
    Public Sub ADocumentStartsAtEachPageLikeTheJobsADRTemplate()
        ' Template pages, kept apart from the scanned folder: 0.png becomes the invoice template
        ' and 1.png the letter template, picked by opened in the newADR action.
        Dim tpl As String = Folder("invoice", "letter")
        ' saved and pages are set inside the actions and read only after Run returns.
        Dim opened As Integer = 0, saved As String = Nothing, pages As String = Nothing
        Dim texts = Run(Folder("invoice", "letter", "invoice", "letter"), "A4 adr split",
                        Sub(d)
                            Setup(d)
                            C(Of DevExpress.XtraEditors.CheckEdit)(d, "chkfilesep").Checked = True
                            ' Separation index 3, for which the ADR template list is filled below;
                            ' the saved FILE_SEPTR is expected to be 3.
                            C(Of DevExpress.XtraEditors.RadioGroup)(d, "rdgFlSep").SelectedIndex = 3
                            Dim link = C(Of Control)(d, "HlinkAdd")
                            For i As Integer = 1 To 2
                                ' OnClick is raised on the link's first child control rather than
                                ' on the link itself. The two passes open the template dialog once
                                ' each.
                                GetType(Control).GetMethod("OnClick", nf).Invoke(link.Controls(0), {EventArgs.Empty})
                            Next
                            Dim adr = Fld(Of DataTable)(d, "dtADR")
                            ' Only the invoice template is ticked. The letter template is saved
                            ' but plays no part in separation, and the invoice's ADRID is what
                            ' OPTION is expected to hold.
                            adr.Select("ADRNAME='A4 Invoice'")(0)("ADRBLN") = True
                            Dim pop = C(Of DevExpress.XtraEditors.PopupContainerEdit)(d, "popADR")
                            ' The popup is shown and closed around the ticked row, as a user's
                            ' choice made through it would be.
                            pop.ShowPopup()
                            pop.ClosePopup()
                            ' The saved row is read while the dialog is still open, before Run
                            ' closes it.
                            C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnSave").PerformClick()
                            saved = CStr(SqlServerFixture.Scalar("SELECT CAST(FILE_SEPTR AS VARCHAR(5)) + '|' + [OPTION] FROM SCAN_SETTING WHERE SCANSETTINGNAME='A4 adr split'"))
                        End Sub,
                        Sub(f) pages = PagesPerDocument(f),
                        Sub(a)
                            opened += 1
                            ' SetPage is non-public and gets the path a file picker would return:
                            ' opened 1 gives 0.png (invoice) and opened 2 gives 1.png (letter).
                            GetType(frmNewADR).GetMethod("SetPage", nf).Invoke(a, {Path.Combine(tpl, (opened - 1) & ".png")})
                            ' In the first dialog only, OK is pressed before any name is typed,
                            ' which gives the refusal asserted as texts(0). The same dialog then
                            ' gets its name and a second OK.
                            If opened = 1 Then C(Of DevExpress.XtraEditors.SimpleButton)(a, "btnOk").PerformClick()
                            C(Of Control)(a, "txtName").Text = If(opened = 1, "A4 Invoice", "A4 Letter")
                            C(Of DevExpress.XtraEditors.SimpleButton)(a, "btnOk").PerformClick()
                        End Sub)
        ' Count of A4 templates saved with both a file and a thumbnail, then the invoice
        ' template's id. Appending "" turns each scalar into text, so the two values join as
        ' "2,AD0001".
        Dim adrs = String.Join(",", SqlServerFixture.Scalar("SELECT COUNT(*) FROM ADR WHERE ADRNAME LIKE 'A4 %' AND DATALENGTH(ADRFILE) > 0 AND DATALENGTH(ADRTHUMBNAIL) > 0") & "",
                               SqlServerFixture.Scalar("SELECT ADRID FROM ADR WHERE ADRNAME='A4 Invoice'") & "")
        ' The cleanup runs before the asserts, so a failing assert still leaves these tables
        ' without the test's rows.
        Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
            cn.Open()
            SqlServerFixture.Exec(cn, "DELETE FROM SCAN_SETTING WHERE SCANSETTINGNAME LIKE 'A4 %'")
            SqlServerFixture.Exec(cn, "DELETE FROM ADR WHERE ADRNAME LIKE 'A4 %'")
        End Using
        ' Two template dialogs, one per click. Four pages make two documents of two pages each,
        ' each starting at an invoice. The ADRID found by the query is the one the saved OPTION is
        ' expected to hold.
        Assert.Equal(2, opened)
        Assert.Equal("The name cannot be empty.", texts(0))
        Assert.Equal("2,AD0001", adrs)
        Assert.Equal("3|AD0001<80", saved)
        Assert.Equal("2,2", pages)
    End Sub

    ' A job filed by the profile PF0001 reads Code 39 barcodes and maps the first one to the index Customer; after
    ' the window is started again the dialog shows the mapping, and a scanned barcode's value is the document's
    ' Customer, shown in the index panel after the scan of its two pages and kept when the file name is typed.
    <Fact>
    Public Sub AnAdvancedBarcodeMappingIsKeptAndFillsTheIndex()
        ' A barcode page encoding ACME-42, then a letter. Both runs are given this folder, but
        ' only the second one scans.
        Dim dir As String = Folder("ACME-42", "letter")
        Dim shown As String = Nothing, value As String = Nothing, stored As String = Nothing
        Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
            cn.Open()
            ' Added before either run and removed in Finally by its MAPID of 92.
            SqlServerFixture.Exec(cn, "INSERT INTO PROFILEPROPMAPPING (MAPID,PROFILEID,MAPPEDTO) VALUES (92,'PF0001','BASLOC')")
        End Using
        ' The first run has no scanned action, so it only saves the job.
        Run(dir, "A4 barcodes",
            Sub(d)
                Setup(d)
                C(Of DevExpress.XtraEditors.RadioGroup)(d, "rdgFilling").SelectedIndex = 1
                C(Of DevExpress.XtraEditors.LookUpEdit)(d, "lkpProfile").EditValue = "PF0001"
                C(Of DevExpress.XtraEditors.CheckEdit)(d, "chkAdvBarcd").Checked = True
                ' Barcode types are given as a comma list of ids in the edit value, here the
                ' single id 0; the fourth test gives "16,17".
                C(Of DevExpress.XtraEditors.CheckedComboBoxEdit)(d, "chkcmbBarcodes").SetEditValue("0")
                C(Of DevExpress.XtraEditors.LookUpEdit)(d, "lkpbarcodeSep").EditValue = "1"
                C(Of DevExpress.XtraEditors.LookUpEdit)(d, "lkpProfileBarcode").EditValue = "PF0001"
                ' The first mapping row gets Barcode1. The asserts expect that row to be property
                ' PR0001, shown as Customer.
                C(Of DevExpress.XtraGrid.Views.Grid.GridView)(d, "gvbarcodemapping").SetRowCellValue(0, "BARVAL", "Barcode1")
                C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnSave").PerformClick()
                ' Joins SCAN_BARCODEMAP to its job by SCAN_SETTING_ID and puts the four columns
                ' together with bars.
                stored = CStr(SqlServerFixture.Scalar("SELECT M.PROFILEID + '|' + M.PROPERTYID + '|' + M.BARCODE_VALUES + '|' + M.PASSON FROM SCAN_BARCODEMAP M INNER JOIN SCAN_SETTING S ON S.SCAN_SETTING_ID = M.SCANSETTINGID WHERE S.SCANSETTINGNAME='A4 barcodes'"))
            End Sub, Nothing)
        Try
            ' Second run, with the saved job: newJob is Nothing because no job is made. The job is
            ' picked by its SCAN_SETTING_ID, and the dialog's own mapping table is read back.
            Run(dir, Nothing,
                Sub(d)
                    Dim jobs = C(Of DevExpress.XtraEditors.LookUpEdit)(d, "lkpscanjobs")
                    jobs.EditValue = SqlServerFixture.Scalar("SELECT SCAN_SETTING_ID FROM SCAN_SETTING WHERE SCANSETTINGNAME='A4 barcodes'")
                    shown = String.Join(",", Fld(Of DataTable)(d, "dtprofbarcd").Rows.Cast(Of DataRow).Select(Function(r) r("PROPNAME") & "=" & r("BARVAL")))
                End Sub,
                Sub(f)
                    Dim prof = C(Of ProfileProperty.ProfileProperty)(f, "PropProfSim")
                    ' The file name is typed before the index is read, so the assert shows that
                    ' typing it leaves the barcode's value in place.
                    C(Of Control)(f, "mrusim_filename").Text = "ORDER-1"
                    ' The first grid row's value, then each PROPERTIES row as
                    ' DOCID:PROPERTYID=PROPERTYVALUE. One document with ACME-42 as PR0001 gives
                    ' "ACME-42|1:PR0001=ACME-42".
                    value = prof.gvProfile.GetRowCellValue(0, "PROPERTYVALUE") & "|" & String.Join(",", prof.dsFl_Prof.Tables("PROPERTIES").Rows.Cast(Of DataRow).Select(Function(r) r("DOCID") & ":" & r("PROPERTYID") & "=" & r("PROPERTYVALUE")))
                End Sub)
        Finally
            Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
                cn.Open()
                SqlServerFixture.Exec(cn, "DELETE FROM SCAN_SETTING WHERE SCANSETTINGNAME LIKE 'A4 %'")
                ' Every SCAN_BARCODEMAP row is removed, not only this job's.
                SqlServerFixture.Exec(cn, "DELETE FROM SCAN_BARCODEMAP")
                SqlServerFixture.Exec(cn, "DELETE FROM PROFILEPROPMAPPING WHERE MAPID=92")
            End Using
        End Try
        ' PASSON is expected to be saved as False.
        Assert.Equal("PF0001|PR0001|Barcode1|False", stored)
        Assert.Equal("Customer=Barcode1", shown)
        Assert.Equal("ACME-42|1:PR0001=ACME-42", value)
    End Sub

    ' A job separating by patch code that reads QR Code and Data Matrix only (no 1D barcode): a scan of three
    ' letters gives one document of the three pages.
    <Fact>
    Public Sub APatchCodeJobOfTwoDimensionalBarcodesOnlyKeepsEveryPage()
        Dim saved As String = Nothing, pages As String = Nothing
        Try
            ' None of the three letters carries a barcode.
            Run(Folder("letter", "letter", "letter"), "A4 patch 2D",
                Sub(d)
                    Setup(d)
                    C(Of DevExpress.XtraEditors.CheckEdit)(d, "chkfilesep").Checked = True
                    ' Index 2, separation by patch code with the barcode list below; FILE_SEPTR is
                    ' expected to be 2.
                    C(Of DevExpress.XtraEditors.RadioGroup)(d, "rdgFlSep").SelectedIndex = 2
                    ' Ticks the two types in dtBarcode by their exact names.
                    For Each r As DataRow In Fld(Of DataTable)(d, "dtBarcode").Select("BARNAME IN ('QR Code','Data Matrix')")
                        r("BARBLN") = True
                    Next
                    Dim pop = C(Of DevExpress.XtraEditors.PopupContainerEdit)(d, "popBarcode")
                    ' Shown and closed, as for the template popup in the first test.
                    pop.ShowPopup()
                    pop.ClosePopup()
                    C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnSave").PerformClick()
                    saved = CStr(SqlServerFixture.Scalar("SELECT CAST(FILE_SEPTR AS VARCHAR(5)) + '|' + [OPTION] FROM SCAN_SETTING WHERE SCANSETTINGNAME='A4 patch 2D'"))
                End Sub,
                Sub(f) pages = PagesPerDocument(f))
        Finally
            Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
                cn.Open()
                SqlServerFixture.Exec(cn, "DELETE FROM SCAN_SETTING WHERE SCANSETTINGNAME LIKE 'A4 %'")
            End Using
        End Try
        Assert.Equal("2|QR Code,Data Matrix<FALSE", saved)
        ' No page separates, so all three pages are one document.
        Assert.Equal("3", pages)
    End Sub

    ' A job filed by the profile PF0001 that splits at Code 93 barcodes and fills the index from QR Code and Data
    ' Matrix barcodes only (no 1D barcode): a scan of three letters gives one document of the three pages.
    <Fact>
    Public Sub ABarcodeJobFillingTheIndexFromTwoDimensionalBarcodesOnlyKeepsEveryPage()
        Dim saved As String = Nothing, pages As String = Nothing
        Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
            cn.Open()
            ' The same mapping row as in the second test, removed the same way.
            SqlServerFixture.Exec(cn, "INSERT INTO PROFILEPROPMAPPING (MAPID,PROFILEID,MAPPEDTO) VALUES (92,'PF0001','BASLOC')")
        End Using
        Try
            Run(Folder("letter", "letter", "letter"), "A4 barcodes 2D",
                Sub(d)
                    Setup(d)
                    C(Of DevExpress.XtraEditors.RadioGroup)(d, "rdgFilling").SelectedIndex = 1
                    C(Of DevExpress.XtraEditors.LookUpEdit)(d, "lkpProfile").EditValue = "PF0001"
                    C(Of DevExpress.XtraEditors.CheckEdit)(d, "chkAdvBarcd").Checked = True
                    ' Ids 16 and 17 as the barcode types, in place of the 0 used in the second
                    ' test; OPTION is expected to end with QR Code,Data Matrix.
                    C(Of DevExpress.XtraEditors.CheckedComboBoxEdit)(d, "chkcmbBarcodes").SetEditValue("16,17")
                    C(Of DevExpress.XtraEditors.LookUpEdit)(d, "lkpbarcodeSep").EditValue = "1"
                    C(Of DevExpress.XtraEditors.LookUpEdit)(d, "lkpProfileBarcode").EditValue = "PF0001"
                    C(Of DevExpress.XtraGrid.Views.Grid.GridView)(d, "gvbarcodemapping").SetRowCellValue(0, "BARVAL", "Barcode1")
                    C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnSave").PerformClick()
                    saved = CStr(SqlServerFixture.Scalar("SELECT CAST(FILE_SEPTR AS VARCHAR(5)) + '|' + [OPTION] FROM SCAN_SETTING WHERE SCANSETTINGNAME='A4 barcodes 2D'"))
                End Sub,
                Sub(f) pages = PagesPerDocument(f))
        Finally
            Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
                cn.Open()
                SqlServerFixture.Exec(cn, "DELETE FROM SCAN_SETTING WHERE SCANSETTINGNAME LIKE 'A4 %'")
                SqlServerFixture.Exec(cn, "DELETE FROM SCAN_BARCODEMAP")
                SqlServerFixture.Exec(cn, "DELETE FROM PROFILEPROPMAPPING WHERE MAPID=92")
            End Using
        End Try
        ' FILE_SEPTR, then OPTION, whose parts are joined by the ♠ character.
        Assert.Equal("4|16384♠False♠False♠QR Code,Data Matrix", saved)
        ' Three letters, one document.
        Assert.Equal("3", pages)
    End Sub
End Class
