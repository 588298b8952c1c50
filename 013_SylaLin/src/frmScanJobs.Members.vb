Partial Public Class frmScanJobs
    ''' <summary>
    ''' The values the barcode-value lookup of the profile mapping offers: for each barcode picked for the job
    ''' (chkcmbBarcodes, comma-separated) its place among the barcodes read on a page, "BarcodeN" as the scan reads
    ''' BARCODE_VALUES, with N as BARCODEID, then "BarcodeN_M" for each part M of the Nth barcode's value rule.
    ''' </summary>
    Private Sub filldtScanBarcode_repository()
        dtScanBarcode_repository.Rows.Clear()
        If dtScanBarcode_repository.Columns.Count = 0 Then
            dtScanBarcode_repository.Columns.Add("BARCODE_VALUES")
            dtScanBarcode_repository.Columns.Add("BARCODEID")
        End If
        Dim rules() As DataRow = dtscan_barcode.Select("SCAN_SETTING_ID='" & If(scanid = "-1", "-1", CStr(lkpscanjobs.EditValue & "")).Replace("'", "''") & "'")
        Dim i As Integer = 0
        For Each v As String In CStr(chkcmbBarcodes.EditValue & "").Split(","c)
            If v.Trim <> "" Then
                i += 1
                dtScanBarcode_repository.Rows.Add("Barcode" & i, i)
                For m As Integer = 1 To If(i > rules.Length, 0, CInt(Val(CStr(rules(i - 1)("RULE") & "").Split(CChar(strseparator_2))(0))))
                    dtScanBarcode_repository.Rows.Add("Barcode" & i & "_" & m, i)
                Next
            End If
        Next
        dtScanBarcode_repository.AcceptChanges()
    End Sub
End Class
