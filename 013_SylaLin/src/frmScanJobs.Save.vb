' Rebuilds the in-memory barcode map for the current scan setting, then validates and saves the
' setting. The save handler rebuilds the map first, so the setting's old map rows are replaced by
' one row for each dtprofbarcd row with a non-empty BARVAL before validations runs.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraSpellChecker.Forms
Imports GalbeRio
Imports JalraVex

Partial Public Class frmScanJobs
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub updatescan_barcodemap()
        Dim drlst() As DataRow
        Try


            drlst = dtscan_barcodemap.Select("SCANSETTINGID='" & scanid & "'")
            If drlst.Count > 0 Then
                For i As Integer = drlst.Count - 1 To 0 Step -1
                    dtscan_barcodemap.Rows.Remove(drlst(i))
                Next
                ' AcceptChanges commits every pending change in the table, not only these
                ' removals.
                dtscan_barcodemap.AcceptChanges()
            End If

            Dim rndn As Random
            Dim propid As Integer

            rndn = New Random()

            For Each proprow As DataRow In dtprofbarcd.Rows
                If proprow("BARVAL").ToString <> "" Then
                    ' Next excludes its upper bound, so each MAPPEDID falls between -100000 and
                    ' -2, and two rows can get the same value.
                    propid = rndn.Next(-100000, -1)
                    Dim drwbardetadd As DataRow
                    drwbardetadd = dtscan_barcodemap.NewRow
                    drwbardetadd("SCANSETTINGID") = scanid
                    drwbardetadd("PROFILEID") = lkpProfileBarcode.EditValue
                    drwbardetadd("PROPERTYID") = proprow("PROPID")
                    drwbardetadd("BARCODE_VALUES") = proprow("BARVAL")
                    drwbardetadd("PASSON") = proprow("PASSONVAL")
                    drwbardetadd("MAPPEDID") = propid
                    dtscan_barcodemap.Rows.Add(drwbardetadd)
                End If
            Next
        Catch ex As Exception
            ' The error is logged and passed on, so the caller does not save a partly rebuilt map.
            WriteLogError(ModMain.LogLocation.DB, ex)
            Throw
        End Try
    End Sub


    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            updatescan_barcodemap()
            ' The setting is saved and blnedit cleared only when validations returns True; any
            ' error is logged here and not rethrown.
            If validations() Then
                Save_ScanSetting()
                blnedit = False
            End If
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.DB, ex)
        End Try
    End Sub


End Class
