' Saves a scan setting from the form's controls and switches the form between view and edit
' states. Save_ScanSetting copies each control into a new row of dtscanSetting and passes the
' values to the ADDSCANSETTING or UPDATESCANSETTING stored procedure through objdb; which one
' depends on whether scanid is "-1". It then puts the row into the local table and returns the
' form to view mode through Disable_All. Enable_All reopens controls only where their parent
' checkbox or choice is active, so values must be loaded before it runs; setdefaultvalues supplies
' the starting values for a new setting. scanid, strownerScan_Setting, strUserId and blnIsAdmin
' are shared state that decide the save path and who may edit, delete or lock.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars.Docking
Imports System.Data.SqlClient
Imports GalbeRio
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports Microsoft.Win32
Partial Public Class frmScanSettings
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Builds one row from the current control values and persists it. Field names and values are
    ''' two ArrayLists matched by position, so the 24 names below must stay in the same order as the
    ''' 24 values added further down. Adding one without the other shifts every later parameter. Any
    ''' exception, including a failing procedure call, is logged and skips all the form-state
    ''' changes after it.
    ''' </summary>
    Private Sub Save_ScanSetting()
        Try
            Dim dtrSaveScanSettings As DataRow
            Dim arrSaveFieldNames, arrSaveFieldValues As ArrayList
            arrSaveFieldNames = New ArrayList()
            arrSaveFieldValues = New ArrayList()

            ' The row comes from dtscanSetting only to get its schema. It is not part of the table
            ' until Rows.Add runs below.
            dtrSaveScanSettings = dtscanSetting.NewRow()


            arrSaveFieldNames.Add("SID")
            arrSaveFieldNames.Add("SNM")
            arrSaveFieldNames.Add("SMD")
            arrSaveFieldNames.Add("SQU")
            arrSaveFieldNames.Add("SPR")
            arrSaveFieldNames.Add("SFL")
            arrSaveFieldNames.Add("SDR")
            arrSaveFieldNames.Add("SKP")
            arrSaveFieldNames.Add("SAD")
            arrSaveFieldNames.Add("SDPLX")
            arrSaveFieldNames.Add("STHR")
            arrSaveFieldNames.Add("SBRI")
            arrSaveFieldNames.Add("SCONT")
            arrSaveFieldNames.Add("SPI")
            arrSaveFieldNames.Add("SRBRD")
            arrSaveFieldNames.Add("SRWBRD")
            arrSaveFieldNames.Add("SNEG")
            arrSaveFieldNames.Add("SOCR")
            arrSaveFieldNames.Add("SFLSEP")
            arrSaveFieldNames.Add("SOPT")
            arrSaveFieldNames.Add("SDEF")
            arrSaveFieldNames.Add("SFLNMCNTR")
            arrSaveFieldNames.Add("SLCK")
            arrSaveFieldNames.Add("SOWNER")

            ' scanid "-1" marks a setting that has never been saved, so a new ID comes from
            ' GETMAXNO. Otherwise the ID selected in the lookup is reused so the update targets
            ' the existing record.
            If scanid = "-1" Then
                dtrSaveScanSettings("SCAN_SETTING_ID") = GETMAXNO("SCANSETTING", "SC", 6)
                dtrSaveScanSettings("SCANSETTINGNAME") = txtScanSetting.Text
            Else
                dtrSaveScanSettings("SCAN_SETTING_ID") = lkpscansettings.EditValue

                dtrSaveScanSettings("SCANSETTINGNAME") = txtScanSetting.Text
            End If
            dtrSaveScanSettings("SCANMODE") = cmbscanmode.SelectedItem
            dtrSaveScanSettings("QUALITY") = cmbquality.SelectedItem
            dtrSaveScanSettings("PAPERSIZE") = cmbpapersize.SelectedItem
            dtrSaveScanSettings("FILEFORMAT") = cmbfileformat.SelectedItem

            ' Flags are stored as the strings "1" and "0". The first feeder option maps to "1" and
            ' any other selection maps to "0".
            If rdgFeeder.SelectedIndex = 0 Then
                dtrSaveScanSettings("FEEDER") = "1"
            Else
                dtrSaveScanSettings("FEEDER") = "0"
            End If

            ' An option that is switched off is stored as -1 instead of a value. A -1 in
            ' SKIPBLANKPAGETHRESH, THRESHOLD, BRIGHTNESS, CONTRAST, FILE_SEPTR, OPTION,
            ' DEF_FILE_NAME or FILE_NAME_COUNTER therefore means disabled, not a number.
            If chkSkipBlnkPg.Checked = True Then
                dtrSaveScanSettings("SKIPBLANKPAGETHRESH") = spnblnkpg.EditValue
            Else
                dtrSaveScanSettings("SKIPBLANKPAGETHRESH") = -1
            End If

            If chkautodeskew.Checked = True Then
                dtrSaveScanSettings("AUTODESKEW") = "1"
            Else
                dtrSaveScanSettings("AUTODESKEW") = "0"
            End If

            If chkduplex.Checked = True Then
                dtrSaveScanSettings("DUPLEXSCANNING") = "1"
            Else
                dtrSaveScanSettings("DUPLEXSCANNING") = "0"
            End If
            ' Threshold
            If chkThreshold.Checked = True Then
                dtrSaveScanSettings("THRESHOLD") = spnthreshold.EditValue
            Else
                dtrSaveScanSettings("THRESHOLD") = -1
            End If
            ' Brightness and contrast
            If chkBrit_Contr.Checked = True Then
                dtrSaveScanSettings("BRIGHTNESS") = spnbrightness.EditValue
                dtrSaveScanSettings("CONTRAST") = spncontrast.EditValue
            Else
                dtrSaveScanSettings("BRIGHTNESS") = -1
                dtrSaveScanSettings("CONTRAST") = -1

            End If
            If chkHdIndi.Checked = True Then
                dtrSaveScanSettings("PROG_INDICATOR") = "1"
            Else
                dtrSaveScanSettings("PROG_INDICATOR") = "0"
            End If

            If chkNeg.Checked = True Then
                dtrSaveScanSettings("NEGATE") = "1"
            Else
                dtrSaveScanSettings("NEGATE") = "0"
            End If
            If chkOCR.Checked = True Then
                dtrSaveScanSettings("OCR") = "1"
            Else
                dtrSaveScanSettings("OCR") = "0"
            End If

            ' FILE_SEPTR holds the separator choice index (0 to 3) and OPTION holds the value
            ' belonging to that choice, so OPTION has to be read together with FILE_SEPTR.
            ' intFlSepr keeps a copy of the index on the form.
            If chkfilesep.Checked = True Then
                dtrSaveScanSettings("FILE_SEPTR") = rdgFlSep.SelectedIndex
                intFlSepr = dtrSaveScanSettings("FILE_SEPTR")

                If rdgFlSep.SelectedIndex = 0 Then
                    dtrSaveScanSettings("OPTION") = spnBatBlnkPg.EditValue
                ElseIf rdgFlSep.SelectedIndex = 1 Then
                    dtrSaveScanSettings("OPTION") = spnPgs.EditValue
                ElseIf rdgFlSep.SelectedIndex = 2 Then
                    If chkSkipBarcodeSep.Checked = True Then
                        ' The barcode option is setBarcode's result followed by "<" and TRUE or
                        ' FALSE for the skip checkbox. For example, a result X with skip ticked is
                        ' stored as "X<TRUE". strFlSepOption keeps the stored text.
                        dtrSaveScanSettings("OPTION") = setBarcode(popBarcode.EditValue.ToString) & "<" & "TRUE"
                    Else
                        dtrSaveScanSettings("OPTION") = setBarcode(popBarcode.EditValue.ToString) & "<" & "FALSE"
                    End If

                    strFlSepOption = dtrSaveScanSettings("OPTION")
                ElseIf rdgFlSep.SelectedIndex = 3 Then
                    ' Index 3 stores strADRIDSelection exactly as it was built elsewhere on the
                    ' form.
                    dtrSaveScanSettings("OPTION") = strADRIDSelection

                End If
            Else
                dtrSaveScanSettings("FILE_SEPTR") = -1
                intFlSepr = dtrSaveScanSettings("FILE_SEPTR")
                dtrSaveScanSettings("OPTION") = -1
            End If

            ' The auto file name is packed as prefix index, cleaned text, suffix index and
            ' date-format index, joined by "<". With prefix 1, text "Inv", suffix 0 and date 2,
            ' the stored value is "1<Inv<0<2". A combo with nothing selected contributes -1.
            If ChkAutoFile.Checked = True Then
                Dim strFlNmTemp As String = cmbPrefix.SelectedIndex & "<"

                strFlNmTemp = strFlNmTemp & RemoveUnreadablechrs(txtFlNmText.Text) & "<"
                strFlNmTemp = strFlNmTemp & cmbSuffix.SelectedIndex & "<"

                strFlNmTemp = strFlNmTemp & cmbDateFormat.SelectedIndex
                dtrSaveScanSettings("DEF_FILE_NAME") = strFlNmTemp


                dtrSaveScanSettings("FILE_NAME_COUNTER") = spnAutoIncr.EditValue
            Else
                dtrSaveScanSettings("DEF_FILE_NAME") = "-1"
                dtrSaveScanSettings("FILE_NAME_COUNTER") = "-1"
            End If
            If chkLocked.Checked = True Then
                dtrSaveScanSettings("LOCKED") = 1
            Else
                dtrSaveScanSettings("LOCKED") = 0
            End If
            ' A new setting is owned by the current user, while an edited one keeps the owner
            ' already held in strownerScan_Setting.
            If scanid = "-1" Then
                dtrSaveScanSettings("OWNER") = strUserId
            Else
                dtrSaveScanSettings("OWNER") = strownerScan_Setting
            End If
            arrSaveFieldValues.Add(dtrSaveScanSettings("SCAN_SETTING_ID"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("SCANSETTINGNAME"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("SCANMODE"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("QUALITY"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("PAPERSIZE"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("FILEFORMAT"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("FEEDER"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("SKIPBLANKPAGETHRESH"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("AUTODESKEW"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("DUPLEXSCANNING"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("THRESHOLD"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("BRIGHTNESS"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("CONTRAST"))

            arrSaveFieldValues.Add(dtrSaveScanSettings("PROG_INDICATOR"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("RMV_BLK_BRDR"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("RMV_WHT_BRDR"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("NEGATE"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("OCR"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("FILE_SEPTR"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("OPTION"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("DEF_FILE_NAME"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("FILE_NAME_COUNTER"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("LOCKED"))
            arrSaveFieldValues.Add(dtrSaveScanSettings("OWNER"))
            ' After the insert, the new ID becomes scanid so the next save takes the update path.
            ' The lookup then replaces the name textbox.
            If scanid = "-1" Then
                objdb.storeProcedureNonQuery("ADDSCANSETTING", arrSaveFieldNames, arrSaveFieldValues)
                scanid = dtrSaveScanSettings("SCAN_SETTING_ID")
                dtscanSetting.Rows.Add(dtrSaveScanSettings)
                lkpscansettings.Visible = True
                lkpscansettings.EditValue = scanid
                txtScanSetting.Visible = False

            Else

                objdb.storeProcedureNonQuery("UPDATESCANSETTING", arrSaveFieldNames, arrSaveFieldValues)
                ' Rows.Find relies on a primary key on dtscanSetting. The old row is removed and
                ' AcceptChanges commits that removal before the new row is added under the same
                ' key.
                dtscanSetting.Rows.Remove(dtscanSetting.Rows.Find(dtrSaveScanSettings(0)))
                dtscanSetting.AcceptChanges()
                dtscanSetting.Rows.Add(dtrSaveScanSettings)
                ' drLkpup is pointed at the row now in the table, since its previous target was
                ' the row just removed.
                drLkpup = dtscanSetting.Rows.Find(dtrSaveScanSettings(0))

                lkpscansettings.Visible = True
                lkpscansettings.EditValue = scanid
                txtScanSetting.Visible = False
            End If
            ' When auto naming is off, these controls are cleared so a later edit starts blank.
            ' The saved row already holds -1 for these fields.
            If ChkAutoFile.Checked = False Then
                cmbPrefix.SelectedIndex = -1

                txtFlNmText.Text = ""

                cmbSuffix.SelectedIndex = -1

                cmbDateFormat.SelectedIndex = -1


                spnAutoIncr.EditValue = 0
            End If

            ' After saving, the form returns to view mode. Only Close and New are re-enabled in
            ' every case.
            Disable_All()
            btnClose.Enabled = True
            ' And binds tighter than Or, so this reads as (locked and owner-or-admin) or not
            ' locked. Anyone may edit an unlocked setting, but only the owner or an admin may edit
            ' a locked one. Delete is opened only for the owner or an admin. For an unlocked
            ' setting viewed by someone else, btnDelete keeps whatever state it already had.
            If chkLocked.Checked = True And (strUserId = strownerScan_Setting Or blnIsAdmin) Or chkLocked.Checked = False Then
                btnEdit.Enabled = True
                If (strUserId = strownerScan_Setting Or blnIsAdmin) Then
                    btnDelete.Enabled = True
                End If
            Else
                btnEdit.Enabled = False
                btnDelete.Enabled = False
            End If

            btnnew.Enabled = True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Appends the 16 barcode type names to arrbrcd in a fixed order. Each call appends them again,
    ''' so calling it twice duplicates the entries.
    ''' </summary>
    Private Sub addBrcdItems()
        Try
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


        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Only an OK close is checked. If auto naming is on and validateCustomName(True) leaves
    ''' blncustomfilename True, the close is cancelled and the form stays open. Any other result
    ''' closes without the check.
    ''' </summary>
    Private Sub ScanSettings_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then

                If ChkAutoFile.Checked = True Then
                    validateCustomName(True)
                    If blncustomfilename = True Then
                        e.Cancel = True
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Disables every setting control, its labels, and Save and Cancel, giving the view-mode state.
    ''' It does not touch Edit, Delete, New or Close, which callers set afterwards.
    ''' </summary>
    Private Sub Disable_All()
        Try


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


            cmbPrefix.Enabled = False

            txtFlNmText.Enabled = False

            cmbSuffix.Enabled = False

            cmbDateFormat.Enabled = False


            spnAutoIncr.Enabled = False



            btnSave.Enabled = False
            btnCancel.Enabled = False
            txtFlNmPreview.Enabled = False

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

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Reopens the editors for edit mode, but enables dependent controls only when their
    ''' controlling checkbox or choice is set. Apart from chkLocked it only ever sets Enabled to
    ''' True, so a dependent control left enabled earlier stays enabled. Calling Disable_All first
    ''' gives the expected state.
    ''' </summary>
    Private Sub Enable_All()
        Try


            ' Scan mode can be edited for every file format except the one at index 0.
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
            ' OCR is offered only for the file format at index 2.
            If cmbfileformat.SelectedIndex = 2 Then
                chkOCR.Enabled = True
            End If
            chkfilesep.Enabled = True

            If chkfilesep.Checked = True Then
                rdgFlSep.Enabled = True
                ' Only the editors for the selected separator index are opened, following the same
                ' index-to-OPTION mapping that Save_ScanSetting uses.
                If rdgFlSep.SelectedIndex = 0 Then
                    spnBatBlnkPg.Enabled = True
                    lblpercent1.Enabled = True
                ElseIf rdgFlSep.SelectedIndex = 1 Then
                    spnPgs.Enabled = True
                    lblFlSepPgs.Enabled = True
                ElseIf rdgFlSep.SelectedIndex = 2 Then
                    popBarcode.Enabled = True
                    chkSkipBarcodeSep.Enabled = True

                ElseIf rdgFlSep.SelectedIndex = 3 Then
                    popADR.Enabled = True
                    HlinkAdd.Enabled = True
                    lbladr.Enabled = True
                    SpnADR.Enabled = True
                End If

            End If
            ChkAutoFile.Enabled = True
            If ChkAutoFile.Checked = True Then
                cmbPrefix.Enabled = True
                lblPrefx.Enabled = True
                txtFlNmText.Enabled = True
                lblsuffix.Enabled = True
                lblText.Enabled = True
                cmbSuffix.Enabled = True
                ' Enabling the date format and counter controls is left to
                ' Enable_Disable_cmbdate_SpnAutoNum.
                Enable_Disable_cmbdate_SpnAutoNum()
                txtFlNmPreview.Enabled = True
                lblPreview.Enabled = True
            End If
            ' Only the owner or an admin may change the lock flag.
            If (strUserId = strownerScan_Setting Or blnIsAdmin) Then
                chkLocked.Enabled = True
            Else
                chkLocked.Enabled = False
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Resets the controls to the starting values for a new setting. Combo choices are set by
    ''' index, so changing an item list changes what these defaults select.
    ''' </summary>
    Private Sub setdefaultvalues()
        Try
            cmbscanmode.SelectedIndex = 2
            cmbfileformat.SelectedIndex = 2
            cmbpapersize.SelectedIndex = 2
            cmbquality.SelectedIndex = 2
            chkSkipBlnkPg.Checked = False
            chkfilesep.Checked = False
            ' -99 lies outside the indexes 0 to 3 that Save_ScanSetting and Enable_All branch on,
            ' so no separator editor is opened or saved for it.
            rdgFlSep.SelectedIndex = -99

            spnblnkpg.EditValue = 99

            spnthreshold.EditValue = 0
            spnbrightness.EditValue = 0
            spncontrast.EditValue = 0

            spnBatBlnkPg.EditValue = 0
            spnPgs.EditValue = 1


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
            txtFlNmPreview.ForeColor = Color.Black
            cmbDateFormat.Visible = True

            spnAutoIncr.Visible = True
            lblPrefx.Visible = True
            lblsuffix.Visible = True
            lblText.Visible = True
            lblDatefrmt.Visible = True
            lblCntrVal.Visible = True
            ' Auto naming starts ticked but with an empty prefix, text, suffix and date format.
            ' FormClosing validates the name on an OK close only while this box is ticked.
            ChkAutoFile.Checked = True
            pnlPreview.Location = New Point(4, 143)

            cmbPrefix.SelectedIndex = -1

            cmbDateFormat.SelectedIndex = -1

            txtFlNmText.Text = ""

            cmbSuffix.SelectedIndex = -1


            spnAutoIncr.EditValue = 0
            chkLocked.Checked = False

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

End Class
