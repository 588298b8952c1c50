' Loads, edits and copies scan job settings on the scan-jobs form. The constructor keeps
' references to the caller's setting, barcode and barcode-map tables. The edit, add (copy) and
' cancel handlers switch the form between browsing and editing through blnedit, the button states
' and a swap between the lookup and the name textbox. setProfileSettings pushes one setting row
' into every control. scanid carries the job being edited and is set to "-1" after a copy. setdate
' turns the chosen date-format index into a time stamp string.
Imports System.IO
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Controls
Imports GdPicture10
Imports DevExpress.XtraEditors.Repository
Imports System.Data.Common
Imports FileFolderLibrary
Imports GalbeRio

Partial Public Class frmScanJobs
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Keeps the passed tables and values in form and module fields and does nothing else with
    ''' them, although some parameters are ByRef. objdb and blnIsAdmin go into module-level fields,
    ''' so they are shared with other code that reads those modules.
    ''' </summary>
    Public Sub New(ByVal scanid1 As String, ByRef dsscansetting As DataSet, ByRef dtadr1 As DataTable,
                    ByVal blnIsAdmin1 As Boolean, ByVal strUserId1 As String, ByRef objdb As DBOperation.clsSQLDBOperation)
        'This call is required by the designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        SylaLin.MainModule.objdb = objdb
        ' Tables are looked up by name, and the indexer returns Nothing for a missing name. These
        ' are references into the caller's DataSet, so rows that CopyFrom adds later are visible
        ' to the caller too.
        dtscanSetting = dsscansetting.Tables("DTSCANSETTING")
        dtscan_barcode = dsscansetting.Tables("DTSCAN_BARCODE")
        dtscan_barcodemap = dsscansetting.Tables("DTSCAN_BARCODEMAP")
        scanid = scanid1
        dtADR = dtadr1
        ' The admin flag set here is read by the edit and delete permission checks in btncan_Click
        ' and setProfileSettings.
        DVImport.MainModule.blnIsAdmin = blnIsAdmin1
        strUserId = strUserId1
    End Sub
#Region "Global Variables"

#End Region
#Region "Barcode Settings"

    Private Sub btneditjob_Click(sender As Object, e As EventArgs) Handles btneditjob.Click
        Try
            ' scanid is taken from the lookup before the UI switches, because the lookup is hidden
            ' a few lines later and the textbox takes its place.
            scanid = lkpscanjobs.EditValue
            btnSave.Enabled = True
            btncan.Enabled = True
            Enable_All()
            blnedit = True
            btneditjob.Enabled = False
            btndeljob.Enabled = False
            btnaddjob.Enabled = False
            btnClose.Enabled = False
            txtscanjobs.Visible = True
            lkpscanjobs.Visible = False
            ' The textbox starts with the job's displayed name so the user can rename it while
            ' editing.
            txtscanjobs.Text = lkpscanjobs.Properties.GetDisplayValueByKeyValue(lkpscanjobs.EditValue).ToString()
        Catch ex As Exception
            ModMain.WriteLogError(ModMain.LogLocation.DBLog, ex)
        End Try
    End Sub

    Private Sub btnaddjob_Click(sender As Object, e As EventArgs) Handles btnaddjob.Click
        ' Adding a job always goes through the copy dialog, and a new job starts from an existing
        ' setting or from defaults.
        CopyFrom()
    End Sub

    ''' <summary>
    ''' Shows frmNewScanSettings and, only on OK, takes the chosen source id and new name, clones
    ''' the source's barcode definitions and puts the form into edit mode with scanid "-1".
    ''' </summary>
    Private Sub CopyFrom()
        Try
            Dim obj As New frmNewScanSettings(MainModule.objdb)
            If obj.ShowDialog() = DialogResult.OK Then
                spnBatBlnkPg.Enabled = False
                spnPgs.Enabled = False
                popBarcode.Enabled = False
                popADR.Enabled = False
                txtscanjobs.Visible = True
                lkpscanjobs.Visible = False
                scanid = obj.lkpscansettings.EditValue
                lkpscanjobs.EditValue = scanid
                txtscanjobs.Text = obj.txtnName.Text
                ' Barcode definitions are cloned only when barcodes are shown and the source
                ' setting row has FILE_SEPTR "4", the same value setProfileSettings treats as
                ' advanced barcode separation. `And` does not short-circuit, so the Select runs
                ' even when blnshowbarcode is False.
                If MainModule.blnshowbarcode = True And dtscanSetting.Select("SCAN_SETTING_ID='" & scanid & "'").Any(Function(r) r.Item("FILE_SEPTR").ToString() = "4") Then
                    Dim ardtbarcodemap() As DataRow = dtscan_barcode.Select("SCAN_SETTING_ID='" & scanid & "'")
                    ' The next id is taken from the largest BARCODEID in the whole table, not just
                    ' this setting's rows. DefaultIfEmpty(0) makes an empty table start at 1. For
                    ' example, existing ids 3 and 7 give the copies ids 8 and 9.
                    Dim maxbarcodeid As Integer = dtscan_barcode.AsEnumerable().Select(Function(n) CInt(n("BARCODEID"))).DefaultIfEmpty(0).Max()
                    For Each drw As DataRow In ardtbarcodemap
                        Dim drneww As DataRow = dtscan_barcode.NewRow
                        ' Each clone is tagged with SCAN_SETTING_ID "-1", the same value scanid is
                        ' given below, which links the copies to the unsaved job.
                        drneww.Item("SCAN_SETTING_ID") = "-1"
                        drneww.Item("BARCODENAME") = drw.Item("BARCODENAME").ToString()
                        drneww.Item("DATATYPE") = drw.Item("DATATYPE").ToString()
                        drneww.Item("RULE") = drw.Item("RULE")
                        drneww.Item("BARCODEID") = (maxbarcodeid + 1)
                        maxbarcodeid = maxbarcodeid + 1
                        dtscan_barcode.Rows.Add(drneww)
                    Next
                    ' AcceptChanges marks the added rows as Unchanged, so DataTable change
                    ' tracking will not list them as Added.
                    dtscan_barcode.AcceptChanges()
                End If
                ' Defaults are loaded only when the dialog returned "-1" as the source id. This
                ' check must run before scanid is overwritten on the next line.
                If scanid = "-1" Then setdefaultvalues()
                ' Whatever source was chosen, the job being edited from here on is identified as
                ' "-1".
                scanid = "-1"
                Enable_All()
                chkLocked.Enabled = True
                blnedit = True
                btnaddjob.Enabled = False
                btndeljob.Enabled = False
                btneditjob.Enabled = False
                btnClose.Enabled = False
                btnSave.Enabled = True
                btncan.Enabled = True
            End If
        Catch ex As Exception
            ModMain.WriteLogError(ModMain.LogLocation.DBLog, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves edit mode and reloads the stored settings into the controls, which discards unsaved
    ''' edits in the form.
    ''' </summary>
    Private Sub btncan_Click(sender As Object, e As EventArgs) Handles btncan.Click
        Try
            btnaddjob.Enabled = True
            Disable_All()
            blnedit = False
            btnClose.Enabled = True
            txtscanjobs.Visible = False
            lkpscanjobs.Visible = True
            If dtscanSetting.Rows.Count > 0 Then
                ' Rows.Find needs a primary key on dtscanSetting. After an add, the lookup holds
                ' "-1", no row matches, and the code falls back to the first row.
                Dim drw As DataRow = dtscanSetting.Rows.Find(lkpscanjobs.EditValue)
                If Not drw Is Nothing Then
                    setProfileSettings(drw)
                Else
                    drw = dtscanSetting.Rows(0)
                    ' The lookup is set before setProfileSettings runs because that method reads
                    ' lkpscanjobs.EditValue to find the barcode map rows.
                    lkpscanjobs.EditValue = drw.Item("SCAN_SETTING_ID")
                    setProfileSettings(drw)
                End If
            End If

            ' `And` binds tighter than `Or`, so the test reads (locked and (owner or admin)) or
            ' unlocked. For example, a locked job opened by a non-owner who is not an admin
            ' disables both buttons. This block only ever enables delete and otherwise leaves it
            ' as setProfileSettings set it.
            If (chkLocked.Checked And (strUserId = strownerScan_Setting Or DVImport.MainModule.blnIsAdmin) Or Not chkLocked.Checked) Then
                If dtscanSetting.Rows.Count > 0 Then
                    btneditjob.Enabled = True
                    If (strUserId = strownerScan_Setting Or DVImport.MainModule.blnIsAdmin) Then
                        btndeljob.Enabled = True
                    End If

                End If

            Else
                btneditjob.Enabled = False
                btndeljob.Enabled = False
            End If
        Catch ex As Exception
            ModMain.WriteLogError(ModMain.LogLocation.DBLog, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Copies one scan setting row into the controls. blnscansetting_loaded stays False while
    ''' loading and becomes True only if no exception occurs. drLkpup keeps the row for the
    ''' separator comparisons below.
    ''' </summary>
    Private Sub setProfileSettings(ByVal drw As DataRow)
        Try
            blnscansetting_loaded = False
            drLkpup = drw
            ' The file-name builder fields are cleared first, so values from the previously shown
            ' job never carry over.
            cmbPrefix.SelectedIndex = -1
            txtFlNmText.Text = ""
            cmbSuffix.SelectedIndex = -1
            cmbDateFormat.SelectedIndex = -1
            spnAutoIncr.EditValue = 0
            lblFlNmPreview.Text = ""
            ' A SCANFROM of "FOLDER" selects folder mode (index 1) and fills the folder fields.
            ' Any other value selects index 0 and clears them.
            If drw.Item("SCANFROM").ToString() = "FOLDER" Then

                lblfolderpath.Text = drw.Item("FOLDERPATH").ToString()

                rdgScanjobs.SelectedIndex = 1
                ' FILETYPE is a comma list. An item is checked only on an exact match with its
                ' Description, and spaces are not trimmed.
                Dim filetype() As String = drw.Item("FILETYPE").ToString().Split(",")
                For Each itm As CheckedListBoxItem In cklstFileTypes.Items
                    If filetype.Contains(itm.Description) Then
                        itm.CheckState = CheckState.Checked
                    Else
                        itm.CheckState = CheckState.Unchecked
                    End If
                Next
                chkDelSrcFiles.Checked = drw.Item("DELSRCFILE")
                chkNewDocFile.Checked = drw.Item("NEWDOCPERFILE")

            Else
                rdgScanjobs.SelectedIndex = 0
                lblfolderpath.Text = ""
                For Each itm As CheckedListBoxItem In cklstFileTypes.Items
                    itm.CheckState = CheckState.Unchecked
                Next
                chkDelSrcFiles.Checked = False
                chkNewDocFile.Checked = False
            End If

            If drw.Item("SCANUI") = True Then
                chkScanUI.Checked = True
            Else
                chkScanUI.Checked = False
            End If

            cmbscanmode.SelectedItem = drw.Item("SCANMODE")
            ' With late binding, the integer is turned into text and matched as a substring, in
            ' the order 100, 150, 200, 300, 600, and the first match wins. For example, "300"
            ' gives index 3. No match leaves the index as it was.
            If drw.Item("QUALITY").ToString().Contains(100) Then
                cmbquality.SelectedIndex = 0
            ElseIf drw.Item("QUALITY").ToString().Contains(150) Then
                cmbquality.SelectedIndex = 1
            ElseIf drw.Item("QUALITY").ToString().Contains(200) Then
                cmbquality.SelectedIndex = 2
            ElseIf drw.Item("QUALITY").ToString().Contains(300) Then
                cmbquality.SelectedIndex = 3
            ElseIf drw.Item("QUALITY").ToString().Contains(600) Then
                cmbquality.SelectedIndex = 4
            End If
            cmbpapersize.SelectedItem = drw.Item("PAPERSIZE")
            cmbfileformat.SelectedItem = drw.Item("FILEFORMAT")

            ' A FEEDER value of 1 selects index 0, and any other value selects index 1.
            If drw.Item("FEEDER") = 1 Then
                rdgFeeder.SelectedIndex = 0
            Else
                rdgFeeder.SelectedIndex = 1
            End If


            ' "-1" turns both skip-blank boxes off and leaves their spinners untouched. Any other
            ' value is a threshold, routed to the folder or the scanner controls according to
            ' SCANFROM.
            If drw.Item("SKIPBLANKPAGETHRESH") = "-1" Then
                chkSkipBlnkPg.Checked = False
                chkskipbankpage_folder.Checked = False
            Else
                If drw.Item("SCANFROM").ToString() = "FOLDER" Then
                    chkskipbankpage_folder.Checked = True
                    spnblnpage_folder.EditValue = drw.Item("SKIPBLANKPAGETHRESH")
                Else
                    chkSkipBlnkPg.Checked = True
                    spnblnkpg.EditValue = drw.Item("SKIPBLANKPAGETHRESH")
                End If

            End If

            If drw.Item("AUTODESKEW") = True Then
                chkautodeskew.Checked = True
            Else
                chkautodeskew.Checked = False
            End If

            If drw.Item("DUPLEXSCANNING") = True Then
                chkduplex.Checked = True
            Else
                chkduplex.Checked = False
            End If

            ' In manual filing, DEF_FILE_NAME decides the naming. Otherwise the filing profile
            ' lookup is used.
            If CBool(drw.Item("FILLING_MANUAL")) = True Then
                ' DEF_FILE_NAME holds "-1" for auto naming off, "0" for the fixed Document-n
                ' preview, or four "<"-separated fields: prefix index, text, suffix index and
                ' date-format index. For example, "1<Inv<2<0" selects prefix 1, text "Inv", suffix
                ' 2 and date format 0.
                If drw.Item("DEF_FILE_NAME") <> "-1" AndAlso drw.Item("DEF_FILE_NAME") <> "0" Then
                    ChkAutoFile.Checked = True
                    Dim dt() As String = drw.Item("DEF_FILE_NAME").ToString().Split("<")
                    'Prefix Suffix
                    cmbPrefix.SelectedIndex = CInt(dt(0))
                    txtFlNmText.Text = dt(1)
                    cmbSuffix.SelectedIndex = CInt(dt(2))
                    cmbDateFormat.SelectedIndex = CInt(dt(3))
                    strDefFileNm = drw.Item("DEF_FILE_NAME")

                Else
                    If drw.Item("DEF_FILE_NAME") = "0" Then
                        ChkAutoFile.Checked = True
                        strDefFileNm = ""
                        lblFlNmPreview.Text = "Document-1, Document-2, Document-3 ..."
                        cmbPrefix.SelectedIndex = -1
                        txtFlNmText.Text = ""
                        cmbSuffix.SelectedIndex = -1
                        cmbDateFormat.SelectedIndex = -1
                        spnAutoIncr.EditValue = 0
                    Else
                        ChkAutoFile.Checked = False
                        strDefFileNm = ""
                        ' The preview panel is moved to a fixed position only in this branch.
                        pnlPreview.Location = New Point(6, 167)
                        lblFlNmPreview.Text = ""
                        cmbPrefix.SelectedIndex = -1
                        txtFlNmText.Text = ""
                        cmbSuffix.SelectedIndex = -1
                        cmbDateFormat.SelectedIndex = -1
                        spnAutoIncr.EditValue = 0
                    End If
                End If
                lblError.Visible = False
                lblFlNmPreview.ForeColor = System.Drawing.Color.Black
                rdgFilling.SelectedIndex = 0
                'File Name Counter
                If drw.Item("FILE_NAME_COUNTER") <> -1 Then
                    iflnmcntr = drw.Item("FILE_NAME_COUNTER")
                    spnAutoIncr.EditValue = iflnmcntr
                    ' settextpreview is called only after the prefix, text, suffix, date format
                    ' and counter have all been filled in above.
                    If drw.Item("DEF_FILE_NAME") = "0" Then lblFlNmPreview.Text = "Document-1, Document-2, Document-3 ..." Else settextpreview()
                Else
                    iflnmcntr = 1
                End If
            Else
                rdgFilling.SelectedIndex = 1
                lkpProfile.EditValue = drw.Item("FILLING_PROFILE").ToString()
            End If

            ' -1 is stored for an unset threshold, brightness or contrast, and the spinner shows 0
            ' for it.
            If drw.Item("THRESHOLD") <> -1 Then
                spnthreshold.EditValue = drw.Item("THRESHOLD")
            Else
                spnthreshold.EditValue = 0
            End If

            If drw.Item("BRIGHTNESS") <> -1 Then
                spnbrightness.EditValue = drw.Item("BRIGHTNESS")
            Else
                spnbrightness.EditValue = 0
            End If
            If drw.Item("CONTRAST") <> -1 Then
                spncontrast.EditValue = drw.Item("CONTRAST")
            Else
                spncontrast.EditValue = 0
            End If
            ' A plain separator is any value other than -1 and "4". All barcode state is reset,
            ' and the repository table is rebuilt empty with its two columns.
            If drw.Item("FILE_SEPTR") <> -1 And drw.Item("FILE_SEPTR") <> "4" Then
                strFlSepOption = ""
                chkfilesep.Checked = True
                chkAdvBarcd.Checked = False
                lkpbarcodeSep.EditValue = ""
                chkSepBarcd.Checked = False
                chkSkipBrcd.Checked = False
                chkcmbBarcodes.SetEditValue("")
                lkpProfileBarcode.EditValue = "-99"
                gdbarcodemapping.DataSource = Nothing
                dtScanBarcode_repository.Rows.Clear()
                dtScanBarcode_repository.Columns.Clear()
                dtScanBarcode_repository.Clear()
                dtScanBarcode_repository.Columns.Add("BARCODE_VALUES")
                dtScanBarcode_repository.Columns.Add("BARCODEID")

                strFlSepOption = drw.Item("OPTION")
                ' The stored FILE_SEPTR is used directly as the radio index.
                rdgFlSep.SelectedIndex = drw.Item("FILE_SEPTR")

                If blnedit Then
                    If rdgFlSep.SelectedIndex = 0 Then
                        spnBatBlnkPg.Enabled = True
                        spnPgs.Enabled = False
                        popBarcode.Enabled = False
                        popADR.Enabled = False
                    End If
                End If
                If rdgFlSep.SelectedIndex = 0 Then
                    ' For separator 0, OPTION is a single page count, for example "3" sets 3. 99
                    ' is the fallback used when the row's FILE_SEPTR differs from the radio index.
                    If strFlSepOption <> "" Then
                        If drLkpup.Item("FILE_SEPTR") = rdgFlSep.SelectedIndex Then
                            spnBatBlnkPg.EditValue = CInt(strFlSepOption)
                        Else
                            spnBatBlnkPg.EditValue = 99
                        End If

                    End If
                End If
                If rdgFlSep.SelectedIndex = 3 Then
                    If strFlSepOption <> "" Then
                        If drLkpup.Item("FILE_SEPTR") = rdgFlSep.SelectedIndex Then
                            ' For separator 3, the second "<"-separated field of OPTION goes into
                            ' SpnADR, so a second field of 5 sets 5.
                            Dim ardsplt() As String = strFlSepOption.Split("<")
                            SpnADR.EditValue = CInt(ardsplt(1))
                        Else
                            spnBatBlnkPg.EditValue = 80
                        End If

                    End If
                End If
            Else
                ' Advanced barcode mode parses OPTION with setDTBarcode_Advanced and then fills
                ' the repository. It then reads the map rows by lkpscanjobs.EditValue, not by this
                ' row's id, so the lookup must already point at this job.
                If MainModule.blnshowbarcode = True And (drw.Item("FILE_SEPTR") = "4") Then
                    chkAdvBarcd.Checked = True
                    chkfilesep.Checked = False
                    strFlSepOption = drw.Item("OPTION")
                    setDTBarcode_Advanced(strFlSepOption)
                    filldtScanBarcode_repository()
                    Dim ardrwMap() As DataRow = dtscan_barcodemap.Select("SCANSETTINGID='" & lkpscanjobs.EditValue.ToString & "'")
                    If ardrwMap.Count > 0 Then
                        ' The profile comes from the first map row. Each map row's values and
                        ' PASSON are then written into the dtprofbarcd row with the matching
                        ' PROPID, and map rows without a match are skipped.
                        lkpProfileBarcode.EditValue = ardrwMap(0).Item("PROFILEID")
                        For Each drwMapLoop As DataRow In ardrwMap
                            Dim arrprf As DataRow() = dtprofbarcd.Select("PROPID='" & drwMapLoop.Item("PROPERTYID") & "'")
                            If arrprf.Count > 0 Then
                                arrprf(0).Item("BARVAL") = drwMapLoop.Item("BARCODE_VALUES")
                                arrprf(0).Item("PASSONVAL") = drwMapLoop.Item("PASSON")
                            End If
                        Next

                    Else
                        lkpProfileBarcode.EditValue = "-99"
                    End If
                    ' Accepting the changes keeps these loaded values from showing as pending
                    ' edits.
                    dtprofbarcd.AcceptChanges()
                Else
                    chkfilesep.Checked = False
                    intFlSepr = -1
                    ' -99 leaves no separator option selected, and intFlSepr -1 records that there
                    ' is no separator.
                    rdgFlSep.SelectedIndex = -99
                    strFlSepOption = ""
                    lkpbarcodeSep.EditValue = ""
                    chkSepBarcd.Checked = False
                    chkAdvBarcd.Checked = False
                    chkSkipBrcd.Checked = False
                    lkpProfileBarcode.EditValue = "-99"
                    chkcmbBarcodes.SetEditValue("")
                    gdbarcodemapping.DataSource = Nothing
                    dtScanBarcode_repository.Rows.Clear()
                    dtScanBarcode_repository.Columns.Clear()
                    dtScanBarcode_repository.Clear()
                    dtScanBarcode_repository.Columns.Add("BARCODE_VALUES")
                    dtScanBarcode_repository.Columns.Add("BARCODEID")
                End If
            End If

            If drw.Item("PROG_INDICATOR") = True Then
                chkHdIndi.Checked = True
            Else
                chkHdIndi.Checked = False
            End If

            If drw.Item("NEGATE") = True Then
                chkNeg.Checked = True
            Else
                chkNeg.Checked = False
            End If

            If drw.Item("OCR") = True Then
                chkOCR.Checked = True
            Else
                chkOCR.Checked = False
            End If

            If drw.Item("LOCKED") = 1 Then
                chkLocked.Checked = True
            Else
                chkLocked.Checked = False
            End If

            ' The owner read here is what both permission checks compare against strUserId.
            strownerScan_Setting = drw.Item("OWNER").ToString()

            If CBool(drw.Item("EDGEFILLUP")) Then
                chkEdgeFillup.Checked = True
                ' EDGEFILLUP_SETTING holds eight comma values: left, right, top and bottom, then
                ' the alpha, red, green and blue arguments for FromArgb. For example,
                ' "5,5,5,5,255,255,255,255" gives margins of 5 and opaque white.
                Dim ar() As String = drw.Item("EDGEFILLUP_SETTING").ToString.Split(",")
                spnLeft.EditValue = ar(0)
                spnRight.EditValue = ar(1)
                spnTop.EditValue = ar(2)
                spnbottom.EditValue = ar(3)
                clrEdgeFillup.Color = Color.FromArgb(ar(4), ar(5), ar(6), ar(7))
            Else
                chkEdgeFillup.Checked = False
                clrEdgeFillup.Color = Color.White
            End If
            If CBool(drw.Item("POST_AUTODESKEW")) Then
                ChkDeskew.Checked = True
            Else
                ChkDeskew.Checked = False
            End If

            ' This is the same rule as in btncan_Click, but here delete is also explicitly
            ' disabled when the user is neither the owner nor an admin.
            If (chkLocked.Checked And (strUserId = strownerScan_Setting Or DVImport.MainModule.blnIsAdmin) Or Not chkLocked.Checked) Then

                btneditjob.Enabled = True
                If (strUserId = strownerScan_Setting Or DVImport.MainModule.blnIsAdmin) Then
                    btndeljob.Enabled = True
                Else
                    btndeljob.Enabled = False
                End If

            Else
                btneditjob.Enabled = False
                btndeljob.Enabled = False
            End If
            blnscansetting_loaded = True
        Catch ex As Exception
            ModMain.WriteLogError(ModMain.LogLocation.DBLog, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the date-format index to a format string using Date.Now and the current culture for the
    ''' month names and the AM/PM marker. An index of -1, or anything above 10, falls to "MM-dd-yy".
    ''' If an exception is caught, the function returns Nothing.
    ''' </summary>
    Private Function setdate() As String
        Try
            Select Case cmbDateFormat.SelectedIndex
                Case 0
                    setdate = Date.Now.ToString("MM-dd-yy")
                Case 1
                    setdate = Date.Now.ToString("dd-MMM-yy")
                Case 2
                    setdate = Date.Now.ToString("yy-MM-dd")
                Case 3
                    setdate = Date.Now.ToString("MM-dd-yyyy")
                Case 4
                    ' h gives an unpadded 12-hour hour and hh a zero-padded one. Each 12-hour
                    ' format appends tt for AM/PM.
                    setdate = Date.Now.ToString("MM-dd-yy_h.mm.ss tt")
                Case 5

                    setdate = Date.Now.ToString("dd-MMM-yy_hh.mm.ss tt")
                Case 6

                    setdate = Date.Now.ToString("yy-MM-dd_h.mm.ss tt")
                Case 7

                    setdate = Date.Now.ToString("MM-dd-yyyy_hh.mm.ss tt")
                Case 8

                    setdate = Date.Now.ToString("yyyy-MM-dd_hh.mm.ss tt")
                Case 9

                    setdate = Date.Now.ToString("yyyy-MM-dd_h.mm.ss tt")
                Case 10
                    ' Only this format uses the 24-hour HH without an AM/PM marker.
                    setdate = Date.Now.ToString("yyyy-MM-dd_HH.mm.ss")
                Case Else
                    setdate = Date.Now.ToString("MM-dd-yy")
            End Select
        Catch ex As Exception
            ModMain.WriteLogError(ModMain.LogLocation.DBLog, ex)
        End Try

    End Function

#End Region

End Class
