' Checks the dialog's current scan choices and returns False after showing one message at the
' first conflict found.
Imports DevExpress.XtraEditors

Partial Public Class frmScanSettings
    ''' <summary>The scan-job checks of this dialog's controls, as frmScanJobs makes them: format, OCR, barcode and ADR.</summary>
    Private Function validations() As Boolean
        Dim tag As String = Nothing
        ' The rules are tested in order and the first match wins, so at most one message appears
        ' even when several choices conflict.
        If cmbfileformat.SelectedIndex > 2 And chkfilesep.Checked Then
            tag = "A238"
        ElseIf cmbfileformat.SelectedIndex <> 2 And chkOCR.Checked Then
            tag = "A239"
        ElseIf rdgFlSep.SelectedIndex = 2 AndAlso CStr(popBarcode.EditValue & "") = "" Then
            tag = "A240"
        ElseIf rdgFlSep.SelectedIndex = 3 AndAlso CStr(popADR.EditValue & "") = "" Then
            tag = "A241"
        End If
        If tag Is Nothing Then Return True
        XtraMessageBox.Show(Me, Message(tag), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return False
    End Function
End Class
