' Checks that an Import that fails part-way leaves the scanning station ready to try again. The
' test draws one PNG page in a fresh temp folder, points DVSB_SCANNER_DIR at it, and starts the
' program with Boxes built with DialogResult.Yes. The scan-dialog handler clicks Done. The
' main-window handler then picks a folder and profile PF0001, scans, names the file and closes the
' database connection before Import. It reads the page count and both import buttons' Enabled
' states, then reopens the connection and closes the window. The readings are asserted only after
' the Finally has cleared the variable and deleted the container rows.
Imports SylaLin

' An Import in the scanning station that fails part-way.
<Collection("db")>
Public Class ImportFailureRetryTests
    ''' <summary>
    ''' Public is included with NonPublic so the same flags find a control whether it is declared
    ''' private or public, on both frmgdpict_scanner and ProfileProperty.
    ''' </summary>
    Private Shared ReadOnly nf As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance

    ' One page scanned for Invoices; the database connection lost before Import, so the station offers to copy the
    ' scanned file to the desktop; Yes, but the desktop folder is missing and the copy fails: the window stays with
    ' its page and both import buttons enabled, so the import can be tried again.
    <Fact>
    Public Sub AFailedImportLeavesBothImportButtonsEnabled()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "sylalin-retry-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Using bmp As New Drawing.Bitmap(200, 260), g = Drawing.Graphics.FromImage(bmp)
            g.Clear(Drawing.Color.White)
            g.DrawString("Page 9464001", New Drawing.Font("DejaVu Sans", 14), Drawing.Brushes.Black, 10, 40)
            bmp.Save(Path.Combine(dir, "1.png"), Drawing.Imaging.ImageFormat.Png)
        End Using
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", dir)
        Dim desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        If desktop <> "" AndAlso Directory.Exists(desktop) Then desktop = Nothing
        ' pages starts at -1 and both flags at False, so if the handler never runs, all three
        ' assertions fail instead of passing.
        Dim pages As Integer = -1, simple As Boolean, selected As Boolean
        Try
            Using b As New Boxes(DialogResult.Yes)
                b.On(Of frmdialogscan)(Sub(d) CType(GetType(frmdialogscan).GetProperty("btnDoneScan", nf).GetValue(d), DevExpress.XtraEditors.SimpleButton).PerformClick())
                b.On(Of frmgdpict_scanner)(Sub(f)
                                               Dim c = Function(n As String) GetType(frmgdpict_scanner).GetProperty(n, nf).GetValue(f)
                                               Dim tree = CType(c("trvLocation"), DevExpress.XtraTreeList.TreeList)
                                               tree.FocusedNode = tree.Nodes(0).Nodes(0)
                                               tree.Nodes(0).Nodes(0).Expanded = True
                                               tree.FocusedNode = tree.Nodes(0).Nodes(0).Nodes(0)
                                               Dim prof = CType(c("PropProfSim"), ProfileProperty.ProfileProperty)
                                               CType(GetType(ProfileProperty.ProfileProperty).GetProperty("lkpProfile", nf).GetValue(prof), DevExpress.XtraEditors.LookUpEdit).EditValue = "PF0001"
                                               CType(c("btnScan"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                               ProfileFilingTests.Wait(30)
                                               CType(c("mrusim_filename"), Control).Text = "Retry9464001"
                                               ' Closed after the scan has filled dsscan but before
                                               ' Import, so the import cannot reach the database.
                                               MainModule.objdb.closeConnection()
                                               CType(c("btnSimImport"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                               ProfileFilingTests.Wait(20)
                                               ' Counts the rows of the CHILD table; one PNG in the
                                               ' folder should give exactly 1.
                                               pages = CType(c("dsscan"), DataSet).Tables("CHILD").Rows.Count
                                               simple = CType(c("btnSimImport"), Control).Enabled
                                               selected = CType(c("btnImportSel"), Control).Enabled
                                               ' Reopened only after the readings, so the states
                                               ' recorded are those left by the failed import.
                                               MainModule.objdb.OpenConnection()
                                               f.Close()
                                           End Sub)
                MainModule.Main()
            End Using
        Finally
            Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", Nothing)
            ' The LIKE prefix removes any container row filed under the name typed earlier,
            ' whatever follows it.
            SqlServerFixture.Scalar("DELETE FROM CONTAINER WHERE FILENAME LIKE 'Retry9464001%'")
        End Try
        ' These assertions sit outside the Try, so they run only after the cleanup in the Finally
        ' has finished.
        Assert.Equal(1, pages)
        Assert.True(simple)
        Assert.True(selected)
    End Sub
End Class
