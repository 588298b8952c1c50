Imports SylaLin

' Jobs chosen one after another in the scan-job dialog's job list show their own settings.
<Collection("db")>
Public Class ScanJobLookupTests
    Private Shared ReadOnly nf As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance

    Private Shared Function C(Of T)(ByVal f As Object, ByVal n As String) As T
        Return CType(f.GetType().GetProperty(n, nf).GetValue(f), T)
    End Function

    ' The jobs (id, name, from, skip threshold, naming) stored, the scanner window started and its scan-job command
    ' pressed; the dialog is handed to shown. The jobs are removed at the end.
    Private Shared Sub Run(ByVal jobs As String(), ByVal shown As Action(Of frmScanJobs))
        Try
            Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
                cn.Open()
                For Each j As String In jobs
                    Dim p() As String = j.Split("|"c)
                    SqlServerFixture.Exec(cn, "INSERT INTO SCAN_SETTING (SCAN_SETTING_ID,SCANSETTINGNAME,OWNER,SCANFROM,SCANNER,FOLDERPATH,FILETYPE,SCANMODE,QUALITY,PAPERSIZE,FILEFORMAT,FEEDER,FILE_SEPTR,[OPTION],FILLING_MANUAL,DEF_FILE_NAME,FILE_NAME_COUNTER,SKIPBLANKPAGETHRESH) " &
                                              "VALUES ('" & p(0) & "','" & p(1) & "','UR0001','" & p(2) & "','Folder scanner','" & Path.GetTempPath() & "','PDF,','Black and white','Fast (100 dpi)','A4','TIFF- LZW (*.tif)',1,-1,'','True','" & p(4) & "',5," & p(3) & ")")
                Next
            End Using
            Using b As New Boxes
                b.On(Of frmScanJobs)(Sub(d)
                                         shown(d)
                                         d.Close()
                                     End Sub)
                b.On(Of frmgdpict_scanner)(Sub(f)
                                               C(Of DevExpress.XtraBars.BarButtonItem)(f, "tbtnScanSettings").PerformClick()
                                               f.Close()
                                           End Sub)
                MainModule.Main()
            End Using
        Finally
            Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
                cn.Open()
                SqlServerFixture.Exec(cn, "DELETE FROM SCAN_SETTING WHERE SCANSETTINGNAME LIKE 'A4 %'")
            End Using
        End Try
    End Sub

    ' A folder job that skips blank pages, then a folder job that does not: its folder skip box is clear.
    <Fact>
    Public Sub AFolderJobWithoutSkippingShowsItsSkipBoxClear()
        Dim skips As New List(Of Boolean)
        Run({"SC000361|A4 folder skips|FOLDER|90|-1", "SC000362|A4 folder keeps|FOLDER|-1|-1"},
            Sub(d)
                Dim jobs = C(Of DevExpress.XtraEditors.LookUpEdit)(d, "lkpscanjobs")
                For Each id As String In {"SC000361", "SC000362"}
                    jobs.EditValue = id
                    skips.Add(C(Of DevExpress.XtraEditors.CheckEdit)(d, "chkskipbankpage_folder").Checked)
                Next
            End Sub)
        Assert.Equal({True, False}, skips.ToArray)
    End Sub

    ' A job named by the default naming ("0", Document-1, Document-2 ...) with a counter: the list shows it with
    ' automatic naming on and its Document-n preview.
    <Fact>
    Public Sub AJobWithTheDefaultNamingShowsTheDocumentPreview()
        Dim shown As String = Nothing
        Run({"SC000363|A4 default names|SCANNER|-1|0"},
            Sub(d)
                C(Of DevExpress.XtraEditors.LookUpEdit)(d, "lkpscanjobs").EditValue = "SC000363"
                shown = C(Of DevExpress.XtraEditors.CheckEdit)(d, "ChkAutoFile").Checked & "|" & C(Of Control)(d, "lblFlNmPreview").Text
            End Sub)
        Assert.Equal("True|Document-1, Document-2, Document-3 ...", shown)
    End Sub
End Class
