' Loads a saved scan job into the scan-settings form and keeps the file-naming preview in step
' with the user's choices. When the job lookup changes, the matching row of dtscanSetting is found
' by key and the form's controls are set from its columns. blnscansetting_loaded is held False
' until the end of that load, so the naming check-box handler ignores those programmatic changes.
' The prefix, suffix, text, date-format and counter handlers all call settextpreview, which builds
' strCustomFlNmFrmt and the preview label from the shared counter iflnmcntr and the combo choices,
' and most of them then call validateCustomName. Each method catches exceptions and writes them to
' the client log.
Imports System.ComponentModel

Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraTreeList.Nodes


Imports JalraVex
Imports GalbeRio
Imports GalbeRio.ModMain
Imports dvdtls
Imports DevExpress.XtraEditors.Controls
Imports GalbeRio.Enums
Imports dvFilenameTemplate
Imports dvFilenameTemplate.ReFormattingFileNames
Partial Public Class frmScanJobs
    Inherits XtraForm

    ''' <summary>
    ''' to set the text from the combobox to the text editor
    ''' </summary>
    Private Sub settextpreview()
        ' Picks the prefix and suffix strings from the combo indexes, wraps the cleaned free text
        ' into a composite format with {0} for the prefix and {1} for the suffix, stores it in
        ' strCustomFlNmFrmt and renders the preview from it. An index with no branch, such as -1
        ' after a reset, leaves the string as Nothing. VB string comparison treats Nothing as
        ' equal to "" and String.Format prints it as empty, so that gives the same result as the
        ' "none" choice.
        Try

            Dim strpref, strsuffn As String
            ' Prefix index 0 means no prefix, 1 a date from setdate, 2 the raw file-name counter,
            ' 3 the current user name and 4 the machine name. The counter is converted here
            ' without padding, unlike the suffix counter below.
            If cmbPrefix.SelectedIndex = 0 Then
                strpref = ""

            ElseIf cmbPrefix.SelectedIndex = 1 Then
                strpref = setdate()

            ElseIf cmbPrefix.SelectedIndex = 2 Then
                strpref = iflnmcntr
            ElseIf cmbPrefix.SelectedIndex = 3 Then
                strpref = strUserName
            ElseIf cmbPrefix.SelectedIndex = 4 Then
                strpref = System.Environment.MachineName.ToString
            End If
            ' Suffix indexes are shifted by one against the prefix list and have no empty entry: 0
            ' is the date, 1 the padded counter, 2 the user name and 3 the machine name.
            If cmbSuffix.SelectedIndex = 0 Then
                strsuffn = setdate()
            ElseIf cmbSuffix.SelectedIndex = 1 Then


                Dim strNumber As String = iflnmcntr.ToString
                Dim padedsuffix As String
                ' Counters shorter than four digits are zero-filled to four, and longer ones get
                ' exactly one leading zero; 7 becomes "0007", 1234 becomes "01234" and 12345
                ' becomes "012345".
                If strNumber.Length >= 4 Then ' add 1 to zeros if length is >= 4
                    padedsuffix = strNumber.PadLeft(strNumber.Length + 1, "0"c)
                Else
                    padedsuffix = strNumber.PadLeft(4, "0"c) ' if length is less than 4 add 0 to make length 4
                End If

                strsuffn = padedsuffix
            ElseIf cmbSuffix.SelectedIndex = 2 Then
                strsuffn = strUserName
            ElseIf cmbSuffix.SelectedIndex = 3 Then
                strsuffn = System.Environment.MachineName.ToString
            End If
            ' An underscore separates the text from a part only when that part is non-empty, so no
            ' dangling separator appears. With prefix index 0, suffix index 1, counter 7 and text
            ' "Scan", the format is "{0}Scan_{1}" and the preview reads "Scan_0007".
            If strpref <> "" And strsuffn <> "" Then
                strCustomFlNmFrmt = "{0}_" + RemoveUnreadablechrs(txtFlNmText.Text) + "_{1}"
            ElseIf strpref = "" And strsuffn <> "" Then
                strCustomFlNmFrmt = "{0}" + RemoveUnreadablechrs(txtFlNmText.Text) + "_{1}"
            ElseIf strsuffn = "" And strpref <> "" Then
                strCustomFlNmFrmt = "{0}_" + RemoveUnreadablechrs(txtFlNmText.Text) + "{1}"
            ElseIf strpref = "" And strsuffn = "" Then
                strCustomFlNmFrmt = "{0}" + RemoveUnreadablechrs(txtFlNmText.Text) + "{1}"
            End If
            lblFlNmPreview.Text = String.Format(strCustomFlNmFrmt, strpref, strsuffn)

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub lkpscanjobs_EditValueChanged(sender As Object, e As EventArgs) Handles lkpscanjobs.EditValueChanged
        ' Restores a saved scan job into the form whenever the lookup points at a real row; an
        ' ItemIndex of -1 (no selection) leaves the controls as they are.
        Try
            If lkpscanjobs.ItemIndex <> -1 Then
                ' Held False while the controls are filled, so ChkAutoFile_CheckedChanged, which
                ' only acts when this flag or blnedit is set, skips the programmatic check changes
                ' below. It is set back to True only after the last field has been applied.
                blnscansetting_loaded = False
                ' Rows.Find looks up by the table's primary key, so the lookup's EditValue must
                ' hold that key. The same row is kept in drLkpup for the separator comparison
                ' further down.
                Dim dr1 As DataRow = dtscanSetting.Rows.Find(lkpscanjobs.EditValue)
                ' The separator choice and every file-naming control are cleared first, so nothing
                ' from the previously shown job survives when the new row leaves a field unset.
                rdgFlSep.SelectedIndex = -1
                drLkpup = dr1
                cmbPrefix.SelectedIndex = -1
                txtFlNmText.Text = ""
                cmbSuffix.SelectedIndex = -1
                cmbDateFormat.SelectedIndex = -1
                spnAutoIncr.EditValue = 0
                lblFlNmPreview.Text = ""
                ' Jobs that import from a folder show the source path and file types and use the
                ' folder options. Any other SCANFROM value is treated as a scanner job, and those
                ' folder options are cleared.
                If (dr1("SCANFROM").ToString = "FOLDER") Then
                    lblfolderpath.Text = dr1("FOLDERPATH").ToString
                    rdgScanjobs.SelectedIndex = 1
                    ' FILETYPE is a comma-separated list matched exactly against each item's
                    ' Description; "PDF,TIF" checks only the PDF and TIF items and unchecks the
                    ' rest.
                    Dim arrResult As String() = dr1("FILETYPE").ToString.Split(","c)

                    For Each itm As CheckedListBoxItem In cklstFileTypes.Items
                        If arrResult.Contains(itm.Description) Then
                            itm.CheckState = CheckState.Checked
                        Else
                            itm.CheckState = CheckState.Unchecked
                        End If
                    Next

                    chkDelSrcFiles.Checked = dr1("DELSRCFILE")
                    chkNewDocFile.Checked = dr1("NEWDOCPERFILE")
                    lblScanner.Text = ""
                Else
                    rdgScanjobs.SelectedIndex = 0
                    lblfolderpath.Text = ""
                    ' An empty SCANNER column is shown as the default device.
                    If dr1("SCANNER").ToString = "" Then
                        lblScanner.Text = "Default"
                    Else
                        lblScanner.Text = dr1("SCANNER").ToString
                    End If

                    For Each itm As CheckedListBoxItem In cklstFileTypes.Items
                        itm.CheckState = CheckState.Unchecked
                    Next
                    chkDelSrcFiles.Checked = False
                    chkNewDocFile.Checked = False
                End If


                If dr1("SCANUI") = True Then
                    chkScanUI.Checked = True
                Else : chkScanUI.Checked = False
                End If
                cmbscanmode.SelectedItem = dr1("SCANMODE").ToString
                ' QUALITY is matched by substring in the order 100, 150, 200, 300, 600, and the
                ' first hit picks the combo index, so "300" selects index 3. A value containing
                ' none of these leaves the quality combo unchanged.
                If dr1("QUALITY").ToString.Contains(100) Then
                    cmbquality.SelectedIndex = 0
                ElseIf dr1("QUALITY").ToString.Contains(150) Then
                    cmbquality.SelectedIndex = 1

                ElseIf dr1("QUALITY").ToString.Contains(200) Then
                    cmbquality.SelectedIndex = 2

                ElseIf dr1("QUALITY").ToString.Contains(300) Then
                    cmbquality.SelectedIndex = 3

                ElseIf dr1("QUALITY").ToString.Contains(600) Then
                    cmbquality.SelectedIndex = 4

                End If
                cmbpapersize.SelectedItem = dr1("PAPERSIZE").ToString

                cmbfileformat.SelectedItem = dr1("FILEFORMAT").ToString
                ' A FEEDER value of 1 selects the first radio option; any other value selects the
                ' second.
                If dr1("FEEDER") = 1 Then
                    rdgFeeder.SelectedIndex = 0
                Else
                    rdgFeeder.SelectedIndex = 1
                End If
                ' The folder blank-page check is reset up front because the branches below only
                ' ever set it to True.
                chkskipbankpage_folder.Checked = False
                ' A threshold of "-1" means blank-page skipping is off. Otherwise the value goes
                ' to the folder spinner or the scanner spinner, depending on SCANFROM.
                If dr1("SKIPBLANKPAGETHRESH") = "-1" Then
                    chkSkipBlnkPg.Checked = False
                Else
                    If (dr1("SCANFROM").ToString = "FOLDER") Then
                        chkskipbankpage_folder.Checked = True
                        spnblnpage_folder.EditValue = dr1("SKIPBLANKPAGETHRESH")
                    Else
                        chkSkipBlnkPg.Checked = True
                        spnblnkpg.EditValue = dr1("SKIPBLANKPAGETHRESH")
                    End If

                End If

                If (dr1("AUTODESKEW") = True) Then

                    chkautodeskew.Checked = True

                Else
                    chkautodeskew.Checked = False
                End If

                If (dr1("DUPLEXSCANNING") = True) Then

                    chkduplex.Checked = True

                Else
                    chkduplex.Checked = False
                End If
                ' For manual filing, DEF_FILE_NAME is "-1" for no automatic naming, "0" for the
                ' plain Document-n sequence, or four fields joined by "<". Those fields are prefix
                ' index, text, suffix index and date-format index, each index being "-1" when
                ' unset. For example, "2<Invoice<1<0" selects prefix 2, text "Invoice", suffix 1
                ' and date format 0.
                If dr1("FILLING_MANUAL") Then
                    If dr1("DEF_FILE_NAME") <> "-1" AndAlso dr1("DEF_FILE_NAME") <> "0" Then
                        ChkAutoFile.Checked = True
                        Dim arrResult As String() = dr1("DEF_FILE_NAME").ToString.Split(Convert.ToChar("<"))
                        If arrResult(0) <> "-1" Then
                            cmbPrefix.SelectedIndex = CInt(arrResult(0))
                        Else
                            cmbPrefix.SelectedIndex = -1
                        End If

                        txtFlNmText.Text = arrResult(1)
                        If arrResult(2) <> "-1" Then
                            cmbSuffix.SelectedIndex = CInt(arrResult(2))
                        Else
                            cmbSuffix.SelectedIndex = -1
                        End If

                        If arrResult(3) <> "-1" Then
                            cmbDateFormat.SelectedIndex = CInt(arrResult(3))
                        Else
                            cmbDateFormat.SelectedIndex = -1
                        End If

                        ' The full encoded string is kept in strDefFileNm; the other two branches
                        ' clear it.
                        strDefFileNm = dr1("DEF_FILE_NAME")
                    ElseIf dr1("DEF_FILE_NAME") = "0" Then
                        ChkAutoFile.Checked = True
                        strDefFileNm = ""
                        lblFlNmPreview.Text = "Document-1, Document-2, Document-3 ..."
                    Else
                        ' Only "-1" reaches this branch: naming is off, so the naming controls are
                        ' disabled as well as cleared.
                        ChkAutoFile.Checked = False
                        strDefFileNm = ""
                        cmbPrefix.Enabled = False
                        cmbSuffix.Enabled = False
                        txtFlNmText.Enabled = False
                        cmbDateFormat.Enabled = False
                        spnAutoIncr.Enabled = False
                        lblPrefx.Enabled = False
                        lblsuffix.Enabled = False
                        lblText.Enabled = False
                        lblDatefrmt.Enabled = False
                        lblCntrVal.Enabled = False

                        lblFlNmPreview.Text = ""
                        cmbPrefix.SelectedIndex = -1
                        txtFlNmText.Text = ""
                        cmbSuffix.SelectedIndex = -1
                        cmbDateFormat.SelectedIndex = -1
                        spnAutoIncr.EditValue = 0
                    End If

                    lblError.Visible = False
                    lblFlNmPreview.ForeColor = Color.Black
                    ' Index 0 of rdgFilling is the manual filing mode and index 1 the profile mode
                    ' set in the outer else branch.
                    rdgFilling.SelectedIndex = 0

                    ' A counter of -1 means none is stored, so naming restarts at 1 while the
                    ' spinner keeps the 0 set during the reset. When assigning the spinner changes
                    ' its value, spnAutoIncr_EditValueChanged runs and redraws the preview through
                    ' settextpreview. That is why the "0" case writes the Document-n text again
                    ' afterwards.
                    If dr1("FILE_NAME_COUNTER") <> -1 Then
                        iflnmcntr = dr1("FILE_NAME_COUNTER")

                        spnAutoIncr.EditValue = iflnmcntr
                        If dr1("DEF_FILE_NAME") = "0" Then lblFlNmPreview.Text = "Document-1, Document-2, Document-3 ..." Else settextpreview()
                    Else
                        iflnmcntr = 1
                    End If

                Else
                    ' Otherwise filing goes through a profile, whose ID is selected in lkpProfile.
                    rdgFilling.SelectedIndex = 1

                    lkpProfile.EditValue = dr1("FILLING_PROFILE").ToString
                End If
                ' THRESHOLD, BRIGHTNESS and CONTRAST each use -1 for "not set", which unchecks the
                ' option and sets its spinner to zero.
                If dr1("THRESHOLD") <> -1 Then
                    chkThreshold.Checked = True
                    spnthreshold.EditValue = dr1("THRESHOLD")
                Else
                    chkThreshold.Checked = False
                    spnthreshold.EditValue = 0

                End If
                ' Brightness and contrast share chkBrit_Contr, and the contrast test runs last, so
                ' it decides the check box. Brightness 50 with contrast -1 leaves it unchecked
                ' while the brightness spinner still shows 50.
                If dr1("BRIGHTNESS") <> -1 Then
                    chkBrit_Contr.Checked = True
                    spnbrightness.EditValue = dr1("BRIGHTNESS")
                Else
                    chkBrit_Contr.Checked = False
                    spnbrightness.EditValue = 0
                End If

                If dr1("CONTRAST") <> -1 Then
                    chkBrit_Contr.Checked = True
                    spncontrast.EditValue = dr1("CONTRAST")
                Else
                    chkBrit_Contr.Checked = False
                    spncontrast.EditValue = 0
                End If

                ' FILE_SEPTR -1 means no separation, "4" means the advanced barcode mode, and any
                ' other value is a radio index for simple separation. The barcode state is
                ' cleared, and dtScanBarcode_repository is rebuilt with just its two columns,
                ' before the stored index is applied.
                If (dr1("FILE_SEPTR") <> -1 And dr1("FILE_SEPTR") <> "4") Then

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


                    ' OPTION carries the extra setting for the chosen separator; for index 0 it is
                    ' the blank-page count.
                    strFlSepOption = dr1("OPTION")
                    rdgFlSep.SelectedIndex = dr1("FILE_SEPTR")
                    If blnedit Then

                        If rdgFlSep.SelectedIndex = 0 Then
                            spnBatBlnkPg.Enabled = True
                            spnPgs.Enabled = False
                            popBarcode.Enabled = False
                            popADR.Enabled = False
                        End If
                    End If

                    ' Because drLkpup is the row just loaded, this compares the stored separator
                    ' with the index the radio group now shows. When they agree, OPTION is parsed
                    ' with CInt, so "3" puts 3 in spnBatBlnkPg; otherwise 99 is used.
                    If rdgFlSep.SelectedIndex = 0 Then
                        If strFlSepOption <> "" Then

                            If drLkpup("FILE_SEPTR") = rdgFlSep.SelectedIndex Then
                                spnBatBlnkPg.EditValue = CInt(strFlSepOption)
                            Else
                                spnBatBlnkPg.EditValue = 99
                            End If
                        End If
                    End If

                Else

                    ' The advanced mode is restored only when MainModule.blnshowbarcode is on.
                    ' Otherwise, including a stored "4" with the flag off, the else branch clears
                    ' every separation setting.
                    If (MainModule.blnshowbarcode = True And dr1("FILE_SEPTR") = "4") Then
                        chkAdvBarcd.Checked = True
                        chkfilesep.Checked = False
                        strFlSepOption = dr1("OPTION")
                        setDTBarcode_Advanced(strFlSepOption)
                        filldtScanBarcode_repository()
                        ' The barcode mapping rows for this job are filtered by SCANSETTINGID, and
                        ' the first row's PROFILEID selects the barcode profile. Each row's
                        ' PROPERTYID is matched to a PROPID in dtprofbarcd, and that row's barcode
                        ' value and pass-on flag are copied across.
                        Dim sr As DataRow() = dtscan_barcodemap.Select("SCANSETTINGID=" & "'" + lkpscanjobs.EditValue.ToString + "'")
                        If sr.Count > 0 Then
                            lkpProfileBarcode.EditValue = sr(0)("PROFILEID")

                            For Each srd As DataRow In sr
                                Dim sv As DataRow() = dtprofbarcd.Select("PROPID=" & "'" & srd("PROPERTYID") & "'")
                                If sv.Count > 0 Then
                                    sv(0)("BARVAL") = srd("BARCODE_VALUES")
                                    sv(0)("PASSONVAL") = srd("PASSON")
                                End If
                            Next
                        Else
                            lkpProfileBarcode.EditValue = "-99"
                        End If
                        ' AcceptChanges marks the copied values as unchanged, so they count as the
                        ' loaded baseline rather than as pending edits.
                        dtprofbarcd.AcceptChanges()
                    Else
                        chkfilesep.Checked = False
                        intFlSepr = -1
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


                If dr1("PROG_INDICATOR") = True Then
                    chkHdIndi.Checked = True
                Else
                    chkHdIndi.Checked = False
                End If

                If (dr1("NEGATE") = True) Then
                    chkNeg.Checked = True
                Else
                    chkNeg.Checked = False
                End If
                If (dr1("OCR") = True) Then
                    chkOCR.Checked = True
                Else
                    chkOCR.Checked = False
                End If
                If dr1("LOCKED") = 1 Then
                    chkLocked.Checked = True
                Else
                    chkLocked.Checked = False
                End If
                strownerScan_Setting = dr1("OWNER").ToString

                If dr1("EDGEFILLUP") Then
                    chkEdgeFillup.Checked = True
                    ' EDGEFILLUP_SETTING holds eight comma-separated numbers: the left, right, top
                    ' and bottom margins, then the alpha, red, green and blue parts of the fill
                    ' colour in the order Color.FromArgb takes them. For example,
                    ' "10,10,5,5,255,255,255,255" gives those margins and opaque white.
                    Dim Edgeup As String() = dr1("EDGEFILLUP_SETTING").ToString.Split(Convert.ToChar(","))
                    spnLeft.EditValue = Edgeup(0)
                    spnRight.EditValue = Edgeup(1)
                    spnTop.EditValue = Edgeup(2)
                    spnbottom.EditValue = Edgeup(3)
                    clrEdgeFillup.Color = System.Drawing.Color.FromArgb(CInt(Edgeup(4)), CInt(Edgeup(5)), CInt(Edgeup(6)), CInt(Edgeup(7)))
                Else
                    chkEdgeFillup.Checked = False
                    clrEdgeFillup.Color = Color.White

                End If
                If dr1("POST_AUTODESKEW") Then
                    ChkDeskew.Checked = True
                Else
                    ChkDeskew.Checked = False
                End If
                ' And binds tighter than Or, so editing is allowed for any unlocked job, or for a
                ' locked one when the user owns it or is an admin. Deleting requires owner or
                ' admin whether or not the job is locked.
                If chkLocked.Checked And (strUserId = strownerScan_Setting Or DVImport.MainModule.blnIsAdmin) Or Not chkLocked.Checked Then
                    btneditjob.Enabled = True
                    If strUserId = strownerScan_Setting Or DVImport.MainModule.blnIsAdmin Then
                        btndeljob.Enabled = True
                    Else
                        btndeljob.Enabled = False
                    End If
                Else
                    btneditjob.Enabled = False
                    btndeljob.Enabled = False
                End If
                blnscansetting_loaded = True
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub ChkAutoFile_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAutoFile.CheckedChanged
        ' Reacts only after a job has finished loading or while editing. Turning naming on in edit
        ' mode enables the naming controls and resets the prefix to index 0 (no prefix). It also
        ' gives the date format a default of 0 when that combo is enabled but empty, then
        ' revalidates the name.
        Try
            If blnscansetting_loaded Or blnedit Then
                If ChkAutoFile.Checked Then


                    lblFlNmPreview.ForeColor = Color.Black
                    If blnedit Then

                        cmbPrefix.Enabled = True
                        cmbSuffix.Enabled = True
                        txtFlNmText.Enabled = True
                        lblsuffix.Enabled = True
                        lblText.Enabled = True

                        lblDatefrmt.Enabled = True
                        lblCntrVal.Enabled = True
                        lblPrefx.Enabled = True
                        cmbPrefix.SelectedIndex = 0
                        Enable_Disable_cmbdate_SpnAutoNum()
                        If cmbDateFormat.Enabled Then
                            If cmbDateFormat.SelectedIndex = -1 Then
                                cmbDateFormat.SelectedIndex = 0
                            End If
                        End If
                        lblFlNmPreview.Enabled = True
                        lblPreview.Enabled = True

                    End If


                    validateCustomName(False)

                Else
                    ' Turning naming off clears the stored pattern and every naming control. The
                    ' combo resets raise their SelectedIndexChanged handlers, but those check
                    ' ChkAutoFile.Checked, which is already False, so they do nothing.
                    strDefFileNm = ""
                    cmbPrefix.Enabled = False
                    cmbSuffix.Enabled = False
                    txtFlNmText.Enabled = False
                    cmbDateFormat.Enabled = False
                    spnAutoIncr.Enabled = False
                    lblPrefx.Enabled = False
                    lblsuffix.Enabled = False
                    lblText.Enabled = False
                    lblDatefrmt.Enabled = False
                    lblCntrVal.Enabled = False
                    lblPreview.Enabled = False
                    lblFlNmPreview.Text = ""
                    cmbPrefix.SelectedIndex = -1
                    txtFlNmText.Text = ""
                    cmbSuffix.SelectedIndex = -1
                    cmbDateFormat.SelectedIndex = -1
                    spnAutoIncr.EditValue = 0

                    lblError.Visible = False
                End If

            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub cmbPrefix_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPrefix.SelectedIndexChanged
        ' Prefix index 2 is the counter, so the counter is refreshed from the spinner before the
        ' preview is rebuilt. Outside edit mode the date and counter controls are left as they
        ' are.
        Try

            If ChkAutoFile.Checked Then
                If cmbPrefix.SelectedIndex = 2 Then
                    iflnmcntr = spnAutoIncr.EditValue
                End If
                settextpreview()
                If blnedit Then
                    Enable_Disable_cmbdate_SpnAutoNum()
                End If

                validateCustomName(False)
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub cmbSuffix_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSuffix.SelectedIndexChanged
        ' Follows the same flow as the prefix handler, but here the counter sits at suffix index
        ' 1.
        Try

            If ChkAutoFile.Checked Then
                If cmbSuffix.SelectedIndex = 1 Then
                    iflnmcntr = spnAutoIncr.EditValue
                End If
                settextpreview()
                If blnedit Then
                    Enable_Disable_cmbdate_SpnAutoNum()
                End If
                validateCustomName(False)

            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub cmbDateFormat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDateFormat.SelectedIndexChanged
        ' Unlike the other naming handlers, this one does not check ChkAutoFile, so it recomputes
        ' the preview and validation even when automatic naming is off.
        Try
            settextpreview()

            validateCustomName(False)

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub txtFlNmText_EditValueChanged(sender As Object, e As EventArgs) Handles txtFlNmText.EditValueChanged
        Try
            If ChkAutoFile.Checked Then

                settextpreview()

                validateCustomName(False)


            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub spnAutoIncr_EditValueChanged(sender As Object, e As EventArgs) Handles spnAutoIncr.EditValueChanged
        ' Runs for every spinner change, including those made while a job is loading, and copies
        ' the value into the shared counter before redrawing the preview. It does not call
        ' validateCustomName.
        Try

            iflnmcntr = spnAutoIncr.EditValue
            settextpreview()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub chkSkipBlnkPg_CheckedChanged(sender As Object, e As EventArgs) Handles chkSkipBlnkPg.CheckedChanged
        ' The blank-page controls are enabled or disabled only in edit mode; while a job is only
        ' being viewed, the check state changes without touching them.
        Try
            If blnedit Then
                If chkSkipBlnkPg.Checked = True Then

                    spnblnkpg.Enabled = True
                    lblskipblkpg.Enabled = True
                    lblpercent.Enabled = True
                Else
                    spnblnkpg.Enabled = False
                    lblskipblkpg.Enabled = False
                    lblpercent.Enabled = False
                End If
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

End Class
