' Runs the scan-settings form's commands and controls. New, Edit, Delete and Close act on saved
' scan profiles, and the check boxes and combos switch their dependent fields on or off. Several
' handlers exit unless blnedit is set, and btnEdit_Click sets it, so fields only open during an
' edit. A change to a file-name part rebuilds the preview with settextpreview and then runs
' validateCustomName, which reports problems in lblError. Handlers wrapped in Try log exceptions
' with WriteLog instead of showing them.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports GalbeRio

Partial Public Class frmScanSettings

    Private Sub btnnew_Click(sender As Object, e As EventArgs) Handles btnnew.Click
        CopyFrom()
    End Sub

    ''' <summary>Edits the setting shown: its name in the text box, every field open, Save and Cancel the only commands.</summary>
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        Try
            ' scanid keeps the id of the profile being edited, because the lookup is hidden below
            ' and only its text is copied into txtScanSetting.
            scanid = lkpscansettings.EditValue
            btnSave.Enabled = True
            btnCancel.Enabled = True
            Enable_All()
            ' Until this is set, the check-box and file-format handlers exit early, and
            ' validateCustomName does nothing.
            blnedit = True
            btnEdit.Enabled = False
            btnDelete.Enabled = False
            btnnew.Enabled = False
            btnClose.Enabled = False
            txtScanSetting.Visible = True
            lkpscansettings.Visible = False
            txtScanSetting.Text = lkpscansettings.Text
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try
    End Sub

    ''' <summary>Deletes the setting shown (SCAN_SETTING), then shows the first one left, or the defaults.</summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Try
            ' Find needs a primary key on dtscanSetting. With nothing selected it returns Nothing
            ' and the handler stops.
            Dim drw As DataRow = dtscanSetting.Rows.Find(lkpscansettings.EditValue)
            If drw Is Nothing Then Exit Sub
            ' The database row is deleted first. If that call throws, the catch logs it and the
            ' table keeps the row.
            objdb.cmdExecuteNonQuery("DELETE FROM SCAN_SETTING WHERE SCAN_SETTING_ID=@SID", New ArrayList From {"SID"}, New ArrayList From {drw("SCAN_SETTING_ID")})
            dtscanSetting.Rows.Remove(drw)
            dtscanSetting.AcceptChanges()
            If dtscanSetting.Rows.Count > 0 Then
                ' Rows(0) is the first row in table order, which need not be the first name in the
                ' lookup's ascending sort.
                lkpscansettings.EditValue = dtscanSetting.Rows(0)("SCAN_SETTING_ID")
            Else
                lkpscansettings.EditValue = Nothing
                btnEdit.Enabled = False
                btnDelete.Enabled = False
                setdefaultvalues()
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>Automatic names: the naming fields open (first prefix) while editing, or are cleared.</summary>
    Private Sub ChkAutoFile_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAutoFile.CheckedChanged
        Try
            ' Checked changes that come before loading or editing leave the naming fields
            ' untouched.
            If Not (blnscansetting_loaded Or blnedit) Then Exit Sub
            For Each c As Control In New Control() {cmbPrefix, cmbSuffix, txtFlNmText, lblPrefx, lblsuffix, lblText, lblPreview, txtFlNmPreview}
                ' Outside editing, a ticked box still leaves every naming field disabled.
                c.Enabled = ChkAutoFile.Checked And blnedit
            Next
            If ChkAutoFile.Checked Then
                If blnedit Then
                    ' Prefix 0 is neither date nor counter. With no suffix chosen (-1), 0 - 1 = -1
                    ' matches, so validateCustomName shows the A298 error until a suffix is
                    ' picked.
                    cmbPrefix.SelectedIndex = 0
                    Enable_Disable_cmbdate_SpnAutoNum()
                End If
                validateCustomName(False)
            Else
                ' Clearing the combos below raises NamePart_Changed, which exits at once because
                ' the box is now unticked.
                strDefFileNm = ""
                cmbDateFormat.Enabled = False
                spnAutoIncr.Enabled = False
                lblDatefrmt.Enabled = False
                lblCntrVal.Enabled = False
                txtFlNmPreview.Text = ""
                cmbPrefix.SelectedIndex = -1
                txtFlNmText.Text = ""
                cmbSuffix.SelectedIndex = -1
                cmbDateFormat.SelectedIndex = -1
                spnAutoIncr.EditValue = 0
                lblError.Visible = False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try
    End Sub

    ''' <summary>A part of the name changed: the preview is built again and checked.</summary>
    Private Sub NamePart_Changed(sender As Object, e As EventArgs) Handles cmbPrefix.SelectedIndexChanged, cmbSuffix.SelectedIndexChanged, cmbDateFormat.SelectedIndexChanged, txtFlNmText.EditValueChanged
        Try
            If Not ChkAutoFile.Checked Then Exit Sub
            If sender Is cmbPrefix OrElse sender Is cmbSuffix Then
                ' Concatenating "" turns a Nothing value into "", so Val returns 0 instead of
                ' failing. Val also reads only the leading number.
                iflnmcntr = CInt(Val(spnAutoIncr.EditValue & ""))
                If blnedit Then Enable_Disable_cmbdate_SpnAutoNum()
            End If
            ' The preview is rebuilt before validation because the length check reads
            ' txtFlNmPreview.
            settextpreview()
            validateCustomName(False)
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try
    End Sub

    Private Sub spnAutoIncr_EditValueChanged(sender As Object, e As EventArgs) Handles spnAutoIncr.EditValueChanged
        ' The counter is stored even when automatic naming is off, and only the preview depends on
        ' the box.
        iflnmcntr = CInt(Val(spnAutoIncr.EditValue & ""))
        If ChkAutoFile.Checked Then settextpreview()
    End Sub

    Private Sub chkSkipBlnkPg_CheckedChanged(sender As Object, e As EventArgs) Handles chkSkipBlnkPg.CheckedChanged
        ' Outside editing, this handler changes nothing, and the fields keep their current enabled
        ' state.
        If Not blnedit Then Exit Sub
        spnblnkpg.Enabled = chkSkipBlnkPg.Checked
        lblskipblkpg.Enabled = chkSkipBlnkPg.Checked
        lblpercent.Enabled = chkSkipBlnkPg.Checked
    End Sub

    Private Sub chkThreshold_CheckedChanged(sender As Object, e As EventArgs) Handles chkThreshold.CheckedChanged
        If Not blnedit Then Exit Sub
        spnthreshold.Enabled = chkThreshold.Checked
        lblthresh.Enabled = chkThreshold.Checked
    End Sub

    Private Sub chkBrit_Contr_CheckedChanged(sender As Object, e As EventArgs) Handles chkBrit_Contr.CheckedChanged
        If Not blnedit Then Exit Sub
        For Each c As Control In New Control() {spnbrightness, spncontrast, lblbrigt, lblContrast}
            c.Enabled = chkBrit_Contr.Checked
        Next
    End Sub

    ''' <summary>The scan mode is open but for black-and-white TIFF, OCR only for PDF (A239), as the setting is saved.</summary>
    Private Sub cmbfileformat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbfileformat.SelectedIndexChanged
        If Not blnedit Then Exit Sub
        ' For example, index 1 opens the scan mode and closes OCR, and index 2 opens both.
        cmbscanmode.Enabled = cmbfileformat.SelectedIndex <> 0
        lblscanmode.Enabled = cmbscanmode.Enabled
        chkOCR.Enabled = cmbfileformat.SelectedIndex = 2
        ' Unticking keeps a disabled OCR box from being saved as on.
        If Not chkOCR.Enabled Then chkOCR.Checked = False
    End Sub

    ''' <summary>The barcode picker's result: the names of the barcodes ticked.</summary>
    Private Sub popBarcode_QueryResultValue(sender As Object, e As QueryResultValueEventArgs) Handles popBarcode.QueryResultValue
        Try
            ' The result is kept in strBarcdSel as well as the editor value, and the same text
            ' becomes the tooltip.
            strBarcdSel = BarcodesTicked(gvbarcode, dtBarcode)
            e.Value = strBarcdSel
            popBarcode.ToolTip = strBarcdSel
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try
    End Sub

    ''' <summary>A closed picker's ticks follow the barcodes it shows.</summary>
    Private Sub popBarcode_Closed(sender As Object, e As ClosedEventArgs) Handles popBarcode.Closed
        TickBarcodesShown(popBarcode.EditValue, dtBarcode)
        ' Unticking the select-all box raises chkSelBrcd_CheckedChanged, so TickAll runs with the
        ' box cleared.
        chkSelBrcd.Checked = False
    End Sub

    Private Sub chkSelBrcd_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelBrcd.CheckedChanged
        TickAll(chkSelBrcd, gvbarcode, dtBarcode, "BARBLN")
    End Sub

    Private Sub chkSelADR_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelADR.CheckedChanged
        TickAll(chkSelADR, gvADR, dtADR, "ADRBLN")
    End Sub

    ''' <summary>The match percentage goes with the ADR templates picked ("ids&lt;percent").</summary>
    Private Sub SpnADR_EditValueChanged(sender As Object, e As EventArgs) Handles SpnADR.EditValueChanged
        ' Only the text before the first "<" is kept. For example, "AD1,AD2<80" with the spinner
        ' at 90 becomes "AD1,AD2<90". An empty selection stays empty, so no percentage is stored
        ' without templates.
        If strADRIDSelection <> "" Then strADRIDSelection = strADRIDSelection.Split("<"c)(0) & "<" & SpnADR.EditValue.ToString
    End Sub

    ''' <summary>Makes a new ADR template (frmNewADR), then lists the templates again.</summary>
    Private Sub HlinkAdd_Click(sender As Object, e As EventArgs) Handles HlinkAdd.Click
        Try
            objfrmNewADR = New frmNewADR
            If objfrmNewADR.ShowDialog(Me) = DialogResult.OK Then
                ' The rows are cleared first so that refilling does not list each template twice.
                ' A cancelled dialog leaves the list as it was.
                dtADR.Rows.Clear()
                filltableadr_withThumbnail()
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try
    End Sub

    ''' <summary>The cross of an ADR template's row deletes the template.</summary>
    Private Sub repPicDel_Click(sender As Object, e As EventArgs) Handles repPicDel.Click
        Try
            ' The row acted on is the grid's focused row, not necessarily the one whose cross was
            ' clicked.
            DeleteFocusedADR(gvADR, dtADR)
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try
    End Sub

    Private Sub repPicDel_KeyPress(sender As Object, e As KeyPressEventArgs) Handles repPicDel.KeyPress
        ' Keys are swallowed so that typing in the delete cell cannot change it. Only a click
        ' deletes.
        e.Handled = True
    End Sub
End Class
