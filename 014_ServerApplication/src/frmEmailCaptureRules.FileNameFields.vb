' Runs the email-filing step of the capture-rules form and part of the attachment step. An
' editable grid holds property rows that can be grouped and edited with per-row add and minus
' buttons. Before moving on, the handlers check the PDF filing location against the
' FOLDERSTRUCTURE table. They also append dynamic field tokens to a file name or a location path.
' The Click handlers record in previousEmailFocus and previousAtchFocus which box was clicked
' last, and the EditValueChanged handlers read it, so a target box must be clicked before a field
' is picked for the token to land there.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting.Caching
Imports DevExpress.XtraTreeList.Nodes
Imports System.Linq
Imports System.Data.OleDb
Imports DevExpress.XtraSpellChecker
Imports DevExpress.XtraRichEdit
Imports System.Data
Imports DevExpress.Spreadsheet
Imports System.IO.Path
Imports GalbeRio

Partial Public Class frmEmailCaptureRules
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Rows form groups: a row with a PROPERTYNAME heads a property, and the rows after it with a
    ''' null PROPERTYNAME hold extra values for it. The focused column decides the action: colMINUS
    ''' removes or clears a value, and colADD inserts a new value row into the focused row's group.
    ''' </summary>
    Private Sub repbtn_Add_minus_Email_Click(sender As Object, e As EventArgs) Handles repbtn_Add_minus_email.Click
        Try
            Dim dr As DataRow
            repbtn_Add_minus_email.NullText = " "
            With gvEmail_filing
                dr = .GetFocusedDataRow
                If dr IsNot Nothing Then
                    Dim dt As DataTable = .GridControl.DataSource
                    ' handles row deletion
                    If .FocusedColumn.Name = "colMINUS" Then
                        ' The button acts only on rows whose MINUS cell holds something. Rows
                        ' added by this handler always get the cross icon there.
                        If .GetRowCellValue(.FocusedRowHandle, "MINUS") IsNot DBNull.Value Then
                            ' This is an extra-value row. The count below covers all null-name
                            ' rows in the whole table, not just this group, so the last such row
                            ' in the table is never removed.
                            If .GetRowCellValue(.FocusedRowHandle, "PROPERTYNAME") Is DBNull.Value Then
                                Dim possiblefirstRowData = From r In dt Where r("PROPERTYNAME") Is DBNull.Value
                                If possiblefirstRowData.Select(Function(r) r).Count > 1 Then
                                    dt.Rows.Remove(dr)
                                End If
                            Else
                                ' On a head row, the next row's value is pulled up into the head
                                ' and that row is dropped. For example, head A="" followed by an
                                ' extra row "x" leaves A="x" and removes the extra row. If no
                                ' extra row follows, the head's value is simply cleared.
                                Dim rowHandle = .FocusedRowHandle + 1
                                If .GetRowCellValue(rowHandle, "PROPERTYNAME") Is DBNull.Value Then
                                    Dim newFilterdr = .GetDataRow(rowHandle)
                                    ' An empty extra value is not copied up, so the head keeps its
                                    ' own value, but the extra row is still removed.
                                    If .GetRowCellValue(rowHandle, "PROPERTYVALUE").ToString <> "" Then
                                        Dim temp As String = newFilterdr("PROPERTYVALUE")
                                        dr("PROPERTYVALUE") = temp
                                    End If
                                    dt.Rows.Remove(newFilterdr)
                                Else
                                    dr("PROPERTYVALUE") = ""
                                End If
                            End If
                            ' Commits the removals and edits so the table holds no pending row
                            ' states. Focus highlighting is then turned off so the clicked cell
                            ' does not stay marked.
                            dt.AcceptChanges()
                            .OptionsSelection.EnableAppearanceFocusedCell = False
                            .OptionsSelection.EnableAppearanceFocusedRow = False
                        End If
                        ' handles adding new row
                    ElseIf .FocusedColumn.Name = "colADD" Then
                        ' Rows added here get a null ADD cell, so only rows that already carry an
                        ' ADD value can add more. A value is added only when the focused row's own
                        ' value is non-blank.
                        If .GetRowCellValue(.FocusedRowHandle, "ADD") IsNot DBNull.Value Then
                            If .GetRowCellValue(.FocusedRowHandle, "PROPERTYVALUE").ToString <> "" Then
                                Dim newindex As Integer = .FocusedRowHandle
                                ' The new row goes at the end of the focused row's group. If the
                                ' focused row is last, it goes after it.
                                If newindex = .RowCount - 1 Then
                                    newindex = .FocusedRowHandle + 1
                                Else
                                    Dim nextRowIndex As Integer = .FocusedRowHandle
                                    ' Scans forward to the next head row. DBNull.ToString gives
                                    ' "", so extra rows are skipped. If no head follows, the For
                                    ' loop finishes with nextRowIndex = RowCount and the row is
                                    ' appended. Example: rows 0 head A, 1 extra, 2 head B;
                                    ' focusing row 0 stops the scan at 2, so the row is inserted
                                    ' before B.
                                    For nextRowIndex = newindex + 1 To .RowCount - 1
                                        If .GetRowCellValue(nextRowIndex, "PROPERTYNAME").ToString <> "" Then
                                            Exit For
                                        End If
                                    Next
                                    newindex = nextRowIndex
                                End If
                                ' The row just above the insertion point must have a value. This
                                ' stops a second blank extra row from being stacked in the same
                                ' group.
                                If .GetRowCellValue(newindex - 1, "PROPERTYVALUE").ToString.Trim() <> "" Then
                                    ' The new row copies every other column from the focused row.
                                    ' It gets the cross icon, a null name that marks it as an
                                    ' extra row, and null ADD and value cells.
                                    Dim newdr As DataRow = dt.NewRow()
                                    For Each column As DataColumn In dt.Columns
                                        If column.ColumnName = "PROPERTYNAME" Then
                                            newdr.Item(column) = DBNull.Value
                                        ElseIf column.ColumnName = "MINUS" Then
                                            newdr.Item(column) = My.Resources.icon_cross
                                        ElseIf column.ColumnName = "ADD" Then
                                            newdr.Item(column) = DBNull.Value
                                        ElseIf column.ColumnName = "PROPERTYVALUE" Then
                                            newdr.Item(column) = DBNull.Value
                                        Else
                                            newdr.Item(column) = dr(column)
                                        End If
                                    Next
                                    ' The table index is used as the grid row handle. The new row
                                    ' therefore lands at the intended grid position only while the
                                    ' view shows rows in table order.
                                    dt.Rows.InsertAt(newdr, newindex)
                                    dt.AcceptChanges()
                                    .SelectRow(newindex)
                                    .FocusedRowHandle = newindex
                                    ' Focuses the new row's value cell and sets the value to "",
                                    ' so the user can type the value straight away.
                                    .FocusedColumn = .Columns("PROPERTYVALUE")
                                    .SetRowCellValue(newindex, .Columns("PROPERTYVALUE"), "")
                                    .OptionsSelection.EnableAppearanceFocusedCell = False
                                    .OptionsSelection.EnableAppearanceFocusedRow = False
                                End If
                            End If
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            ' Every handler here passes the full exception text to WriteLogServer. It shows the
            ' text in a message box only when show_error is set.
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Steps back to the email tab (index 1), records it in currentTabPage, and hides the
    ''' attachment bar, which btnNext3 shows.
    ''' </summary>
    Private Sub btnPrevious3_Click(sender As Object, e As EventArgs) Handles btnPrevious3.Click
        Try
            Me.tcCaptureRules.SelectedTabPageIndex = 1
            currentTabPage = "Email"
            barAttachment.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnNext3_Click(sender As Object, e As EventArgs) Handles btnNext3.Click

        Try

            ' If the PDF option is on, both a filing location and a file name are required. With
            ' PDF off, the step goes straight to the attachment tab.
            If Me.cmbPDF.Checked = True And Me.btnEmailPDF.Text.Trim() = "" Then
                XtraMessageBox.Show(Message("EM15"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            ElseIf Me.cmbPDF.Checked Then

                If String.IsNullOrEmpty(Me.txtFilename.Text) Then
                    XtraMessageBox.Show(Message("EM29"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                ' Only the first path segment is checked, for example "Invoices" from
                ' "Invoices\<Sender>". It must exist as a FOLDERNAME whose FOLDERHEADER is null.
                ' Single quotes are doubled before the value goes into the SQL text.
                Dim FilingLocation As String = Me.btnEmailPDF.Text.Trim().ToString().Split("\"c).First().ToString()
                If CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME='" & FilingLocation.Replace("'", "''") & "' AND FOLDERHEADER IS NULL", False)) <= 0 Then
                    XtraMessageBox.Show(Message("EM28"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If


            ' Moves to the attachment tab (index 2) and shows the attachment bar.
            Me.tcCaptureRules.SelectedTabPageIndex = 2
            currentTabPage = "Attachment"
            barAttachment.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Records that the file name box was the last email target. cmbDynamicFields reads this value.
    ''' </summary>
    Private Sub txtFilename_Click(sender As Object, e As EventArgs) Handles txtFilename.Click
        Try
            previousEmailFocus = sender.Name
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub cmbDynamicFields_EditValueChanged(sender As Object, e As EventArgs) Handles cmbDynamicFields.EditValueChanged
        Try
            ' Any value other than "txtFilename", including one never set, sends the token to the
            ' filing location instead.
            If (previousEmailFocus = "txtFilename") Then
                txtFilename.Text = txtFilename.Text + cmbDynamicFields.SelectedItem.ToString()
            Else
                If String.IsNullOrEmpty(btnEmailPDF.Text) Then
                    XtraMessageBox.Show(Message("EM28"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                ElseIf (btnEmailPDF.Text.Trim().EndsWith("\")) Then

                    Dim FilingLocation As String = btnEmailPDF.Text.Trim().ToString().Substring(0, btnEmailPDF.Text.Trim().ToString().Length - 1)
                    FilingLocation = FilingLocation.Split("\"c).Last().ToString()

                    ' Unlike btnNext3, this lookup does not filter on FOLDERHEADER. Any folder of
                    ' that name lets the token be added.
                    If CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME='" & FilingLocation.Replace("'", "''") & "'", False)) > 0 Then
                        btnEmailPDF.Text = btnEmailPDF.Text + cmbDynamicFields.SelectedItem.ToString()
                    Else
                        ' A segment that is not a known folder is still accepted if it starts with
                        ' "<" or ends with ">", so a path can chain tokens. For example,
                        ' "Invoices\<Sender>" becomes "Invoices\<Sender>\<Field>".
                        If Not FilingLocation.StartsWith("<") And Not FilingLocation.EndsWith(">") Then
                            XtraMessageBox.Show(Message("EM28"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If

                        btnEmailPDF.Text = btnEmailPDF.Text + cmbDynamicFields.SelectedItem.ToString()


                    End If

                Else
                    ' With no trailing backslash, the same checks run on the last segment, and a
                    ' backslash is inserted before the token.
                    Dim FilingLocation As String = btnEmailPDF.Text.Trim().Split("\"c).Last().ToString()

                    If CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME='" & FilingLocation.Replace("'", "''") & "'", False)) > 0 Then
                        btnEmailPDF.Text = btnEmailPDF.Text + "\" + cmbDynamicFields.SelectedItem.ToString()
                    Else
                        If Not FilingLocation.StartsWith("<") And Not FilingLocation.EndsWith(">") Then
                            XtraMessageBox.Show(Message("EM28"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If

                        btnEmailPDF.Text = btnEmailPDF.Text + "\" + cmbDynamicFields.SelectedItem.ToString()


                    End If
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current location text in previousemailLocation. It also marks the location box as
    ''' the email target, so later field picks build onto the path.
    ''' </summary>
    Private Sub btnEmailPDF_Click(sender As Object, e As EventArgs) Handles btnEmailPDF.Click
        Try
            previousemailLocation = Me.btnEmailPDF.Text.Trim()
            previousEmailFocus = sender.Name
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Works like cmbDynamicFields_EditValueChanged for the attachment tab. The token goes to the
    ''' attachment name when that box was clicked last, and otherwise to the attachment location,
    ''' using the same folder and token checks.
    ''' </summary>
    Private Sub cmbDynamicAtch_EditValueChanged(sender As Object, e As EventArgs) Handles cmbDynamicAtch.EditValueChanged
        Try
            If (previousAtchFocus = "txtAttachmentName") Then
                txtAttachmentName.Text = txtAttachmentName.Text + cmbDynamicAtch.SelectedItem.ToString()
            Else
                ' An empty attachment location gets no token; message EM26 is shown instead.
                If String.IsNullOrEmpty(btnAttachmentBrowse.Text) Then
                    XtraMessageBox.Show(Message("EM26"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                ElseIf (btnAttachmentBrowse.Text.Trim().EndsWith("\")) Then
                    Dim FilingLocation As String = btnAttachmentBrowse.Text.Trim().ToString().Substring(0, btnAttachmentBrowse.Text.Trim().ToString().Length - 1)
                    FilingLocation = FilingLocation.Split("\"c).Last().ToString()

                    ' The stripped trailing segment must be a known folder or a "<...>" token
                    ' before the token is appended directly after the existing backslash.
                    If CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME='" & FilingLocation.Replace("'", "''") & "'", False)) > 0 Then
                        btnAttachmentBrowse.Text = btnAttachmentBrowse.Text + cmbDynamicAtch.SelectedItem.ToString()
                    Else
                        If Not FilingLocation.StartsWith("<") And Not FilingLocation.EndsWith(">") Then
                            XtraMessageBox.Show(Message("EM26"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If

                        btnAttachmentBrowse.Text = btnAttachmentBrowse.Text + cmbDynamicAtch.SelectedItem.ToString()

                    End If
                Else
                    ' With no trailing backslash, the last segment is checked the same way, and a
                    ' backslash is added before the token.
                    Dim FilingLocation As String = btnAttachmentBrowse.Text.Trim().Split("\"c).Last().ToString()
                    If CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME='" & FilingLocation.Replace("'", "''") & "'", False)) > 0 Then
                        btnAttachmentBrowse.Text = btnAttachmentBrowse.Text + "\" + cmbDynamicAtch.SelectedItem.ToString()
                    Else
                        If Not FilingLocation.StartsWith("<") And Not FilingLocation.EndsWith(">") Then
                            XtraMessageBox.Show(Message("EM26"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        btnAttachmentBrowse.Text = btnAttachmentBrowse.Text + "\" + cmbDynamicAtch.SelectedItem.ToString()
                    End If
                End If

            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current attachment location in previousattachLocation and makes the location box
    ''' the target for cmbDynamicAtch.
    ''' </summary>
    Private Sub btnAttachmentBrowse_Click(sender As Object, e As EventArgs) Handles btnAttachmentBrowse.Click
        Try
            previousattachLocation = Me.btnAttachmentBrowse.Text.Trim()
            previousAtchFocus = sender.Name
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Makes the attachment name box the target, so the next cmbDynamicAtch pick is appended to the
    ''' name.
    ''' </summary>
    Private Sub txtAttachmentName_Click(sender As Object, e As EventArgs) Handles txtAttachmentName.Click
        Try
            previousAtchFocus = sender.Name
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

End Class
