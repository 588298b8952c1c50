Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports GalbeRio.ModMain

Partial Public Class frmScanJobs

    ''' <summary>Deletes the job shown in the list (SCAN_SETTING and the job's barcode rows), then shows the first job left.</summary>
    Private Sub btndeljob_Click(sender As Object, e As EventArgs) Handles btndeljob.Click
        Try
            Dim drw As DataRow = dtscanSetting.Rows.Find(lkpscanjobs.EditValue)
            If drw Is Nothing Then Exit Sub
            Dim sid As String = drw("SCAN_SETTING_ID").ToString
            objdb.cmdExecuteNonQuery("DELETE FROM SCAN_SETTING WHERE SCAN_SETTING_ID=@SID", New ArrayList From {"SID"}, New ArrayList From {sid})
            objdb.cmdExecuteNonQuery("DELETE FROM SCAN_BARCODE WHERE SCAN_SETTING_ID=@SID", New ArrayList From {"SID"}, New ArrayList From {sid})
            objdb.cmdExecuteNonQuery("DELETE FROM SCAN_BARCODEMAP WHERE SCANSETTINGID=@SID", New ArrayList From {"SID"}, New ArrayList From {sid})
            For Each r As DataRow In dtscan_barcode.Select("SCAN_SETTING_ID='" & sid.Replace("'", "''") & "'")
                dtscan_barcode.Rows.Remove(r)
            Next
            For Each r As DataRow In dtscan_barcodemap.Select("SCANSETTINGID='" & sid.Replace("'", "''") & "'")
                dtscan_barcodemap.Rows.Remove(r)
            Next
            dtscanSetting.Rows.Remove(drw)
            dtscanSetting.AcceptChanges()
            If dtscanSetting.Rows.Count > 0 Then
                lkpscanjobs.EditValue = dtscanSetting.Rows(0)("SCAN_SETTING_ID")
            Else
                lkpscanjobs.EditValue = Nothing
                btneditjob.Enabled = False
                btndeljob.Enabled = False
                setdefaultvalues()
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.DB, ex)
        End Try
    End Sub

    ''' <summary>Picks the scanner (TWAIN source) the job scans with, as the scanner window's own link does.</summary>
    Private Sub hypSelscanner_Click(sender As Object, e As EventArgs) Handles hypSelscanner.Click
        Try
            If oGdPictureImaging.TwainSelectSource(Me.Handle) = True Then
                lblScanner.Text = oGdPictureImaging.TwainGetDefaultSourceName(Me.Handle)
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>The job scans with the default scanner (stored as an empty name).</summary>
    Private Sub hypclearscanner_Click(sender As Object, e As EventArgs) Handles hypclearscanner.Click
        lblScanner.Text = "Default"
    End Sub

    ''' <summary>The folder a folder job takes its files from.</summary>
    Private Sub hypSelectFolder_Click(sender As Object, e As EventArgs) Handles hypSelectFolder.Click
        Try
            Using d As New FolderBrowserDialog
                d.SelectedPath = lblfolderpath.Text
                If d.ShowDialog(Me) = DialogResult.OK Then lblfolderpath.Text = d.SelectedPath
            End Using
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>The barcode picker's result: the names of the barcodes ticked in its list.</summary>
    Private Sub popBarcode_QueryResultValue(sender As Object, e As QueryResultValueEventArgs) Handles popBarcode.QueryResultValue
        Try
            strBarcdSel = BarcodesTicked(gvbarcode, dtBarcode)
            e.Value = strBarcdSel
            popBarcode.ToolTip = strBarcdSel
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>A closed picker's ticks follow the barcodes it shows (a cancelled pick drops the ticks made).</summary>
    Private Sub popBarcode_Closed(sender As Object, e As ClosedEventArgs) Handles popBarcode.Closed
        Try
            TickBarcodesShown(popBarcode.EditValue, dtBarcode)
            chkselbrdcode.Checked = False
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub btnbarcodeok_Click(sender As Object, e As EventArgs) Handles btnbarcodeok.Click
        popBarcode.ClosePopup()
    End Sub

    ''' <summary>Ticks or unticks every barcode of the picker.</summary>
    Private Sub chkselbrdcode_CheckedChanged(sender As Object, e As EventArgs) Handles chkselbrdcode.CheckedChanged
        TickAll(chkselbrdcode, gvbarcode, dtBarcode, "BARBLN")
    End Sub

    ''' <summary>
    ''' The ADR picker's result: the names of the templates ticked; their ids and the match percentage (SpnADR) are
    ''' kept as the job's option, "ids&lt;percent", as the job is read back (rdgFlSep_SelectedIndexChanged).
    ''' </summary>
    Private Sub popADR_QueryResultValue(sender As Object, e As QueryResultValueEventArgs) Handles popADR.QueryResultValue
        Try
            gvadr.CloseEditor()
            gvadr.UpdateCurrentRow()
            Dim rows() As DataRow = dtADR.Select("ADRBLN=True")
            strselection = String.Join(", ", rows.Select(Function(r) r("ADRNAME").ToString))
            strADRIDSelection = String.Join(",", rows.Select(Function(r) r("ADRID").ToString))
            If strADRIDSelection <> "" Then strADRIDSelection &= "<" & SpnADR.EditValue.ToString
            e.Value = strselection
            popADR.ToolTip = strselection
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub btnADROK_Click(sender As Object, e As EventArgs) Handles btnADROK.Click
        popADR.ClosePopup()
    End Sub

    ''' <summary>Ticks or unticks every ADR template of the picker.</summary>
    Private Sub chkseladr_CheckedChanged(sender As Object, e As EventArgs) Handles chkseladr.CheckedChanged
        TickAll(chkseladr, gvadr, dtADR, "ADRBLN")
    End Sub

    ''' <summary>The match percentage goes with the templates picked.</summary>
    Private Sub SpnADR_EditValueChanged(sender As Object, e As EventArgs) Handles SpnADR.EditValueChanged
        If strADRIDSelection <> "" Then strADRIDSelection = strADRIDSelection.Split("<"c)(0) & "<" & SpnADR.EditValue.ToString
    End Sub

    ''' <summary>Makes a new ADR template (frmNewADR), then lists the templates again with the picked ones ticked.</summary>
    Private Sub HlinkAdd_Click(sender As Object, e As EventArgs) Handles HlinkAdd.Click
        Try
            objfrmNewADR = New frmNewADR
            If objfrmNewADR.ShowDialog(Me) = DialogResult.OK Then
                gvadr.CloseEditor()
                Dim picked As String = String.Join(",", dtADR.Select("ADRBLN=True").Select(Function(r) r("ADRID").ToString))
                dtADR.Rows.Clear()
                filltableadr_withThumbnail()
                setdtadr(picked)
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>The cross of an ADR template's row deletes the template.</summary>
    Private Sub repPicDel_Click(sender As Object, e As EventArgs) Handles repPicDel.Click
        Try
            DeleteFocusedADR(gvadr, dtADR)
        Catch ex As Exception
            WriteLogError(LogLocation.DB, ex)
        End Try
    End Sub

    ''' <summary>A key on the cross column edits nothing.</summary>
    Private Sub repPicDel_KeyPress(sender As Object, e As KeyPressEventArgs) Handles repPicDel.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>Advanced barcode separation and the plain document separation exclude each other (A390).</summary>
    Private Sub chkAdvBarcd_CheckedChanged(sender As Object, e As EventArgs) Handles chkAdvBarcd.CheckedChanged
        Try
            If Not blnedit Then Exit Sub
            If chkAdvBarcd.Checked And chkfilesep.Checked Then
                XtraMessageBox.Show(Me, Message("A390"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                chkAdvBarcd.Checked = False
                Exit Sub
            End If
            For Each c As Control In New Control() {lblBarcodetodetect, chkcmbBarcodes, lbldocsepbrcd, lkpbarcodeSep, chkSepBarcd, chkSkipBrcd, LabelControl1, lblSetuprules, btnSetupValBrkr, LabelControl2, LabelControl3, lkpProfileBarcode, gdbarcodemapping, lblPassonValMsg}
                c.Enabled = chkAdvBarcd.Checked
            Next
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub lkpbarcodeSep_EditValueChanged(sender As Object, e As EventArgs) Handles lkpbarcodeSep.EditValueChanged
        lkpbarcodeSep.ToolTip = lkpbarcodeSep.Text
    End Sub

    ''' <summary>The separator barcodes' second button clears them.</summary>
    Private Sub lkpbarcodeSep_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles lkpbarcodeSep.ButtonClick
        If lkpbarcodeSep.Properties.Buttons.IndexOf(e.Button) = 1 Then lkpbarcodeSep.EditValue = Nothing
    End Sub

    ''' <summary>
    ''' One value rule per barcode to read (dtscan_barcode: name, data type, rule), as the save joins them; a barcode
    ''' with a rule keeps it. The rules are shown one row a barcode: its separator (the Space or New line word, or a
    ''' text) and its number of parts; OK stores each as the scan reads a rule (parts, strseparator_2, separator) and
    ''' the barcode value list then offers the parts.
    ''' </summary>
    Private Sub btnSetupValBrkr_Click(sender As Object, e As EventArgs) Handles btnSetupValBrkr.Click
        Try
            Dim sid As String = If(scanid = "-1", "-1", CStr(lkpscanjobs.EditValue))
            Dim ids = dtscan_barcode.AsEnumerable().Select(Function(n) CInt(Val(n("BARCODEID").ToString)))
            Dim maxid As Integer = If(ids.Any(), ids.Max(), 0)
            For Each v As String In chkcmbBarcodes.Text.Split(","c)
                If v.Trim <> "" AndAlso dtscan_barcode.Select("SCAN_SETTING_ID='" & sid.Replace("'", "''") & "' AND BARCODENAME='" & v.Trim.Replace("'", "''") & "'").Length = 0 Then
                    maxid += 1
                    dtscan_barcode.Rows.Add(sid, maxid, v.Trim, "String", "")
                End If
            Next
            dtscan_barcode.AcceptChanges()
            Dim rows() As DataRow = dtscan_barcode.Select("SCAN_SETTING_ID='" & sid.Replace("'", "''") & "'")
            Dim rules As New DataTable
            rules.Columns.Add("Barcode") : rules.Columns.Add("Separator") : rules.Columns.Add("Parts", GetType(Integer))
            For Each r As DataRow In rows
                Dim f() As String = CStr(r("RULE") & "").Split(CChar(strseparator_2))
                rules.Rows.Add(r("BARCODENAME"), If(f.Length > 1, f(1), ""), CInt(Val(f(0))))
            Next
            Using dlg As New XtraForm With {.Text = "Value rules", .ClientSize = New Size(420, 200), .StartPosition = FormStartPosition.CenterParent, .MinimizeBox = False, .MaximizeBox = False}
                Dim gd As New DevExpress.XtraGrid.GridControl With {.Dock = DockStyle.Fill}
                Dim gv As New DevExpress.XtraGrid.Views.Grid.GridView(gd)
                Dim sep As New Repository.RepositoryItemComboBox
                sep.Items.AddRange(New Object() {My.Resources.SpaceSprtr, My.Resources.NewLineSprtr})
                gd.MainView = gv
                gd.DataSource = rules
                gv.OptionsView.ShowGroupPanel = False
                gv.Columns("Barcode").OptionsColumn.AllowEdit = False
                gv.Columns("Separator").ColumnEdit = sep
                dlg.Controls.AddRange(New Control() {gd, New SimpleButton With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}})
                If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                gv.CloseEditor()
            End Using
            For i As Integer = 0 To rows.Length - 1
                Dim s As String = CStr(rules.Rows(i)("Separator") & "")
                rows(i)("RULE") = If(s = "", "", CInt(Val(rules.Rows(i)("Parts") & "")) & strseparator_2 & s)
            Next
            dtscan_barcode.AcceptChanges()
            filldtScanBarcode_repository()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>The profile's indexes, each to take a barcode's value (dtprofbarcd: PROPID, PROPNAME, BARVAL, PASSONVAL).</summary>
    Private Sub lkpProfileBarcode_EditValueChanged(sender As Object, e As EventArgs) Handles lkpProfileBarcode.EditValueChanged
        Try
            dtprofbarcd.Rows.Clear()
            Dim prof As String = CStr(lkpProfileBarcode.EditValue & "")
            If prof <> "" AndAlso prof <> "-99" Then
                Dim dt As DataTable = objdb.cmdDataTable("SELECT P.PROFILEID, PR.PROPERTYID, PR.PROPERTYNAME FROM PROFILEPROPERTIES P INNER JOIN PROPERTIES PR ON P.PROPERTYID = PR.PROPERTYID ORDER BY P.SEQUENCE")
                For Each r As DataRow In dt.Select("PROFILEID='" & prof.Replace("'", "''") & "'")
                    dtprofbarcd.Rows.Add(r("PROPERTYID"), r("PROPERTYNAME"), "", False)
                Next
            End If
            dtprofbarcd.AcceptChanges()
            filldtScanBarcode_repository()
            gdbarcodemapping.DataSource = dtprofbarcd
            gvbarcodemapping.Columns("PROPID").Visible = False
            gvbarcodemapping.Columns("BARVAL").ColumnEdit = replkpbarval
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>A barcode value picked for an index is written to its row at once.</summary>
    Private Sub replkpbarval_EditValueChanged(sender As Object, e As EventArgs) Handles replkpbarval.EditValueChanged
        gvbarcodemapping.PostEditor()
    End Sub

    ''' <summary>The barcodes' profile must be the filing profile (A421): with advanced barcodes, it follows it.</summary>
    Private Sub lkpProfile_EditValueChanged(sender As Object, e As EventArgs) Handles lkpProfile.EditValueChanged
        If blnedit AndAlso blnshowbarcode AndAlso chkAdvBarcd.Checked Then lkpProfileBarcode.EditValue = lkpProfile.EditValue
    End Sub
End Class

''' <summary>The pickers of the scan-job dialogs (frmScanJobs, frmScanSettings): select all, results, ADR rows.</summary>
Friend Module ScanPickers
    ''' <summary>Ticks or unticks every row of a picker (its check column) when the user clicks the box.</summary>
    Sub TickAll(ByVal check As DevExpress.XtraEditors.CheckEdit, ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal rows As DataTable, ByVal column As String)
        If Not check.Focused Then Exit Sub
        view.CloseEditor()
        For Each r As DataRow In rows.Rows
            r(column) = check.Checked
        Next
    End Sub

    ''' <summary>The barcode picker's result: the names of the barcodes ticked in its list.</summary>
    Function BarcodesTicked(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal rows As DataTable) As String
        view.CloseEditor()
        view.UpdateCurrentRow()
        Return String.Join(",", rows.Select("BARBLN=True").Select(Function(r) r("BARNAME").ToString))
    End Function

    ''' <summary>A closed barcode picker's ticks follow the barcodes it shows.</summary>
    Sub TickBarcodesShown(ByVal shown As Object, ByVal rows As DataTable)
        Dim names() As String = CStr(shown & "").Split(","c)
        For Each r As DataRow In rows.Rows
            r("BARBLN") = names.Contains(r("BARNAME").ToString)
        Next
        rows.AcceptChanges()
    End Sub

    ''' <summary>The cross of an ADR template's row deletes the template (ADR) and its row.</summary>
    Sub DeleteFocusedADR(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal rows As DataTable)
        Dim dr As DataRow = view.GetFocusedDataRow()
        If dr Is Nothing Then Exit Sub
        objdb.cmdExecuteNonQuery("DELETE FROM ADR WHERE ADRID=@ADRID", New ArrayList From {"ADRID"}, New ArrayList From {dr("ADRID")})
        rows.Rows.Remove(dr)
        rows.AcceptChanges()
    End Sub
End Module
