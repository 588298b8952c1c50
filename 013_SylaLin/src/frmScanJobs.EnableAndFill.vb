' Switches the scan-job editor's settings controls between a fully disabled state and an enabled
' state that follows the current option choices, and fills the option lists those controls use.
' Disable_All turns every settings control off unconditionally. Enable_All turns on the master
' controls, and turns on dependent controls only when their governing checkbox, radio index or
' combo index allows it. It hands the date-format and counter pair to
' Enable_Disable_cmbdate_SpnAutoNum. FillDTBarcode reads the barcode names by position from
' arrbrcd, so addBrcdItems must fill it first. Each method logs exceptions through WriteLogError
' and does not rethrow, so a failure partway leaves the earlier control states in place.
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.Utils.Svg
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraTreeList
Imports System.IO

Imports GalbeRio.ModMain
Imports GalbeRio
Partial Public Class frmScanJobs
    Inherits XtraForm
#Region "Methods"
#Region "subs"

    ''' <summary>
    ''' To Disable all controls
    ''' </summary>

    Private Sub Disable_All()

        Try

            ' Every assignment here ignores the checked state of the option checkboxes. Enable_All
            ' later decides which dependent controls come back, based on those checkbox, radio and
            ' combo states.
            cmbscanmode.Enabled = False
            cmbquality.Enabled = False
            cmbpapersize.Enabled = False
            cmbfileformat.Enabled = False
            lblscanmode.Enabled = False
            lblquality.Enabled = False
            lblpapersize.Enabled = False
            lblfileformat.Enabled = False
            rdgFeeder.Enabled = False
            lblfeeder.Enabled = False
            chkSkipBlnkPg.Enabled = False
            spnblnkpg.Enabled = False
            chkautodeskew.Enabled = False
            chkduplex.Enabled = False
            chkThreshold.Enabled = False
            spnthreshold.Enabled = False
            chkBrit_Contr.Enabled = False
            spnbrightness.Enabled = False
            spncontrast.Enabled = False
            chkHdIndi.Enabled = False
            chkNeg.Enabled = False
            ChkAutoFile.Enabled = False
            chkOCR.Enabled = False
            chkfilesep.Enabled = False
            rdgFlSep.Enabled = False
            spnBatBlnkPg.Enabled = False
            spnPgs.Enabled = False
            popBarcode.Enabled = False
            chkSkipBarcodeSep.Enabled = False
            popADR.Enabled = False
            lbladr.Enabled = False
            HlinkAdd.Enabled = False
            SpnADR.Enabled = False
            chkScanUI.Enabled = False
            cmbPrefix.Enabled = False
            txtFlNmText.Enabled = False
            cmbSuffix.Enabled = False
            cmbDateFormat.Enabled = False
            spnAutoIncr.Enabled = False
            btnSave.Enabled = False
            btncan.Enabled = False
            lblFlNmPreview.Enabled = False
            chkLocked.Enabled = False
            lblthresh.Enabled = False
            lblbrigt.Enabled = False
            lblContrast.Enabled = False
            lblCntrVal.Enabled = False
            lblDatefrmt.Enabled = False
            lblFlSepPgs.Enabled = False
            lblpercent.Enabled = False
            lblpercent1.Enabled = False
            lblPrefx.Enabled = False
            lblPreview.Enabled = False
            lblskipblkpg.Enabled = False
            lblsuffix.Enabled = False
            lblText.Enabled = False
            rdgFilling.Enabled = False
            rdgScanjobs.Enabled = False
            chkEdgeFillup.Enabled = False
            ChkDeskew.Enabled = False
            lblfolder.Enabled = False
            hypSelectFolder.Enabled = False
            lblscanfrom.Enabled = False
            lblfolderpath.Enabled = False
            lblPostScan.Enabled = False

            lblselscanner.Enabled = False
            lblScanner.Enabled = False
            hypSelscanner.Enabled = False
            hypclearscanner.Enabled = False

            pnlEdgeFillup.Enabled = False
            lblfiletype.Enabled = False
            cklstFileTypes.Enabled = False
            lblFileFormat1.Enabled = False
            lblfsfileformat.Enabled = False
            chkNewDocFile.Enabled = False
            spnblnpage_folder.Enabled = False
            chkskipbankpage_folder.Enabled = False
            chkDelSrcFiles.Enabled = False
            LabelControl11.Enabled = False
            LabelControl12.Enabled = False
            LabelControl13.Enabled = False
            LabelControl14.Enabled = False
            LabelControl15.Enabled = False
            lkpProfile.Enabled = False

            ' The advanced barcode group is switched off as a whole here. Enable_All turns it back
            ' on only when chkAdvBarcd is checked.
            lblBarcodetodetect.Enabled = False
            chkcmbBarcodes.Enabled = False
            lbldocsepbrcd.Enabled = False
            lkpbarcodeSep.Enabled = False
            chkSepBarcd.Enabled = False
            chkSkipBrcd.Enabled = False
            LabelControl1.Enabled = False
            lblSetuprules.Enabled = False
            btnSetupValBrkr.Enabled = False
            LabelControl2.Enabled = False
            LabelControl3.Enabled = False
            lkpProfileBarcode.Enabled = False
            gdbarcodemapping.Enabled = False
            lblPassonValMsg.Enabled = False
            chkAdvBarcd.Enabled = False

        Catch ex As Exception
            WriteLogError(LogLocation.Log, ex)
        End Try

    End Sub

    ''' <summary>
    ''' To fill lookupedit with profilename 
    ''' </summary>

    Private Sub FilllkpProfilebarcode(ByVal strmode As String)
        Try

            Dim strsql As String
            ' In MANUAL mode the list holds profiles with no PROFILEPROPMAPPING row mapped to
            ' BASLOC. Any other strmode value, including an empty one, lists only profiles that do
            ' have such a mapping. DISTINCT stops the join from repeating a profile that has
            ' several BASLOC rows.
            If strmode = "MANUAL" Then

                strsql = "SELECT DISTINCT PROFILENAME,PR.PROFILEID FROM PROFILE PR WHERE pr.PROFILEID   NOT IN (SELECT PROFILEID FROM PROFILEPROPMAPPING WHERE MAPPEDTO='BASLOC')"

                Dim dra As DataTable = objdb.cmdDataTable(strsql)
                ' A row with a blank name and PROFILEID -99 is appended so the lookup can offer an
                ' empty choice. AcceptChanges marks this added row as unchanged instead of as a
                ' pending insert. Both branches do the same.
                Dim newrow As DataRow = dra.NewRow
                newrow("PROFILENAME") = ""
                newrow("PROFILEID") = "-99"
                dra.Rows.Add(newrow)
                dra.AcceptChanges()
                lkpProfileBarcode.Properties.DataSource = dra

            Else
                strsql = "SELECT DISTINCT PROFILENAME,PR.PROFILEID FROM PROFILE PR INNER JOIN PROFILEPROPMAPPING PM ON PM.PROFILEID =PR.PROFILEID WHERE PM.MAPPEDTO ='BASLOC'"


                Dim dra As DataTable = objdb.cmdDataTable(strsql)
                Dim newrow As DataRow = dra.NewRow
                newrow("PROFILENAME") = ""
                newrow("PROFILEID") = "-99"
                dra.Rows.Add(newrow)
                dra.AcceptChanges()
                lkpProfileBarcode.Properties.DataSource = dra
            End If

            lkpProfileBarcode.Properties.DisplayMember = "PROFILENAME"
            lkpProfileBarcode.Properties.ValueMember = "PROFILEID"

            ' Columns are added only when none exist. Repeated calls, such as when the mode
            ' changes, then rebind the DataSource without stacking duplicate PROFILENAME columns.
            If lkpProfileBarcode.Properties.Columns.Count = 0 Then
                lkpProfileBarcode.Properties.Columns.Add(New LookUpColumnInfo("PROFILENAME", 0))
            End If
            ' Sorting ascending on the first lookup column places the blank -99 row at the top,
            ' because an empty name sorts before any non-empty one.
            lkpProfileBarcode.Properties.SortColumnIndex = 0
            lkpProfileBarcode.Properties.Columns(0).SortOrder = ColumnSortOrder.Ascending

        Catch ex As Exception
            WriteLogError(LogLocation.Log, ex)
        End Try
    End Sub

    ''' <summary>
    ''' To Enable all the controls
    ''' </summary>

    Private Sub Enable_All()

        ' Apart from chkLocked and pnlEdgeFillup, which are set both ways, this method only
        ' switches controls on. A dependent control whose condition is false keeps its prior
        ' state, which is off after Disable_All. Calling Disable_All first therefore gives a
        ' consistent result.
        Try

            ' Scan mode is enabled for every file format except index 0, the first entry
            ' AddComboItems adds ("TIFF - Black & White"). An unselected format (-1) also passes
            ' this test.
            If cmbfileformat.SelectedIndex <> 0 Then
                cmbscanmode.Enabled = True
                lblscanmode.Enabled = True
            End If
            cmbquality.Enabled = True
            lblquality.Enabled = True
            cmbpapersize.Enabled = True
            lblpapersize.Enabled = True
            cmbfileformat.Enabled = True
            lblfileformat.Enabled = True
            rdgFeeder.Enabled = True
            lblfeeder.Enabled = True
            chkSkipBlnkPg.Enabled = True
            ' The blank-page spin and its two labels follow chkSkipBlnkPg, while the checkbox
            ' itself is always enabled.
            If chkSkipBlnkPg.Checked = True Then
                spnblnkpg.Enabled = True
                lblskipblkpg.Enabled = True
                lblpercent.Enabled = True
            End If

            chkautodeskew.Enabled = True
            chkduplex.Enabled = True
            chkThreshold.Enabled = True
            If chkThreshold.Checked = True Then
                spnthreshold.Enabled = True
                lblthresh.Enabled = True
            End If
            chkBrit_Contr.Enabled = True
            If chkBrit_Contr.Checked = True Then
                spnbrightness.Enabled = True
                spncontrast.Enabled = True
                lblbrigt.Enabled = True
                lblContrast.Enabled = True
            End If
            chkHdIndi.Enabled = True
            chkNeg.Enabled = True
            ' OCR is offered only for index 2, the "PDF File" entry in AddComboItems. For other
            ' formats it keeps its prior state.
            If cmbfileformat.SelectedIndex = 2 Then
                chkOCR.Enabled = True
            End If
            chkScanUI.Enabled = True


            chkfilesep.Enabled = True
            ' The rdgFlSep index decides which separation detail is editable: 0 spnBatBlnkPg with
            ' its percent label, 1 spnPgs with its label, 2 the barcode popup and its skip option,
            ' 3 the ADR popup, link, label and spin. Any other index enables none of them.
            If chkfilesep.Checked Then
                rdgFlSep.Enabled = True
                If (rdgFlSep.SelectedIndex = 0) Then
                    spnBatBlnkPg.Enabled = True
                    lblpercent1.Enabled = True
                ElseIf (rdgFlSep.SelectedIndex = 1) Then
                    spnPgs.Enabled = True
                    lblFlSepPgs.Enabled = True
                ElseIf (rdgFlSep.SelectedIndex = 2) Then
                    popBarcode.Enabled = True
                    chkSkipBarcodeSep.Enabled = True
                ElseIf (rdgFlSep.SelectedIndex = 3) Then
                    popADR.Enabled = True
                    HlinkAdd.Enabled = True
                    lbladr.Enabled = True
                    SpnADR.Enabled = True
                End If

            End If

            ChkAutoFile.Enabled = True
            ' The file-name parts and preview are enabled only when ChkAutoFile is checked.
            ' Otherwise they keep their prior state.
            If ChkAutoFile.Checked Then
                cmbPrefix.Enabled = True

                lblPrefx.Enabled = True
                txtFlNmText.Enabled = True
                lblsuffix.Enabled = True
                lblText.Enabled = True
                cmbSuffix.Enabled = True

                ' The date format and the counter each depend on both the prefix and the suffix
                ' choice, so the shared helper resolves them rather than enabling them directly.
                Enable_Disable_cmbdate_SpnAutoNum()
                lblFlNmPreview.Enabled = True
                lblPreview.Enabled = True
            End If
            ' chkLocked is editable only for the user matching strownerScan_Setting or when the
            ' admin flag is set. The Else branch disables it explicitly, so an earlier enable does
            ' not carry over to another user.
            If strUserId = strownerScan_Setting Or DVImport.MainModule.blnIsAdmin Then
                chkLocked.Enabled = True
            Else
                chkLocked.Enabled = False
            End If

            rdgFilling.Enabled = True
            rdgScanjobs.Enabled = True
            chkEdgeFillup.Enabled = True
            ' The panel is set both ways, which matches what chkEdgeFillup_CheckedChanged does
            ' while editing.
            If chkEdgeFillup.Checked Then
                pnlEdgeFillup.Enabled = True
            Else
                pnlEdgeFillup.Enabled = False
            End If
            ChkDeskew.Enabled = True
            lblfolder.Enabled = True
            hypSelectFolder.Enabled = True
            lblscanfrom.Enabled = True
            lblfolderpath.Enabled = True
            lblPostScan.Enabled = True

            lblselscanner.Enabled = True
            lblScanner.Enabled = True
            hypSelscanner.Enabled = True
            hypclearscanner.Enabled = True


            lblfiletype.Enabled = True
            cklstFileTypes.Enabled = True
            lblFileFormat1.Enabled = True
            lblfsfileformat.Enabled = True
            chkNewDocFile.Enabled = True
            spnblnpage_folder.Enabled = True
            chkskipbankpage_folder.Enabled = True
            chkDelSrcFiles.Enabled = True
            LabelControl11.Enabled = True
            LabelControl12.Enabled = True
            LabelControl13.Enabled = True
            LabelControl14.Enabled = True
            LabelControl15.Enabled = True
            lkpProfile.Enabled = True
            chkAdvBarcd.Enabled = True
            ' The detailed barcode settings, including the profile lookup and the mapping grid,
            ' become editable only when advanced barcode handling is checked.
            If chkAdvBarcd.Checked = True Then
                lblBarcodetodetect.Enabled = True
                chkcmbBarcodes.Enabled = True
                lbldocsepbrcd.Enabled = True
                lkpbarcodeSep.Enabled = True
                chkSepBarcd.Enabled = True
                chkSkipBrcd.Enabled = True
                LabelControl1.Enabled = True
                lblSetuprules.Enabled = True
                btnSetupValBrkr.Enabled = True
                LabelControl2.Enabled = True
                LabelControl3.Enabled = True
                lkpProfileBarcode.Enabled = True
                gdbarcodemapping.Enabled = True
                lblPassonValMsg.Enabled = True

            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Log, ex)
        End Try

    End Sub

    'AutoFileName Enabling/disabling DateFormat and autonumber controls
    Private Sub Enable_Disable_cmbdate_SpnAutoNum()
        Try
            ' The date format is enabled when the prefix index is 1 or the suffix index is 0. The
            ' counter is enabled when the prefix index is 2 or the suffix index is 1. Example:
            ' prefix 2 with suffix 0 enables both. Prefix 0 with suffix 2 disables both and clears
            ' the date selection.
            If cmbPrefix.SelectedIndex = 1 Then
                cmbDateFormat.Enabled = True
                ' If no date format is selected (-1) when the combo is enabled, the first format
                ' is preselected so the enabled combo starts with a value.
                If cmbDateFormat.SelectedIndex = -1 Then cmbDateFormat.SelectedIndex = 0
                lblDatefrmt.Enabled = True
            Else
                If cmbSuffix.SelectedIndex = 0 Then
                    cmbDateFormat.Enabled = True
                    If cmbDateFormat.SelectedIndex = -1 Then cmbDateFormat.SelectedIndex = 0
                    lblDatefrmt.Enabled = True
                Else
                    cmbDateFormat.Enabled = False
                    ' Clearing the selection to -1 on disable lets the next enabling pass see an
                    ' empty selection and default it back to index 0.
                    cmbDateFormat.SelectedIndex = -1
                    lblDatefrmt.Enabled = False
                End If
            End If

            ' The counter check runs independently of the date check above, so both controls can
            ' be enabled together, for example one by the prefix and one by the suffix.
            If cmbPrefix.SelectedIndex = 2 Then
                spnAutoIncr.Enabled = True
                lblCntrVal.Enabled = True
            Else
                If cmbSuffix.SelectedIndex = 1 Then
                    spnAutoIncr.Enabled = True
                    lblCntrVal.Enabled = True
                Else
                    spnAutoIncr.Enabled = False
                    lblCntrVal.Enabled = False
                End If
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Log, ex)
        End Try

    End Sub
    Private Sub FillDTProfBarcode()

        Try


        Catch ex As Exception
            WriteLogError(LogLocation.Log, ex)
        End Try

    End Sub
    Private Sub FillDTBarcode()
        Dim dr As DataRow
        Dim strvalues As String
        Dim strArral As String()
        Try
            ' strFlSepOption is split on commas only when barcode separation (index 2) is
            ' selected. Otherwise the selection flag of every row is simply False.
            If rdgFlSep.SelectedIndex = 2 Then
                strArral = strFlSepOption.Split(",")

            End If
            Dim cnt As Integer = 0

            ' Nineteen rows are built, for indices 0 to 18, one for each name addBrcdItems adds to
            ' arrbrcd. Each row stores the selection flag, the position and the barcode name in
            ' its first three columns.
            For i As Integer = 0 To 18
                dr = dtBarcode.NewRow()
                If rdgFlSep.SelectedIndex = 2 Then
                    ' setBarcode receives the split option list and the barcode name, and its
                    ' result becomes the row's selection flag.
                    dr(0) = setBarcode(strArral, arrbrcd(i))
                Else
                    dr(0) = False
                End If

                dr(1) = i
                dr(2) = arrbrcd(i)
                If i Mod 5 = 0 Then
                    cnt = 0
                End If
                ' The names of selected rows are joined with commas in list order. For example, if
                ' Code 39 and EAN 13 are marked, strvalues becomes "Code 39,EAN 13".
                If dr(0) = True Then

                    If strvalues = "" Then
                        strvalues = dr(2)
                    Else
                        strvalues = strvalues & "," & dr(2)
                    End If
                End If
                cnt = cnt + 1

                dtBarcode.Rows.Add(dr)
            Next
            ' The joined names become both the popup's value and its tooltip, so the full
            ' selection is visible on hover.
            popBarcode.EditValue = strvalues
            popBarcode.ToolTip = strvalues
        Catch ex As Exception
            WriteLogError(LogLocation.Log, ex)
        End Try
    End Sub
    Private Sub AddComboItems()
        Try

            ' The order of the items fixes the indices that other code tests. In cmbfileformat,
            ' index 0 is the black-and-white TIFF that Enable_All excludes from scan-mode
            ' enabling, and index 2 is PDF, the only format that enables OCR.
            cmbscanmode.Properties.Items.Add(My.Resources.Scanner_ScanMode_BW)
            cmbscanmode.Properties.Items.Add(My.Resources.Scanner_ScanMode_Gray)
            cmbscanmode.Properties.Items.Add(My.Resources.Scanner_ScanMode_Color)
            cmbscanmode.SelectedIndex = 0

            cmbpapersize.Properties.Items.Add(My.Resources.Scanner_PaperSize_A4)
            cmbpapersize.Properties.Items.Add(My.Resources.Scanner_PaperSize_B5)
            cmbpapersize.Properties.Items.Add(My.Resources.Scanner_PaperSize_US_ltr)
            cmbpapersize.Properties.Items.Add(My.Resources.Scanner_PaperSize_US_legal)
            cmbpapersize.Properties.Items.Add(My.Resources.Scanner_PaperSize_A5)
            cmbpapersize.Properties.Items.Add(My.Resources.Scanner_PaperSize_B4)
            cmbpapersize.Properties.Items.Add(My.Resources.Scanner_PaperSize_B6)
            cmbpapersize.Properties.Items.Add(My.Resources.Scanner_PaperSize_US_Ledger)
            cmbpapersize.Properties.Items.Add(My.Resources.Scanner_PaperSize_US_Exec)
            cmbpapersize.Properties.Items.Add(My.Resources.Scanner_PaperSize_A3)
            cmbpapersize.Properties.Items.Add(My.Resources.Scanner_PaperSize_Auto)
            cmbpapersize.Properties.Items.Add(My.Resources.Scanner_PaperSize_A0)
            cmbpapersize.Properties.Items.Add(My.Resources.Scanner_PaperSize_A1)
            cmbpapersize.Properties.Items.Add(My.Resources.Scanner_PaperSize_A2)
            cmbpapersize.SelectedIndex = 0

            ' cmbfileformat gets no default selection here, unlike the other three combos. While
            ' it stays at -1, Enable_All treats it as not index 0 and enables scan mode.
            cmbfileformat.Properties.Items.Add("TIFF - Black & White (*.tif)")
            cmbfileformat.Properties.Items.Add("TIFF- LZW (*.tif)")
            cmbfileformat.Properties.Items.Add("PDF File (*.pdf)")
            cmbfileformat.Properties.Items.Add("JPEG (*.jpg)")
            cmbfileformat.Properties.Items.Add("Windows Bitmap File (*.bmp)")
            cmbfileformat.Properties.Items.Add("Portable Network Graphics (*.png)")

            ' Quality and paper size use resource strings, so only their positions, not their
            ' text, stay fixed across languages.
            cmbquality.Properties.Items.Add(My.Resources.Scanner_Quality_Fast)
            cmbquality.Properties.Items.Add(My.Resources.Scanner_Quality_Normal)
            cmbquality.Properties.Items.Add(My.Resources.Scanner_Quality_Good)
            cmbquality.Properties.Items.Add(My.Resources.Scanner_Quality_Better)
            cmbquality.Properties.Items.Add(My.Resources.Scanner_Quality_Best)
            cmbquality.SelectedIndex = 0

        Catch ex As Exception
            WriteLogError(LogLocation.Log, ex)
        End Try

    End Sub
    Private Sub addBrcdItems()

        Try

            ' The position of each name in arrbrcd is the index FillDTBarcode stores beside it.
            ' Inserting or reordering names shifts which index each symbology gets. FillDTBarcode
            ' reads positions 0 to 18, so all nineteen must be present.
            arrbrcd.Add("Code 39")
            arrbrcd.Add("Code 93")
            arrbrcd.Add("Industrial 2 of 5")
            arrbrcd.Add("Inverted 2 of 5")
            arrbrcd.Add("Interleaved 2 of 5")
            arrbrcd.Add("Matrix 2 of 5")
            arrbrcd.Add("Codabar")
            arrbrcd.Add("Bcd Matrix")
            arrbrcd.Add("DataLogic 2 of 5")
            arrbrcd.Add("Code 128")
            arrbrcd.Add("EAN 8")
            arrbrcd.Add("EAN 13")
            arrbrcd.Add("UPC Version A")
            arrbrcd.Add("UPC Version E")
            arrbrcd.Add("ADD 2")
            arrbrcd.Add("ADD 5")
            arrbrcd.Add("QR Code")
            arrbrcd.Add("Data Matrix")
            arrbrcd.Add("PDF417")

        Catch ex As Exception
            WriteLogError(LogLocation.Log, ex)
        End Try


    End Sub

    ''' <summary>
    ''' Lets the edge fill-up checkbox drive its panel while the form is being edited.
    ''' </summary>
    Private Sub chkEdgeFillup_CheckedChanged(sender As Object, e As EventArgs) Handles chkEdgeFillup.CheckedChanged
        Try
            ' The panel follows the checkbox only while blnedit is True. Outside edit mode this
            ' handler leaves the panel as Disable_All or Enable_All set it.
            If blnedit = True Then
                If chkEdgeFillup.Checked = True Then
                    pnlEdgeFillup.Enabled = True
                Else
                    pnlEdgeFillup.Enabled = False
                End If
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Log, ex)
        End Try
    End Sub
#End Region
#End Region

End Class
