' Drives the scan-job dialog through the station's real start. Run registers a handler on a Boxes
' instance for each form the station opens, then calls MainModule.Main, which returns once the
' scanner window handler closes the window. That handler presses the scan-job command, so the
' frmScanJobs handler runs the test's steps inside the dialog and closes it; then the window goes
' to the optional follow-up. New-job dialogs take their names in order from the array passed to
' Run. The Finally block deletes every SCAN_SETTING row named "A4 …", so every job a test makes
' must carry that prefix.
Imports SylaLin

''' <summary>The scan-job dialog (frmScanJobs), opened by the scanner window's scan-job command, through its own controls.</summary>
<Collection("db")>
Public Class ScanJobDialogTests
    Private Shared ReadOnly nf As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' xUnit builds a new instance for each test, so both modules' database access is pointed at
    ''' the fixture's database before every test.
    ''' </summary>
    Public Sub New()
        DVImport.MainModule.objDB = New DBOperation.clsSQLDBOperation(SqlServerFixture.ConnectionString)
        JalraVex.mainmodule.ConnectionString = SqlServerFixture.ConnectionString
    End Sub

    ''' <summary>
    ''' Reads a property by name, non-public included; if no property has that name, GetProperty
    ''' returns Nothing and the call throws NullReferenceException.
    ''' </summary>
    Private Shared Function C(Of T)(ByVal f As Object, ByVal n As String) As T
        Return CType(f.GetType().GetProperty(n, nf).GetValue(f), T)
    End Function

    ' A click on a link label, as the mouse gives it.
    Private Shared Sub Click(ByVal ctl As Control)
        ' OnClick is protected, so it is reached by reflection; it raises the control's Click
        ' event as a mouse click would.
        GetType(Control).GetMethod("OnClick", nf).Invoke(ctl, {EventArgs.Empty})
    End Sub

    ' The scanner window started, its scan-job command pressed once; the dialog and the new-job dialog are handed to
    ' the handlers; the window is then handed to afterwards. The jobs made are removed at the end.
    Private Shared Function Run(ByVal jobs As Action(Of frmScanJobs), ByVal newJobs As String(), Optional ByVal afterwards As Action(Of frmgdpict_scanner) = Nothing) As List(Of String)
        ' Counts the new-job dialogs answered: the first takes newJobs(0), the second newJobs(1);
        ' a third with a two-name array would throw IndexOutOfRangeException.
        Dim made As Integer = 0
        Try
            Using b As New Boxes
                ' after each sheet the station asks what next: scan more, until the folder is used up
                b.On(Of frmdialogscan)(Sub(d) C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnScanMore").PerformClick())
                ' Names the job and confirms it, which hands control back to the job dialog's
                ' save.
                b.On(Of frmNewScanSettings)(Sub(d)
                                                C(Of Control)(d, "txtnName").Text = newJobs(made)
                                                made += 1
                                                C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnOk").PerformClick()
                                            End Sub)
                b.On(Of frmScanJobs)(Sub(d)
                                         jobs(d)
                                         d.Close()
                                     End Sub)
                ' The command opens frmScanJobs, whose handler runs before PerformClick returns
                ' here; the follow-up then sees the jobs as saved.
                b.On(Of frmgdpict_scanner)(Sub(f)
                                               C(Of DevExpress.XtraBars.BarButtonItem)(f, "tbtnScanSettings").PerformClick()
                                               If afterwards IsNot Nothing Then afterwards(f)
                                               f.Close()
                                           End Sub)
                MainModule.Main()
                ' The value is taken before Boxes is disposed; the Finally cleanup still runs
                ' after the return.
                Return b.Texts
            End Using
        Finally
            Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
                cn.Open()
                ' Runs even when an assertion or handler throws, so no job is left behind for the
                ' next test.
                SqlServerFixture.Exec(cn, "DELETE FROM SCAN_SETTING WHERE SCANSETTINGNAME LIKE 'A4 %'")
            End Using
        End Try
    End Function

    ' Add job: the scanner picked through its link, TIFF, page-count separation (2 pages), automatic names; saved,
    ' the job is the one the window scans with next (first by name): four sheets give two documents of two pages.
    <Fact>
    Public Sub AJobMadeInTheDialogIsSavedAndTheScanSplitsByItsPageCount()
        ' Four sheets, saved as 1.png to 4.png in a new folder that DVSB_SCANNER_DIR then names.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "sylalin-jobs-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        For i As Integer = 1 To 4
            Using bmp As New Drawing.Bitmap(200, 260), g = Drawing.Graphics.FromImage(bmp)
                g.Clear(Drawing.Color.White)
                g.DrawString("Sheet " & i, New Drawing.Font("DejaVu Sans", 14), Drawing.Brushes.Black, 10, 40)
                bmp.Save(Path.Combine(dir, i & ".png"), Drawing.Imaging.ImageFormat.Png)
            End Using
        Next
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", dir)
        Dim saved As String = Nothing, pages As String = Nothing
        Dim texts = Run(Sub(d)
                            C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnaddjob").PerformClick()
                            Click(C(Of Control)(d, "hypSelscanner"))
                            C(Of DevExpress.XtraEditors.ComboBoxEdit)(d, "cmbfileformat").SelectedIndex = 1
                            C(Of DevExpress.XtraEditors.RadioGroup)(d, "rdgFeeder").SelectedIndex = 0
                            C(Of DevExpress.XtraEditors.CheckEdit)(d, "chkfilesep").Checked = True
                            ' With page-count separation at 2 pages, four sheets split after the
                            ' second and the fourth.
                            C(Of DevExpress.XtraEditors.RadioGroup)(d, "rdgFlSep").SelectedIndex = 1
                            C(Of DevExpress.XtraEditors.SpinEdit)(d, "spnPgs").EditValue = 2
                            C(Of DevExpress.XtraEditors.CheckEdit)(d, "chkSkipBlnkPg").Checked = False
                            C(Of DevExpress.XtraEditors.CheckEdit)(d, "ChkAutoFile").Checked = True
                            C(Of DevExpress.XtraEditors.ComboBoxEdit)(d, "cmbPrefix").SelectedIndex = 1
                            C(Of Control)(d, "txtFlNmText").Text = "Invoice"
                            C(Of DevExpress.XtraEditors.ComboBoxEdit)(d, "cmbSuffix").SelectedIndex = 1
                            C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnSave").PerformClick()
                            ' Joins six columns with '|'; the expected value maps to SCANNER
                            ' "Folder scanner", FILEFORMAT "TIFF- LZW (*.tif)", FILE_SEPTR 1,
                            ' OPTION "2", FILLING_MANUAL "1" and DEF_FILE_NAME "1<Invoice<1<0".
                            saved = CStr(SqlServerFixture.Scalar("SELECT SCANNER + '|' + FILEFORMAT + '|' + CAST(FILE_SEPTR AS VARCHAR(5)) + '|' + [OPTION] + '|' + FILLING_MANUAL + '|' + DEF_FILE_NAME FROM SCAN_SETTING WHERE SCANSETTINGNAME='A4 pairs'"))
                        End Sub, {"A4 pairs"},
                        Sub(f)
                            Dim prof = C(Of ProfileProperty.ProfileProperty)(f, "PropProfSim")
                            C(Of DevExpress.XtraEditors.LookUpEdit)(prof, "lkpProfile").EditValue = "PF0001"
                            C(Of DevExpress.XtraEditors.SimpleButton)(f, "btnScan").PerformClick()
                            ' 50 ticks of 100 ms, about five seconds of pumped messages for the
                            ' four sheets to arrive.
                            For i As Integer = 1 To 50
                                Application.DoEvents()
                                Threading.Thread.Sleep(100)
                            Next
                            Dim ds = C(Of DataSet)(f, "dsscan")
                            ' For each MASTER row, counts the CHILD rows with its DOCID; two
                            ' documents of two pages each give "2,2".
                            pages = String.Join(",", ds.Tables("MASTER").Rows.Cast(Of DataRow).Select(Function(r) ds.Tables("CHILD").Select("DOCID=" & CStr(r("DOCID"))).Length))
                        End Sub)
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", Nothing)
        Assert.Equal("Folder scanner|TIFF- LZW (*.tif)|1|2|1|1<Invoice<1<0", saved)
        Assert.Equal("2,2", pages)
    End Sub

    ' A job filed by a profile (with a base location mapping) is saved; a second job, saved as made, files manually;
    ' it is edited (renamed) and saved again, then deleted. No box refuses a save.
    <Fact>
    Public Sub ASecondJobIsSavedRenamedAndDeletedThroughTheDialog()
        Dim steps As New List(Of String)
        Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
            cn.Open()
            ' Gives PF0001 a base location mapping, which the profile-filed job is made with; it
            ' is deleted again after Run returns.
            SqlServerFixture.Exec(cn, "INSERT INTO PROFILEPROPMAPPING (MAPID,PROFILEID,MAPPEDTO) VALUES (91,'PF0001','BASLOC')")
        End Using
        ' Returns the count of "A4 …" jobs and the greatest name|manual|profile string among them
        ' other than "A4 filed". The & "" turns a NULL MAX into "", so with only "A4 filed" left
        ' the result is "1, ".
        Dim jobs = Function() String.Join(", ", SqlServerFixture.Scalar("SELECT COUNT(*) FROM SCAN_SETTING WHERE SCANSETTINGNAME LIKE 'A4 %'") & "",
                                          SqlServerFixture.Scalar("SELECT MAX(SCANSETTINGNAME + '|' + FILLING_MANUAL + '|' + ISNULL(FILLING_PROFILE, '')) FROM SCAN_SETTING WHERE SCANSETTINGNAME LIKE 'A4 %' AND SCANSETTINGNAME <> 'A4 filed'") & "")
        Dim texts = Run(Sub(d)
                            Dim btn = Function(n As String) C(Of DevExpress.XtraEditors.SimpleButton)(d, n)
                            btn("btnaddjob").PerformClick()
                            ' Filing by profile is expected to save FILLING_MANUAL as "0" with
                            ' FILLING_PROFILE "PF0001".
                            C(Of DevExpress.XtraEditors.RadioGroup)(d, "rdgFilling").SelectedIndex = 1
                            C(Of DevExpress.XtraEditors.LookUpEdit)(d, "lkpProfile").EditValue = "PF0001"
                            btn("btnSave").PerformClick()
                            steps.Add(CStr(SqlServerFixture.Scalar("SELECT FILLING_MANUAL + '|' + FILLING_PROFILE FROM SCAN_SETTING WHERE SCANSETTINGNAME='A4 filed'")))
                            ' Saved without changes, the second job is expected to file manually
                            ' with a NULL profile, read through ISNULL as "".
                            btn("btnaddjob").PerformClick()
                            btn("btnSave").PerformClick()
                            steps.Add(jobs())
                            ' The rename is expected to replace "A4 letters" in place: the count
                            ' stays 2.
                            btn("btneditjob").PerformClick()
                            C(Of Control)(d, "txtscanjobs").Text = "A4 notes"
                            btn("btnSave").PerformClick()
                            steps.Add(jobs())
                            ' After the delete only "A4 filed" is left, so the count drops to 1.
                            btn("btndeljob").PerformClick()
                            steps.Add(jobs())
                        End Sub, {"A4 filed", "A4 letters"})
        Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
            cn.Open()
            SqlServerFixture.Exec(cn, "DELETE FROM PROFILEPROPMAPPING WHERE MAPID=91")
        End Using
        Assert.Equal({"0|PF0001", "2, A4 letters|1|", "2, A4 notes|1|", "1, "}, steps.ToArray)
        ' Any text collected by the boxes would mean a save was refused.
        Assert.Empty(texts)
    End Sub
End Class
