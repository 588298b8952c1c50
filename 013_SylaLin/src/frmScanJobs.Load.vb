' Sets up the scan-job editor form and keeps its separation, barcode and filing controls
' consistent. On load it configures spell checking and imaging licensing, shows the scan-source
' panel, and binds lookups and grids to shared DataTables (dtscanSetting, dtADR, dtBarcode,
' dtprofbarcd, dtScanBarcode_repository). It then selects the job in scanid, or resets everything
' to new-job defaults when no jobs exist. blnformloaded is false during that setup and set true
' only at the end. Every method logs exceptions through WriteLogError instead of raising them.
Imports GdPicture10
Imports MelraNexApp
Imports DevExpress.XtraSpellChecker
Imports DevExpress.XtraEditors
Imports DVImport.clsDBOperation
Imports System.Drawing.Imaging
Imports DevExpress.XtraEditors.Controls
Imports System.IO.Path
Imports DVImport.AximportHeaderXns
Imports DevExpress.Utils
Imports AxPDFXEdit.AxPDFXEditX
Partial Public Class frmScanJobs
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Form Events"
    ''' <summary>
    ''' Runs on every change of chkfilesep, including code-driven ones such as setdefaultvalues
    ''' unchecking it. In edit mode, file separation and advanced barcode may not both be on.
    ''' Checking this box while chkAdvBarcd is checked shows message A390 and unchecks it again.
    ''' That nested uncheck re-enters this handler and runs the Else branch, which resets the
    ''' separation controls before Exit Sub returns.
    ''' </summary>
    Private Sub chkfilesep_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkfilesep.CheckedChanged
        Try
            If blnedit Then
                If chkAdvBarcd.Checked And chkfilesep.Checked Then
                    XtraMessageBox.Show(Me, Message("A390"), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    chkfilesep.Checked = False
                    Exit Sub
                End If
            End If
            ' The separation choices follow the checkbox only while editing; outside edit mode
            ' rdgFlSep keeps whatever enabled state it already had.
            If blnedit Then rdgFlSep.Enabled = chkfilesep.Checked
            If chkfilesep.Checked Then
                If blnedit Then
                    ' A default separation mode is only applied in two cases: settings were loaded
                    ' but no option is selected (negative index, as setdefaultvalues leaves it),
                    ' or there are no saved jobs and the form is creating one (scanid "-1"). An
                    ' existing job that already has a mode keeps it.
                    If (blnscansetting_loaded AndAlso rdgFlSep.SelectedIndex < 0) OrElse (dtscanSetting.Rows.Count = 0 And scanid = "-1") Then
                        ' Index 0 is the option that uses spnBatBlnkPg, so only that input is
                        ' enabled here. Its 99 is set first: choosing index 0 copies it to the
                        ' blank-page skipping of a scanner job.
                        spnBatBlnkPg.EditValue = 99
                        rdgFlSep.SelectedIndex = 0
                        spnBatBlnkPg.Enabled = True
                        spnPgs.Enabled = False
                        popBarcode.Enabled = False
                        popADR.Enabled = False
                    End If
                End If
            Else
                ' Turning separation off sets -99 and disables every separation input. This
                ' includes SpnADR and lbladr, which the checked branch does not touch.
                rdgFlSep.EditValue = -99
                spnBatBlnkPg.Enabled = False
                spnPgs.Enabled = False
                popADR.Enabled = False
                SpnADR.Enabled = False
                lbladr.Enabled = False
                popBarcode.Enabled = False
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogError(Nothing, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Step order matters here because setting SelectedIndex or EditValue can fire other handlers.
    ''' blnformloaded stays false from the combo setup through the final job selection, and the job
    ''' is chosen only after all grids and lookups are bound.
    ''' </summary>
    Private Sub frmScanJobs_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            LoadApplicationIcon(Me)
            ' With spell checking off, the checker is detached from its container and
            ' check-as-you-type is stopped. Its context menu is hidden on the four text-bearing
            ' controls.
            If blnIsSpellCheckEnabled = True Then
                MainModule.setSpellCheckProperties(SpellChecker1)
            Else
                SpellChecker1.ParentContainer = Nothing
                SpellChecker1.CheckAsYouTypeOptions.CheckControlsInParentContainer = False
                SpellChecker1.SetShowSpellCheckMenu(txtFlNmText, False)

                SpellChecker1.SetShowSpellCheckMenu(txtscanjobs, False)
                SpellChecker1.SetShowSpellCheckMenu(lblScanner, False)
                SpellChecker1.SetShowSpellCheckMenu(lblfolderpath, False)

            End If
            Dim lm As New LicenseManager
            ' The license is registered on both the LicenseManager and the imaging object before
            ' any imaging work on this form.
            lm.RegisterKEY("YOUR-GDPICTURE-LICENSE-KEY")
            oGdPictureImaging.SetLicenseNumber("YOUR-GDPICTURE-LICENSE-KEY")
            ' The fifth node of the job tree is hidden unless blnshowbarcode is set.
            If Not blnshowbarcode Then trvscanjobs.Nodes(4).Visible = False


            strUserId = DVImport.MainModule.strUserId
            strUserName = DVImport.MainModule.strUserName
            blnformloaded = False
            AddComboItems()
            addBrcdItems()
            Me.Text = GalbeRio.ModMain.strDVTitleClient & " - " & Me.Text
            ' The index is forced to 0 just before the test, so the scanner panel is the one shown
            ' on load and the folder panel stays hidden.
            rdgScanjobs.SelectedIndex = 0
            pnldocumentsep.Visible = False
            pnlfillingrules.Visible = False
            pnlpostscan.Visible = False
            pnlscanfrom.Visible = True
            pnlscanfrom.BringToFront()
            If rdgScanjobs.SelectedIndex = 0 Then
                pnlfolder.Visible = False
                pnlscanner.Visible = True
            ElseIf rdgScanjobs.SelectedIndex = 1 Then
                pnlfolder.Visible = True
                pnlscanner.Visible = False
            End If


            ' The job lookup displays SCANSETTINGNAME but its value is SCAN_SETTING_ID, which is
            ' why scanid can be assigned to EditValue further down. The list is sorted ascending
            ' by name.
            With lkpscanjobs
                .Properties.DataSource = dtscanSetting
                .Properties.DisplayMember = "SCANSETTINGNAME"
                .Properties.ValueMember = "SCAN_SETTING_ID"
                With .Properties.Columns
                    .Add(New LookUpColumnInfo("SCANSETTINGNAME", 0))
                End With
                .Properties.SortColumnIndex = 0
                .Properties.Columns(0).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

            End With
            repPicImg.AutoHeight = True

            ' gvadr columns are addressed by position, so dtADR must have at least five columns in
            ' this order: check, hidden, name, image, delete. Only the check and delete columns
            ' accept edits. Both the image editor and the row height are 90, so each picture fills
            ' its row.
            gdadr.DataSource = dtADR
            gvadr.OptionsCustomization.AllowGroup = False
            repPicImg.CustomHeight = 90

            repPicImg.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
            gvadr.OptionsBehavior.Editable = True
            gvadr.Columns(0).ColumnEdit = chk
            gvadr.Columns(1).Visible = False
            gvadr.Columns(2).ColumnEdit = txtName
            gvadr.Columns(3).ColumnEdit = repPicImg
            gvadr.Columns(4).ColumnEdit = repPicDel

            gvadr.Columns(0).OptionsColumn.AllowEdit = True
            gvadr.Columns(1).OptionsColumn.AllowEdit = False
            gvadr.Columns(2).OptionsColumn.AllowEdit = False
            gvadr.Columns(3).OptionsColumn.AllowEdit = False
            gvadr.Columns(4).OptionsColumn.AllowEdit = True

            gvadr.Columns(0).Width = 30
            gvadr.Columns(2).Width = 100
            gvadr.Columns(3).Width = 90
            gvadr.Columns(4).Width = 30

            gvadr.RowHeight = 90

            ' Reordering puts the image column before the name column on screen.
            gvadr.Columns(0).VisibleIndex = 0
            gvadr.Columns(3).VisibleIndex = 2
            gvadr.Columns(2).VisibleIndex = 3

            ' dtBarcode gets its three columns here, before FillDTBarcode adds rows and before the
            ' grid, the check combo and the separator lookup bind to it.
            Dim dccBl As New DataColumn("BARBLN", Type.GetType("System.Boolean"))
            Dim dccBarcodeid As New DataColumn("BARID", Type.GetType("System.String"))
            Dim dccBarcodeName As New DataColumn("BARNAME", Type.GetType("System.String"))
            dtBarcode.Columns.Add(dccBl)
            dtBarcode.Columns.Add(dccBarcodeid)
            dtBarcode.Columns.Add(dccBarcodeName)
            FillDTBarcode()
            ' The grid, chkcmbBarcodes and lkpbarcodeSep all share dtBarcode as their source, so
            ' any row change appears in all three.
            gdbarcode.DataSource = dtBarcode
            gvbarcode.OptionsBehavior.Editable = True
            gvbarcode.Columns(0).OptionsColumn.AllowEdit = True
            gvbarcode.Columns(1).OptionsColumn.AllowEdit = False
            gvbarcode.Columns(2).OptionsColumn.AllowEdit = False
            gvbarcode.Columns(0).ColumnEdit = chkBrcd
            gvbarcode.Columns(1).Visible = False
            gvbarcode.Columns(0).VisibleIndex = 0
            gvbarcode.Columns(2).VisibleIndex = 2
            gvbarcode.Columns(0).Width = 30
            gvbarcode.Columns(2).Width = 100

            chkcmbBarcodes.Properties.DataSource = dtBarcode
            chkcmbBarcodes.Properties.DisplayMember = "BARNAME"
            chkcmbBarcodes.Properties.ValueMember = "BARID"

            ' The separator lookup shows only BARNAME; the id and flag columns are added but
            ' hidden, and the header and footer are off.
            With lkpbarcodeSep
                .Properties.DataSource = dtBarcode
                .Properties.DisplayMember = "BARNAME"
                .Properties.ValueMember = "BARID"
                .Properties.ShowHeader = False
                .Properties.ShowFooter = False
                .Properties.Columns.Add(New LookUpColumnInfo("BARID", 0))
                .Properties.Columns.Add(New LookUpColumnInfo("BARBLN", 0))
                .Properties.Columns.Add(New LookUpColumnInfo("BARNAME", 0))
                .Properties.Columns("BARID").Visible = False
                .Properties.Columns("BARBLN").Visible = False


            End With

            ' scanid "-1" means a new job: the name is typed into txtscanjobs and the separation
            ' inputs start disabled. For an existing job the lookup is shown with text editing
            ' disabled, so a job can only be picked from the list.
            If scanid = "-1" Then
                spnBatBlnkPg.Enabled = False
                spnPgs.Enabled = False
                popBarcode.Enabled = False
                popADR.Enabled = False
                txtscanjobs.Visible = True
                lkpscanjobs.Visible = False
            Else
                txtscanjobs.Visible = False
                lkpscanjobs.Visible = True
                lkpscanjobs.Properties.TextEditStyle = TextEditStyles.DisableTextEditor
            End If

            Disable_All()
            lkpscanjobs.Focus()

            ' Only profiles with at least one property mapped to BASLOC are listed. A blank row
            ' with id "-99" is appended and accepted so the lookup can show no profile. Sorted
            ' ascending, its empty name comes first.
            Dim strqryProfile As String = "SELECT DISTINCT PROFILENAME,PR.PROFILEID FROM PROFILE PR INNER JOIN PROFILEPROPMAPPING PM ON PM.PROFILEID =PR.PROFILEID WHERE PM.MAPPEDTO ='BASLOC'"
            Dim DTProfile As DataTable = objdb.cmdDataTable(strqryProfile)
            Dim dr As DataRow = DTProfile.NewRow()
            dr("PROFILENAME") = ""
            dr("PROFILEID") = "-99"
            DTProfile.Rows.Add(dr)
            DTProfile.AcceptChanges()
            lkpProfile.Properties.DataSource = DTProfile
            lkpProfile.Properties.DisplayMember = "PROFILENAME"
            lkpProfile.Properties.ValueMember = "PROFILEID"
            With lkpProfile.Properties.Columns
                .Add(New LookUpColumnInfo("PROFILENAME", 0))
            End With
            lkpProfile.Properties.SortColumnIndex = 0
            lkpProfile.Properties.Columns(0).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

            ' The filing mode picks which profile list FilllkpProfilebarcode builds: index 0 gives
            ' "MANUAL", index 1 gives "AUTO", and any other index builds none.
            If rdgFilling.SelectedIndex = 0 Then
                FilllkpProfilebarcode("MANUAL")
            ElseIf rdgFilling.SelectedIndex = 1 Then
                FilllkpProfilebarcode("AUTO")
            End If
            ' Each column is added only if missing, so dtprofbarcd can already hold some of them.
            ' All four must exist before the grid columns are looked up by name below.
            Dim dtcPROPID As New DataColumn("PROPID", Type.GetType("System.String"))
            Dim dtPROPNAME As New DataColumn("PROPNAME", Type.GetType("System.String"))
            Dim dtBARVAL As New DataColumn("BARVAL", Type.GetType("System.String"))
            Dim dtPASSONVAL As New DataColumn("PASSONVAL", Type.GetType("System.Boolean"))
            If Not dtprofbarcd.Columns.Contains("PROPID") Then dtprofbarcd.Columns.Add(dtcPROPID)
            If Not dtprofbarcd.Columns.Contains("PROPNAME") Then dtprofbarcd.Columns.Add(dtPROPNAME)
            If Not dtprofbarcd.Columns.Contains("BARVAL") Then dtprofbarcd.Columns.Add(dtBARVAL)
            If Not dtprofbarcd.Columns.Contains("PASSONVAL") Then dtprofbarcd.Columns.Add(dtPASSONVAL)
            gdbarcodemapping.DataSource = dtprofbarcd
            gvbarcodemapping.Columns("PROPID").Visible = False
            gvbarcodemapping.Columns("PROPNAME").Caption = "DV Indexes"
            gvbarcodemapping.Columns("PROPNAME").OptionsColumn.AllowEdit = False
            gvbarcodemapping.Columns("PROPNAME").OptionsColumn.AllowSize = False
            gvbarcodemapping.Columns("PROPNAME").Width = 120
            gvbarcodemapping.Columns("BARVAL").Caption = "Barcode Values"
            gvbarcodemapping.Columns("BARVAL").OptionsColumn.AllowSize = False
            gvbarcodemapping.Columns("BARVAL").Width = 120
            gvbarcodemapping.Columns("PASSONVAL").Caption = "Pass on"
            gvbarcodemapping.Columns("PASSONVAL").Width = 60
            gvbarcodemapping.Columns("PASSONVAL").OptionsColumn.AllowSize = False
            ' The repository is filled before replkpbarval binds to it. Display and value are both
            ' BARCODE_VALUES, so a BARVAL cell stores the barcode text itself, not BARCODEID.
            filldtScanBarcode_repository()
            replkpbarval.TextEditStyle = TextEditStyles.DisableTextEditor
            replkpbarval.DataSource = dtScanBarcode_repository
            replkpbarval.DisplayMember = "BARCODE_VALUES"
            replkpbarval.ValueMember = "BARCODE_VALUES"
            With replkpbarval.Columns
                .Add(New LookUpColumnInfo("BARCODEID"))
                .Add(New LookUpColumnInfo("BARCODE_VALUES"))

            End With
            replkpbarval.Columns("BARCODEID").Visible = False
            replkpbarval.Columns("BARCODE_VALUES").Visible = True
            replkpbarval.ShowHeader = False
            gvbarcodemapping.Columns("BARVAL").ColumnEdit = replkpbarval
            ' Selecting the job comes last, after every editor it might fill is bound.
            If scanid <> "-1" Then lkpscanjobs.EditValue = scanid
            ' With no saved jobs, only Add is enabled and the controls are reset to defaults.
            If dtscanSetting.Rows.Count <= 0 Then
                btnaddjob.Enabled = True
                btneditjob.Enabled = False
                btndeljob.Enabled = False
                setdefaultvalues()
            End If
            blnformloaded = True


        Catch ex As Exception
            GalbeRio.ModMain.WriteLogError(Nothing, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Resets every scan, separation, naming, filing and barcode control to the values a new job
    ''' starts with. For example, combos go to index 2, blank-page level to 99, ADR level to 80 and
    ''' pages to 1. Unchecking chkfilesep re-runs its handler, which disables the separation inputs
    ''' if the box was checked.
    ''' </summary>
    Private Sub setdefaultvalues()
        Try
            cmbscanmode.SelectedIndex = 2
            cmbfileformat.SelectedIndex = 2
            cmbpapersize.SelectedIndex = 2
            cmbquality.SelectedIndex = 2
            chkSkipBlnkPg.Checked = False
            chkfilesep.Checked = False
            ' A negative index means no separation mode is chosen. The separation handler's
            ' SelectedIndex < 0 test later reads this and applies index 0.
            rdgFlSep.SelectedIndex = -99
            spnblnkpg.EditValue = 99
            spnthreshold.EditValue = 0
            spnbrightness.EditValue = 0
            spncontrast.EditValue = 0
            spnBatBlnkPg.EditValue = 0
            spnPgs.EditValue = 1
            SpnADR.EditValue = 80
            popADR.EditValue = ""
            popBarcode.EditValue = ""
            chkautodeskew.Checked = False
            chkduplex.Checked = False
            chkThreshold.Checked = False
            chkBrit_Contr.Checked = False
            chkHdIndi.Checked = False
            chkNeg.Checked = False
            chkOCR.Checked = False
            cmbPrefix.Visible = True
            cmbSuffix.Visible = True
            txtFlNmText.Visible = True
            lblError.Visible = True
            lblFlNmPreview.ForeColor = Color.Black
            cmbDateFormat.Visible = True
            spnAutoIncr.Visible = True
            lblPrefx.Visible = True
            lblsuffix.Visible = True
            lblText.Visible = True
            lblDatefrmt.Visible = True
            lblCntrVal.Visible = True
            ' A new job files manually until profile filing is chosen: Save_ScanSetting stores any other index as
            ' profile filing, and the job would come back as profile filing with no profile.
            rdgFilling.SelectedIndex = 0
            ChkAutoFile.Checked = False
            ' The preview panel is moved back to its default position at (6, 167).
            pnlPreview.Location = New Point(6, 167)
            cmbPrefix.SelectedIndex = -1
            cmbDateFormat.SelectedIndex = -1
            txtFlNmText.Text = ""
            cmbSuffix.SelectedIndex = -1
            spnAutoIncr.EditValue = 0
            chkLocked.Checked = False
            chkAdvBarcd.Checked = False
            lkpbarcodeSep.EditValue = ""
            chkSepBarcd.Checked = False
            chkSkipBrcd.Checked = False
            chkcmbBarcodes.SetEditValue("")
            lkpProfileBarcode.EditValue = "-99"
            ' The mapping grid is unbound and the barcode-value table is emptied of rows and
            ' columns. It is then rebuilt with the same two column names that replkpbarval binds
            ' to.
            gdbarcodemapping.DataSource = Nothing
            dtScanBarcode_repository.Rows.Clear()
            dtScanBarcode_repository.Columns.Clear()
            dtScanBarcode_repository.Clear()
            dtScanBarcode_repository.Columns.Add("BARCODE_VALUES")
            dtScanBarcode_repository.Columns.Add("BARCODEID")

            ' After clearing all file types, an item is checked only if its description contains
            ' "PDF" or "Tiff". The match is case-sensitive, so "Tiff files" is checked but "TIFF"
            ' is not.
            cklstFileTypes.UnCheckAll()
            For Each item As CheckedListBoxItem In cklstFileTypes.Items
                If item.Description.Contains("PDF") Or item.Description.Contains("Tiff") Then
                    item.CheckState = CheckState.Checked
                End If
            Next
            chkDelSrcFiles.Checked = True
            chkNewDocFile.Checked = True
            lblfolderpath.Text = ""
            ' The scan source is reset to its first option, the one the load routine shows with
            ' the scanner panel.
            rdgScanjobs.SelectedIndex = 0
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogError(Nothing, ex)

        End Try
    End Sub
#End Region
End Class
