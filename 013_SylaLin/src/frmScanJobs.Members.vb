Partial Public Class frmScanJobs
    ''' <summary>
    ''' The values the barcode-value lookup of the profile mapping offers: for each barcode picked for the job
    ''' (chkcmbBarcodes, comma-separated) its place among the barcodes read on a page, "BarcodeN" as the scan reads
    ''' BARCODE_VALUES, with N as BARCODEID.
    ''' </summary>
    Private Sub filldtScanBarcode_repository()
        dtScanBarcode_repository.Rows.Clear()
        If dtScanBarcode_repository.Columns.Count = 0 Then
            dtScanBarcode_repository.Columns.Add("BARCODE_VALUES")
            dtScanBarcode_repository.Columns.Add("BARCODEID")
        End If
        Dim i As Integer = 0
        For Each v As String In CStr(chkcmbBarcodes.EditValue & "").Split(","c)
            If v.Trim <> "" Then
                i += 1
                dtScanBarcode_repository.Rows.Add("Barcode" & i, i)
            End If
        Next
        dtScanBarcode_repository.AcceptChanges()
    End Sub
End Class
