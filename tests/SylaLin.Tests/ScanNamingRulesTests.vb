Imports SylaLin

''' <summary>
''' The scanning station's naming of a scanned document, its scan-job dialog's ADR templates and barcode value rules,
''' and the filing view at start, each from the station's start.
''' </summary>
<Collection("db")>
Public Class ScanNamingRulesTests
    Private Shared ReadOnly nf As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance

    Private Shared Function C(Of T)(ByVal f As Object, ByVal n As String) As T
        Return CType(f.GetType().GetProperty(n, nf).GetValue(f), T)
    End Function

    Private Shared Function Fld(Of T)(ByVal f As Object, ByVal n As String) As T
        Return CType(f.GetType().GetField(n, nf).GetValue(f), T)
    End Function

    ' A folder of pages: a Code 39 barcode of each value given (a page of text where the value is empty).
    Private Shared Function Folder(ParamArray values As String()) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "sylalin-rules-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        For i As Integer = 0 To values.Length - 1
            Using bmp As New Drawing.Bitmap(425, 550), g = Drawing.Graphics.FromImage(bmp)
                g.Clear(Drawing.Color.White)
                If values(i) <> "" Then
                    Dim w As New ZXing.BarcodeWriter With {.Format = ZXing.BarcodeFormat.CODE_39, .Options = New ZXing.Common.EncodingOptions With {.Width = 360, .Height = 80}}
                    g.DrawImage(w.Write(values(i)), 30, 30)
                End If
                g.DrawString("Page " & i, New Drawing.Font("DejaVu Sans", 14), Drawing.Brushes.Black, 30, 200)
                bmp.Save(Path.Combine(dir, i & ".png"), Drawing.Imaging.ImageFormat.Png)
            End Using
        Next
        Return dir
    End Function

    ' The scanner window started (the scanner the folder given, PF0001 with a base location mapping); with job given,
    ' its scan-job command opens the dialog, handed to job (more adds the handlers of the dialogs it opens); then the
    ' profile PF0001 chosen and Scan pressed (unless scan is False), and the window handed to scanned. The jobs and
    ' templates made go afterwards.
    Private Shared Function Run(ByVal dir As String, ByVal job As Action(Of frmScanJobs), ByVal scanned As Action(Of frmgdpict_scanner), Optional ByVal more As Action(Of Boxes) = Nothing, Optional ByVal scan As Boolean = True) As List(Of String)
        Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", dir)
        Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
            cn.Open()
            SqlServerFixture.Exec(cn, "INSERT INTO PROFILEPROPMAPPING (MAPID,PROFILEID,MAPPEDTO) VALUES (94,'PF0001','BASLOC')")
        End Using
        Try
            Using b As New Boxes
                b.On(Of frmdialogscan)(Sub(d) C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnScanMore").PerformClick())
                b.On(Of frmNewScanSettings)(Sub(d)
                                                C(Of Control)(d, "txtnName").Text = "A4 rules"
                                                C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnOk").PerformClick()
                                            End Sub)
                If more IsNot Nothing Then more(b)
                b.On(Of frmScanJobs)(Sub(d)
                                         job(d)
                                         d.Close()
                                     End Sub)
                b.On(Of frmgdpict_scanner)(Sub(f)
                                               If job IsNot Nothing Then C(Of DevExpress.XtraBars.BarButtonItem)(f, "tbtnScanSettings").PerformClick()
                                               If scanned IsNot Nothing AndAlso scan Then
                                                   C(Of DevExpress.XtraEditors.LookUpEdit)(C(Of ProfileProperty.ProfileProperty)(f, "PropProfSim"), "lkpProfile").EditValue = "PF0001"
                                                   C(Of DevExpress.XtraEditors.SimpleButton)(f, "btnScan").PerformClick()
                                                   For i As Integer = 1 To 60
                                                       Application.DoEvents()
                                                       Threading.Thread.Sleep(100)
                                                   Next
                                               End If
                                               scanned?.Invoke(f)
                                               f.Close()
                                           End Sub)
                MainModule.Main()
                Return b.Texts
            End Using
        Finally
            Environment.SetEnvironmentVariable("DVSB_SCANNER_DIR", Nothing)
            Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
                cn.Open()
                For Each sql As String In {"DELETE FROM SCAN_BARCODE WHERE SCAN_SETTING_ID IN (SELECT SCAN_SETTING_ID FROM SCAN_SETTING WHERE SCANSETTINGNAME LIKE 'A4 %')",
                                           "DELETE FROM SCAN_BARCODEMAP WHERE SCANSETTINGID IN (SELECT SCAN_SETTING_ID FROM SCAN_SETTING WHERE SCANSETTINGNAME LIKE 'A4 %')",
                                           "DELETE FROM SCAN_SETTING WHERE SCANSETTINGNAME LIKE 'A4 %'", "DELETE FROM ADR WHERE ADRNAME LIKE 'A4 %'",
                                           "DELETE FROM PROFILEPROPMAPPING WHERE MAPID=94"}
                    SqlServerFixture.Exec(cn, sql)
                Next
            End Using
        End Try
    End Function

    ' Add job: the folder scanner, feeder, TIFF; filed by the profile PF0001.
    Private Shared Sub Setup(ByVal d As frmScanJobs)
        C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnaddjob").PerformClick()
        GetType(Control).GetMethod("OnClick", nf).Invoke(C(Of Control)(d, "hypSelscanner"), {EventArgs.Empty})
        C(Of DevExpress.XtraEditors.ComboBoxEdit)(d, "cmbfileformat").SelectedIndex = 1
        C(Of DevExpress.XtraEditors.RadioGroup)(d, "rdgFeeder").SelectedIndex = 0
        C(Of DevExpress.XtraEditors.RadioGroup)(d, "rdgFilling").SelectedIndex = 1
        C(Of DevExpress.XtraEditors.LookUpEdit)(d, "lkpProfile").EditValue = "PF0001"
    End Sub

    ' Code 39 barcodes read, each one starting a document, the first one's value (or the part given) into Customer.
    Private Shared Sub Barcodes(ByVal d As frmScanJobs, ByVal value As String, Optional ByVal rules As Boolean = False)
        C(Of DevExpress.XtraEditors.CheckEdit)(d, "chkAdvBarcd").Checked = True
        C(Of DevExpress.XtraEditors.CheckedComboBoxEdit)(d, "chkcmbBarcodes").SetEditValue("0")
        C(Of DevExpress.XtraEditors.LookUpEdit)(d, "lkpbarcodeSep").EditValue = "0"
        C(Of DevExpress.XtraEditors.CheckEdit)(d, "chkSepBarcd").Checked = True
        C(Of DevExpress.XtraEditors.LookUpEdit)(d, "lkpProfileBarcode").EditValue = "PF0001"
        If rules Then C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnSetupValBrkr").PerformClick()
        C(Of DevExpress.XtraGrid.Views.Grid.GridView)(d, "gvbarcodemapping").SetRowCellValue(0, "BARVAL", value)
    End Sub

    ' Two documents read INV-1001 and INV-2002 into Customer; the index panel shows the last one's. The first one
    ' named: it keeps its own value.
    <Fact>
    Public Sub NamingADocumentKeepsItsBarcodeValue()
        Dim values As String = Nothing
        Run(Folder("INV-1001", "", "INV-2002", ""),
            Sub(d)
                Setup(d)
                Barcodes(d, "Barcode1")
                C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnSave").PerformClick()
            End Sub,
            Sub(f)
                Dim prof = C(Of ProfileProperty.ProfileProperty)(f, "PropProfSim"), master = C(Of DataSet)(f, "dsscan").Tables("MASTER")
                C(Of DVImageViewer.DVViewer)(f, "sylaLin").SetDocumentFocus(CInt(master.Rows(0)("DOCID")))
                C(Of Control)(f, "mrusim_filename").Text = "NAMED-1"
                values = String.Join(",", master.Rows.Cast(Of DataRow).Select(Function(m) m("DOCNAME") & "=" & prof.dsFl_Prof.Tables("PROPERTIES").Select("DOCID='" & CStr(m("DOCID")) & "' AND PROPERTYID='PR0001'")(0)("PROPERTYVALUE")))
            End Sub)
        Assert.Equal("NAMED-1=INV-1001,Document 1=INV-2002", values)
    End Sub

    ' A template made with "Add a template" and ticked, then a second one made: the first stays ticked, and the job is
    ' saved with it.
    <Fact>
    Public Sub AddingAnADRTemplateKeepsTheTickedOnes()
        Dim page As String = Path.Combine(Folder("ADR"), "0.png"), made As Integer = 0, saved As String = Nothing, first As String = Nothing
        Run(Folder(""),
            Sub(d)
                Setup(d)
                C(Of DevExpress.XtraEditors.CheckEdit)(d, "chkfilesep").Checked = True
                C(Of DevExpress.XtraEditors.RadioGroup)(d, "rdgFlSep").SelectedIndex = 3
                Dim link = C(Of Control)(d, "HlinkAdd").Controls(0)
                GetType(Control).GetMethod("OnClick", nf).Invoke(link, {EventArgs.Empty})
                Fld(Of DataTable)(d, "dtADR").Select("ADRNAME='A4 First'")(0)("ADRBLN") = True
                GetType(Control).GetMethod("OnClick", nf).Invoke(link, {EventArgs.Empty})
                Dim pop = C(Of DevExpress.XtraEditors.PopupContainerEdit)(d, "popADR")
                pop.ShowPopup()
                pop.ClosePopup()
                C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnSave").PerformClick()
                saved = CStr(SqlServerFixture.Scalar("SELECT [OPTION] FROM SCAN_SETTING WHERE SCANSETTINGNAME='A4 rules'"))
                first = CStr(SqlServerFixture.Scalar("SELECT ADRID FROM ADR WHERE ADRNAME='A4 First'"))
            End Sub, Nothing,
            Sub(b) b.On(Of frmNewADR)(Sub(a)
                                          made += 1
                                          GetType(frmNewADR).GetMethod("SetPage", nf).Invoke(a, {page})
                                          C(Of Control)(a, "txtName").Text = If(made = 1, "A4 First", "A4 Second")
                                          C(Of DevExpress.XtraEditors.SimpleButton)(a, "btnOk").PerformClick()
                                      End Sub))
        Assert.Equal(2, made)
        Assert.Equal(first & "<80", saved)
    End Sub

    ' Set up rules: the barcode read is split at a space into three parts; the barcode value list then offers them,
    ' the second one goes into Customer, and a scanned "AB 12 CD" fills Customer with 12.
    <Fact>
    Public Sub ABarcodeValueRuleFillsTheIndexWithItsPart()
        Dim offered As String = Nothing, stored As String = Nothing, value As String = Nothing
        Run(Folder("AB 12 CD"),
            Sub(d)
                Setup(d)
                Barcodes(d, "Barcode1_2", True)
                offered = String.Join(",", Fld(Of DataTable)(d, "dtScanBarcode_repository").Rows.Cast(Of DataRow).Select(Function(r) r("BARCODE_VALUES")))
                C(Of DevExpress.XtraEditors.SimpleButton)(d, "btnSave").PerformClick()
                stored = CStr(SqlServerFixture.Scalar("SELECT B.BARCODENAME + '|' + B.[RULE] FROM SCAN_BARCODE B INNER JOIN SCAN_SETTING S ON S.SCAN_SETTING_ID = B.SCAN_SETTING_ID WHERE S.SCANSETTINGNAME='A4 rules'"))
            End Sub,
            Sub(f) value = CStr(C(Of ProfileProperty.ProfileProperty)(f, "PropProfSim").dsFl_Prof.Tables("PROPERTIES").Select("PROPERTYID='PR0001'")(0)("PROPERTYVALUE")),
            Sub(b) b.On(Of DevExpress.XtraEditors.XtraForm)(Sub(r)
                                                               Dim grid = CType(r.Controls.OfType(Of DevExpress.XtraGrid.GridControl)().First().MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                                                               grid.SetRowCellValue(0, "Separator", Boxes.Res("SpaceSprtr"))
                                                               grid.SetRowCellValue(0, "Parts", 3)
                                                               r.Controls.OfType(Of DevExpress.XtraEditors.SimpleButton)().First().PerformClick()
                                                           End Sub))
        Assert.Equal("Barcode1,Barcode1_1,Barcode1_2,Barcode1_3", offered)
        Assert.Equal("Code 39|3" & GalbeRio.ModMain.strEmailRule_Sep & "Space", stored)
        Assert.Equal("12", value)
    End Sub

    ' The user's job (the first by name) files by profile: the window starts in its filing view, without the tree.
    <Fact>
    Public Sub AProfileJobStartsWithoutTheFolderTree()
        Dim tree As Boolean = True
        Using cn As New Data.SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
            cn.Open()
            SqlServerFixture.Exec(cn, "INSERT INTO SCAN_SETTING (SCAN_SETTING_ID,SCANSETTINGNAME,OWNER,SCANFROM,SCANNER,SCANMODE,QUALITY,PAPERSIZE,FILEFORMAT,FEEDER,FILE_SEPTR,[OPTION],FILLING_MANUAL,FILLING_PROFILE,DEF_FILE_NAME,SKIPBLANKPAGETHRESH) " &
                                      "VALUES ('SC000094','A4 profile start','UR0001','SCANNER','Folder scanner','Black and white','Fast (100 dpi)','A4','TIFF- LZW (*.tif)',1,-1,'','0','PF0001','-1',-1)")
        End Using
        Run(Folder(""), Nothing, Sub(f) tree = C(Of Control)(f, "pnltree").Visible, scan:=False)
        Assert.False(tree)
    End Sub
End Class
