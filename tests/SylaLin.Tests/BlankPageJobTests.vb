' Builds blank-page separation jobs in the scan-job dialog and scans PNG sheets from a temporary
' folder with them. Each test draws its sheets, leaving chosen ones blank, and points the scanner
' at the folder through DVSB_SCANNER_DIR. It registers with Boxes an action for each form the run
' opens, then starts MainModule.Main. The job action saves the job, and the scanner window's
' action scans with profile PF0001 and counts pages per document. The Finally block clears the
' variable and deletes every job whose name begins 'A4 '.
Imports SylaLin

''' <summary>A scan job made in the scan-job dialog with separation by blank page, then a scan with it.</summary>
<Collection("db")>
Public Class BlankPageJobTests
    ''' <summary>
    ''' Public and non-public instance members together, so C reaches the forms' controls whatever
    ''' their access.
    ''' </summary>
    Private Shared ReadOnly nf As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' Looks up the property named n on f's runtime type and casts it to T. A wrong name leaves
    ''' GetProperty with Nothing, so the call throws.
    ''' </summary>
    Private Shared Function C(Of T)(ByVal f As Object, ByVal n As String) As T
        Return CType(f.GetType().GetProperty(n, nf).GetValue(f), T)
    End Function

    ' Add job, the Doc. Separator page's blank page ticked, saved; the window scans three sheets (text, blank, text)
    ' with it (first by name): two documents.
    <Fact>
    Public Sub AJobSavedWithBlankPageSeparationSplitsTheScanAtTheBlankPage()
        ' A GUID in "N" form makes the folder's name unique to this run.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "sylalin-blank-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        For i As Integer = 1 To 3
            ' Sheets 1.png to 3.png, 200 by 260 pixels, all cleared to white first.
            Using bmp As New Drawing.Bitmap(200, 260), g = Drawing.Graphics.FromImage(bmp)
                g.Clear(Drawing.Color.White)
                ' Only sheet 2 is left without text, so it is the one blank page.
                If i <> 2 Then g.DrawString("PAGE " & i, New Drawing.Font("DejaVu Sans", 28), Drawing.Brushes.Black, 10, 40)
                bmp.Save(Path.Combine(dir, i & ".png"), Drawing.Imaging.ImageFormat.Png)
            End Using
        Next
        ' Read for the scan below and cleared in Finally.
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", dir)
        Dim saved As String = Nothing, pages As String = Nothing
        Try
            Using b As New Boxes
                b.On(Of frmdialogscan)(Sub(d) C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnScanMore").PerformClick())
                b.On(Of frmNewScanSettings)(Sub(d)
                                                C(Of Control)(d, "txtnName").Text = "A4 blank split"
                                                C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnOk").PerformClick()
                                            End Sub)
                b.On(Of frmScanJobs)(Sub(d)
                                         C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnaddjob").PerformClick()
                                         ' OnClick is protected on Control, so it is called
                                         ' through reflection, as a click on the link text would
                                         ' raise it.
                                         GetType(Control).GetMethod("OnClick", nf).Invoke(C(Of Control)(d, "hypSelscanner"), {EventArgs.Empty})
                                         C(Of DevExpress.XtraEditors.ComboBoxEdit)(d, "cmbfileformat").SelectedIndex = 1
                                         C(Of DevExpress.XtraEditors.RadioGroup)(d, "rdgFeeder").SelectedIndex = 0
                                         C(Of DevExpress.XtraEditors.CheckEdit)(d, "chkfilesep").Checked = True
                                         ' Index 0 of the separation options, the blank page;
                                         ' FILE_SEPTR is expected to be 0.
                                         C(Of DevExpress.XtraEditors.RadioGroup)(d, "rdgFlSep").SelectedIndex = 0
                                         C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnSave").PerformClick()
                                         ' The saved row is read before the dialog is closed.
                                         saved = CStr(SqlServerFixture.Scalar("SELECT CAST(FILE_SEPTR AS VARCHAR(5)) + '|' + [OPTION] FROM SCAN_SETTING WHERE SCANSETTINGNAME='A4 blank split'"))
                                         d.Close()
                                     End Sub)
                b.On(Of frmgdpict_scanner)(Sub(f)
                                               C(Of DevExpress.XtraBars.BarButtonItem)(f, "tbtnScanSettings").PerformClick()
                                               C(Of DevExpress.XtraEditors.LookUpEdit)(C(Of ProfileProperty.ProfileProperty)(f, "PropProfSim"), "lkpProfile").EditValue = "PF0001"
                                               C(Of DevExpress.XtraEditors.SimpleButton)(f, "btnScan").PerformClick()
                                               ' About five seconds, 50 passes of 100 ms each, with
                                               ' Application.DoEvents keeping the window handling
                                               ' messages while the scan goes on. This is a fixed
                                               ' wait, not a check that scanning has ended.
                                               For i As Integer = 1 To 50
                                                   Application.DoEvents()
                                                   Threading.Thread.Sleep(100)
                                               Next
                                               Dim ds = C(Of DataSet)(f, "dsscan")
                                               ' Gives one count per MASTER row of the CHILD rows
                                               ' with its DOCID: here "1,1" means two documents of
                                               ' one page each, so the blank sheet is in neither
                                               ' document.
                                               pages = String.Join(",", ds.Tables("MASTER").Rows.Cast(Of DataRow).Select(Function(r) ds.Tables("CHILD").Select("DOCID=" & CStr(r("DOCID"))).Length))
                                               f.Close()
                                           End Sub)
                ' The actions above run within this call; the asserts come after it.
                MainModule.Main()
            End Using
        Finally
            ' Cleanup runs even when Main or an action throws.
            Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", Nothing)
            Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
                cn.Open()
                SqlServerFixture.Exec(cn, "DELETE FROM SCAN_SETTING WHERE SCANSETTINGNAME LIKE 'A4 %'")
            End Using
        End Try
        ' FILE_SEPTR and OPTION joined by a bar.
        Assert.Equal("0|99", saved)
        Assert.Equal("1,1", pages)
    End Sub

    ' A job separating by blank page that skips blank pages; a scan of text, blank, blank, text, text: two documents,
    ' the two blank sheets in a row making one separator.
    <Fact>
    Public Sub TwoBlankPagesInARowMakeOneSeparator()
        ' Same folder scheme as the first test, with five sheets this time.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "sylalin-blank-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        For i As Integer = 1 To 5
            Using bmp As New Drawing.Bitmap(200, 260), g = Drawing.Graphics.FromImage(bmp)
                g.Clear(Drawing.Color.White)
                ' Sheets 2 and 3 are blank, so the scan is text, blank, blank, text, text.
                If i <> 2 AndAlso i <> 3 Then g.DrawString("PAGE " & i, New Drawing.Font("DejaVu Sans", 28), Drawing.Brushes.Black, 10, 40)
                bmp.Save(Path.Combine(dir, i & ".png"), Drawing.Imaging.ImageFormat.Png)
            End Using
        Next
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", dir)
        Dim pages As String = Nothing
        Try
            Using b As New Boxes
                b.On(Of frmdialogscan)(Sub(d) C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnScanMore").PerformClick())
                b.On(Of frmNewScanSettings)(Sub(d)
                                                C(Of Control)(d, "txtnName").Text = "A4 blank skip"
                                                C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnOk").PerformClick()
                                            End Sub)
                b.On(Of frmScanJobs)(Sub(d)
                                         C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnaddjob").PerformClick()
                                         GetType(Control).GetMethod("OnClick", nf).Invoke(C(Of Control)(d, "hypSelscanner"), {EventArgs.Empty})
                                         C(Of DevExpress.XtraEditors.ComboBoxEdit)(d, "cmbfileformat").SelectedIndex = 1
                                         C(Of DevExpress.XtraEditors.RadioGroup)(d, "rdgFeeder").SelectedIndex = 0
                                         ' The only job setting that differs from the first test:
                                         ' blank pages are skipped.
                                         C(Of DevExpress.XtraEditors.CheckEdit)(d, "chkSkipBlnkPg").Checked = True
                                         C(Of DevExpress.XtraEditors.CheckEdit)(d, "chkfilesep").Checked = True
                                         C(Of DevExpress.XtraEditors.RadioGroup)(d, "rdgFlSep").SelectedIndex = 0
                                         C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnSave").PerformClick()
                                         d.Close()
                                     End Sub)
                b.On(Of frmgdpict_scanner)(Sub(f)
                                               C(Of DevExpress.XtraBars.BarButtonItem)(f, "tbtnScanSettings").PerformClick()
                                               C(Of DevExpress.XtraEditors.LookUpEdit)(C(Of ProfileProperty.ProfileProperty)(f, "PropProfSim"), "lkpProfile").EditValue = "PF0001"
                                               C(Of DevExpress.XtraEditors.SimpleButton)(f, "btnScan").PerformClick()
                                               ' The same fixed five-second wait as in the first
                                               ' test.
                                               For i As Integer = 1 To 50
                                                   Application.DoEvents()
                                                   Threading.Thread.Sleep(100)
                                               Next
                                               Dim ds = C(Of DataSet)(f, "dsscan")
                                               ' "1,2" means a first document of sheet 1 and a
                                               ' second of sheets 4 and 5. Both blank sheets are
                                               ' left out, and only one split occurs between them.
                                               pages = String.Join(",", ds.Tables("MASTER").Rows.Cast(Of DataRow).Select(Function(r) ds.Tables("CHILD").Select("DOCID=" & CStr(r("DOCID"))).Length))
                                               f.Close()
                                           End Sub)
                MainModule.Main()
            End Using
        Finally
            Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", Nothing)
            Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
                cn.Open()
                SqlServerFixture.Exec(cn, "DELETE FROM SCAN_SETTING WHERE SCANSETTINGNAME LIKE 'A4 %'")
            End Using
        End Try
        ' Two documents rather than three, so two blanks in a row make one separator.
        Assert.Equal("1,2", pages)
    End Sub
End Class
