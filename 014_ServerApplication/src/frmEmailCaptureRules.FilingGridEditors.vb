' Drives the property grids of the attachment and email filing views. In these grids a property
' can own several value rows: a head row carries the name and a plus icon, and each continuation
' row below it has DBNull in its name and plus cells. setPropGridColumns builds that layout from a
' table whose rows with the same PROPERTYID must be adjacent, binds the table to the grid and
' configures the columns. The click handler for the attachment view's plus and cross cells appends
' or removes continuation rows directly in the bound table. Both lookup handlers accept typed text
' by adding it as a new row of their editor's lookup table, and every routine logs exceptions
' through WriteLogServer, showing them only when show_error is set.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPrinting
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports DevExpress.Office.Utils
Imports DevExpress.XtraEditors.ButtonPanel
Imports System.Data.SqlClient
Partial Public Class frmEmailCaptureRules
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Turns a flat property table into the grouped layout and configures gvprofile's columns. The
    ''' button editor is chosen by comparing gvprofile with gvAttachment_Filing, so any other view
    ''' gets the email editors.
    ''' </summary>
    Private Sub setPropGridColumns(ByRef dttemp As DataTable, ByRef gdprofile As DevExpress.XtraGrid.GridControl, ByRef gvprofile As DevExpress.XtraGrid.Views.Grid.GridView)
        Try
            ' ADD and MINUS are Object columns so that they can hold icon images. The checks let a
            ' second call on the same table reuse them instead of failing on a duplicate column.
            If Not dttemp.Columns.Contains("ADD") Then
                Dim coladd As DataColumn = New DataColumn("ADD", System.Type.GetType("System.Object"))
                dttemp.Columns.Add(coladd)
            End If
            If Not dttemp.Columns.Contains("MINUS") Then
                Dim colMinus As DataColumn = New DataColumn("MINUS", System.Type.GetType("System.Object"))
                dttemp.Columns.Add(colMinus)
            End If
            ' Grouping compares each row only with the previous one, so rows of one PROPERTYID
            ' must be adjacent. Example: PROPERTYIDs 5, 5, 7 give rows 1 and 3 the plus icon and
            ' keep their names, while row 2 loses its name and plus and becomes a continuation
            ' row.
            Dim PrevPropertyid As String = ""
            For Each drr As DataRow In dttemp.Rows
                If PrevPropertyid <> "" Then
                    If drr("PROPERTYID") = PrevPropertyid Then
                        drr("PROPERTYNAME") = DBNull.Value
                        drr("ADD") = DBNull.Value
                    Else
                        PrevPropertyid = drr("PROPERTYID")
                        drr("ADD") = My.Resources.plusgreen
                    End If
                Else
                    PrevPropertyid = drr("PROPERTYID")
                    drr("ADD") = My.Resources.plusgreen
                End If
                ' Every row, head or continuation, gets the cross icon, so each value can be
                ' removed.
                drr("MINUS") = My.Resources.icon_cross
            Next
            gdprofile.DataSource = dttemp
            ' NullText " " makes DBNull cells, such as the ADD cell of continuation rows, show
            ' blank instead of the editor's default null text.
            repbtn_Add_minus_attach.NullText = " "
            repbtn_Add_minus_email.NullText = " "
            repbtn_Add_minus_attach.ShowMenu = False
            repbtn_Add_minus_email.ShowMenu = False
            If gvprofile Is gvAttachment_Filing Then
                gvprofile.Columns("ADD").ColumnEdit = repbtn_Add_minus_attach
                gvprofile.Columns("MINUS").ColumnEdit = repbtn_Add_minus_attach
            Else
                gvprofile.Columns("ADD").ColumnEdit = repbtn_Add_minus_email
                gvprofile.Columns("MINUS").ColumnEdit = repbtn_Add_minus_email
            End If
            ' DATATYPE, PROPERTYID, PROPERTYNAME, PROPERTYVALUE and REQUIREDFIELD are used without
            ' a check, so the table must have them. If one is missing, the exception is caught
            ' below and the rest of the setup is skipped.
            gvprofile.Columns("DATATYPE").Visible = False
            ' Columns that only some tables carry are hidden only when the view holds them.
            If gvprofile.Columns.Contains(gvprofile.Columns("EMAILFILLINGID")) Then
                gvprofile.Columns("EMAILFILLINGID").Visible = False
            End If
            ' With the UserDefined check style, a checked REQUIREDFIELD is drawn with image 0 of
            ' imgProfProp. The column is made read-only further down.
            repchkedit.Images = imgProfProp
            repchkedit.CheckStyle = CheckStyles.UserDefined
            repchkedit.ImageIndexChecked = 0
            gvprofile.Columns("REQUIREDFIELD").ColumnEdit = repchkedit
            gvprofile.Columns("PROPERTYID").Visible = False
            ' The resulting order is name, value, plus, cross, required.
            gvprofile.Columns("PROPERTYNAME").VisibleIndex = 0
            gvprofile.Columns("ADD").VisibleIndex = 2
            gvprofile.Columns("MINUS").VisibleIndex = 3
            gvprofile.Columns("REQUIREDFIELD").VisibleIndex = 4
            gvprofile.Columns("PROPERTYVALUE").VisibleIndex = 1
            gvprofile.Columns("PROPERTYNAME").OptionsColumn.AllowEdit = False
            gvprofile.Columns("PROPERTYNAME").OptionsColumn.AllowSize = True
            gvprofile.Columns("PROPERTYNAME").OptionsColumn.AllowFocus = False
            gvprofile.Columns("REQUIREDFIELD").OptionsColumn.AllowEdit = False
            gvprofile.Columns("REQUIREDFIELD").OptionsColumn.FixedWidth = True
            gvprofile.Columns("REQUIREDFIELD").OptionsColumn.AllowSize = False
            gvprofile.Columns("REQUIREDFIELD").OptionsColumn.AllowFocus = False
            gvprofile.Columns("PROPERTYVALUE").OptionsColumn.AllowEdit = True
            gvprofile.Columns("PROPERTYVALUE").OptionsColumn.AllowFocus = True
            gvprofile.Columns("ADD").OptionsColumn.AllowEdit = True
            gvprofile.Columns("ADD").OptionsColumn.FixedWidth = True
            gvprofile.Columns("ADD").OptionsColumn.AllowSize = False
            gvprofile.Columns("ADD").OptionsColumn.AllowSort = DefaultBoolean.False
            gvprofile.Columns("ADD").OptionsColumn.TabStop = False
            gvprofile.Columns("MINUS").OptionsColumn.AllowEdit = True
            gvprofile.Columns("MINUS").OptionsColumn.FixedWidth = True
            gvprofile.Columns("MINUS").OptionsColumn.AllowSize = False
            gvprofile.Columns("MINUS").OptionsColumn.AllowSort = DefaultBoolean.False
            gvprofile.Columns("MINUS").OptionsColumn.TabStop = False
            gvprofile.Columns("ADD").Width = 8
            gvprofile.Columns("MINUS").Width = 10
            gvprofile.Columns("PROPERTYNAME").Width = 65
            gvprofile.Columns("REQUIREDFIELD").Width = 10
            gvprofile.Columns("PROPERTYVALUE").Width = 80
            gvprofile.Columns("PROPERTYNAME").Caption = My.Resources.gvProfile_Col_PROPNM_Cap
            gvprofile.Columns("REQUIREDFIELD").Caption = My.Resources.gvProfile_Col_RQDFLD_Cap
            gvprofile.Columns("PROPERTYVALUE").Caption = My.Resources.gvProfile_Col_PROPVAL_Cap
            If gvprofile.Columns.Contains(gvprofile.Columns("PROFILEDESC")) Then
                gvprofile.Columns("PROFILEDESC").Visible = False
            End If
            If gvprofile.Columns.Contains(gvprofile.Columns("PROPERTYDESC")) Then
                gvprofile.Columns("PROPERTYDESC").Visible = False
            End If
            If gvprofile.Columns.Contains(gvprofile.Columns("PROFILENAME")) Then
                gvprofile.Columns("PROFILENAME").Visible = False
            End If
            If gvprofile.Columns.Contains(gvprofile.Columns("PROFILEID")) Then
                gvprofile.Columns("PROFILEID").Visible = False
            End If
            If gvprofile.Columns.Contains(gvprofile.Columns("FOLDERFILEID")) Then
                gvprofile.Columns("FOLDERFILEID").Visible = False
            End If
            gdprofile.Refresh()
        Catch ex As Exception
            ' Errors are always logged, but shown in a message box only when show_error is True.
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Accepts text typed into the email grid's lookup editor that matches no item. It adds the
    ''' text as a row of the editor's DataTable data source, so the text becomes a selectable item.
    ''' </summary>
    Private Sub repLkpupEditEmail_ProcessNewValue(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ProcessNewValueEventArgs) Handles repLkpupEdit_email.ProcessNewValue
        Try
            ' The editor is taken from gvEmail_filing's active editor, so a cell of that view must
            ' be in edit mode when this runs.
            Dim deditLkp As LookUpEdit = CType(gvEmail_filing.ActiveEditor, DevExpress.XtraEditors.LookUpEdit)
            Dim EmailPropertyid As String = gvEmail_filing.GetRowCellValue(gvAttachment_Filing.FocusedRowHandle, "PROPERTYID")
            Dim dtlkup As DataTable
            Dim dr As DataRow
            Dim newPID As String
            ' Empty text clears the selection. Setting Handled stops the editor from treating the
            ' text as an unknown value.
            If (e.DisplayValue = String.Empty) Then
                deditLkp.EditValue = Nothing
                e.Handled = True
            ElseIf e.DisplayValue.ToString.Trim() = String.Empty Then
                deditLkp.EditValue = Nothing
                e.Handled = True
                Return
            Else
                ' Text longer than 255 characters is cut to its first 255.
                If e.DisplayValue.ToString.Length > 255 Then
                    e.DisplayValue = e.DisplayValue.ToString.Substring(0, 255)
                End If
                ' Items are read and written by position: column 1 holds the display text and
                ' column 2 gets the same text. A column named "PID" receives the new id.
                dtlkup = CType(deditLkp.Properties.DataSource, DataTable)
                Dim dsrowcount As Integer
                ' dsrowcount counts the tables in dsEmailData. Both of its branches below assign
                ' the same PID and add the row in the same way.
                dsrowcount = dsEmailData.Tables.Count
                Dim itmcnt As Integer
                ' The first item of an empty lookup table gets PID 1 with no duplicate check.
                ' Every item added to a non-empty table gets 11111.
                If dtlkup.Rows.Count = 0 Then
                    newPID = 1
                ElseIf dsrowcount = 0 Then
                    newPID = 11111
                    ' The duplicate check ignores case and compares against the second column. A
                    ' match is handled without adding a row.
                    itmcnt = (From r As DataRow In dtlkup Where r(1).ToString.ToUpper() = e.DisplayValue.ToString.ToUpper() Select r).Count()
                    If itmcnt > 0 Then
                        e.Handled = True
                        Return
                    End If
                Else
                    newPID = 11111
                    ' Example: typing "invoice" when column 1 already holds "Invoice" compares
                    ' INVOICE with INVOICE and counts 1, so the handler returns without adding a
                    ' row.
                    itmcnt = (From r As DataRow In dtlkup Where r(1).ToString.ToUpper() = e.DisplayValue.ToString.ToUpper() Select r).Count()
                    If itmcnt > 0 Then
                        e.Handled = True
                        Return
                    End If
                End If
                If dsrowcount = 0 Then
                    dr = dtlkup.NewRow()
                    dr(1) = e.DisplayValue
                    dr(2) = e.DisplayValue
                    dr("PID") = newPID
                    dtlkup.Rows.Add(dr)
                    ' AcceptChanges marks the new row as Unchanged, so the lookup table keeps no
                    ' pending insert.
                    dtlkup.AcceptChanges()
                Else
                    dr = dtlkup.NewRow()
                    dr(1) = e.DisplayValue
                    dr(2) = e.DisplayValue
                    dr("PID") = newPID
                    dtlkup.Rows.Add(dr)
                    dtlkup.AcceptChanges()
                End If
                ' Handled True tells the editor the new value was dealt with, so it keeps the text
                ' instead of rejecting it.
                e.Handled = True
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Works the same way as the email handler, but for the attachment grid's lookup editor, read
    ''' from gvAttachment_Filing's active editor.
    ''' </summary>
    Private Sub repLkpupEditAttach_ProcessNewValue(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ProcessNewValueEventArgs) Handles repLkpupEdit_Attach.ProcessNewValue
        Try
            Dim deditLkp As LookUpEdit = CType(gvAttachment_Filing.ActiveEditor, DevExpress.XtraEditors.LookUpEdit)
            Dim EmailPropertyid As String = gvAttachment_Filing.GetRowCellValue(gvAttachment_Filing.FocusedRowHandle, "PROPERTYID")
            Dim dtlkup As DataTable
            Dim dr As DataRow
            Dim newPID As String
            If (e.DisplayValue = String.Empty) Then
                deditLkp.EditValue = Nothing
                e.Handled = True
            ElseIf e.DisplayValue.ToString.Trim() = String.Empty Then
                deditLkp.EditValue = Nothing
                e.Handled = True
                Return
            Else
                ' Text longer than 255 characters is cut to its first 255 before the duplicate
                ' check and the insert.
                If e.DisplayValue.ToString.Length > 255 Then
                    e.DisplayValue = e.DisplayValue.ToString.Substring(0, 255)
                End If
                dtlkup = CType(deditLkp.Properties.DataSource, DataTable)
                Dim dsrowcount As Integer
                dsrowcount = dsEmailData.Tables.Count
                Dim itmcnt As Integer
                ' An empty lookup table gives PID 1 without a duplicate check. Otherwise the PID
                ' is 11111 and a case-insensitive match on column 1 ends the handler without
                ' adding anything.
                If dtlkup.Rows.Count = 0 Then
                    newPID = 1
                ElseIf dsrowcount = 0 Then
                    newPID = 11111
                    itmcnt = (From r As DataRow In dtlkup Where r(1).ToString.ToUpper() = e.DisplayValue.ToString.ToUpper() Select r).Count()
                    If itmcnt > 0 Then
                        e.Handled = True
                        Return
                    End If
                Else
                    newPID = 11111
                    itmcnt = (From r As DataRow In dtlkup Where r(1).ToString.ToUpper() = e.DisplayValue.ToString.ToUpper() Select r).Count()
                    If itmcnt > 0 Then
                        e.Handled = True
                        Return
                    End If
                End If
                If dsrowcount = 0 Then
                    dr = dtlkup.NewRow()
                    dr(1) = e.DisplayValue
                    dr(2) = e.DisplayValue
                    dr("PID") = newPID
                    dtlkup.Rows.Add(dr)
                    dtlkup.AcceptChanges()
                Else
                    dr = dtlkup.NewRow()
                    dr(1) = e.DisplayValue
                    dr(2) = e.DisplayValue
                    dr("PID") = newPID
                    dtlkup.Rows.Add(dr)
                    dtlkup.AcceptChanges()
                End If
                e.Handled = True
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Handles both the plus and the cross cells of gvAttachment_Filing. The action depends on the
    ''' focused column's Name, colMINUS or colADD; any other column does nothing.
    ''' </summary>
    Private Sub repbtn_Add_minus_attach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles repbtn_Add_minus_attach.Click
        Try
            Dim dr As DataRow
            repbtn_Add_minus_attach.NullText = " "
            repbtn_Add_minus_email.NullText = " "
            Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = gvAttachment_Filing
            dr = gv.GetFocusedDataRow()
            ' A click with no focused data row does nothing.
            If dr Is Nothing Then
                Return
            End If
            Dim dtPrGrid As DataTable
            ' Rows are added to and removed from the bound DataTable itself, and the grid reflects
            ' the change through its binding.
            dtPrGrid = CType(gv.GridControl.DataSource, DataTable)
            If gv.FocusedColumn.Name = "colMINUS" Then
                If gvAttachment_Filing.GetRowCellValue(gv.FocusedRowHandle, "MINUS") Is DBNull.Value Then
                Else
                    ' A continuation row (one with no name) is deleted only if another row shares
                    ' its PROPERTYID, so a property always keeps at least one row.
                    If gvAttachment_Filing.GetRowCellValue(gv.FocusedRowHandle, "PROPERTYNAME") Is DBNull.Value Then
                        Dim itmcnt As Integer = (From r As DataRow In dtPrGrid Where r("PROPERTYID") = dr("PROPERTYID") Select r).Count()
                        If itmcnt > 1 Then
                            dtPrGrid.Rows.Remove(dr)
                        End If
                    Else
                        ' A head row must keep its name and plus icon, so the next row's value is
                        ' pulled up and that next row is removed instead. Example: a head "x"
                        ' followed by continuation "y" becomes one head row holding "y"; a head
                        ' with no continuation just has its value cleared to "".
                        Dim drNext As DataRow
                        Dim nextrwID As Integer
                        nextrwID = gv.FocusedRowHandle + 1
                        If gvAttachment_Filing.GetRowCellValue(nextrwID, "PROPERTYNAME") Is DBNull.Value Then
                            drNext = gv.GetDataRow(nextrwID)
                            ' If the next row's value is empty, the head keeps its own value and
                            ' only the empty row is removed.
                            If gvAttachment_Filing.GetRowCellValue(nextrwID, "PROPERTYVALUE").ToString() <> "" Then
                                Dim NxtPropVal As String = drNext("PROPERTYVALUE")
                                dr("PROPERTYVALUE") = NxtPropVal
                            End If
                            dtPrGrid.Rows.Remove(drNext)
                        Else
                            dr("PROPERTYVALUE") = ""
                        End If
                    End If
                    dtPrGrid.AcceptChanges()
                    gv.OptionsSelection.EnableAppearanceFocusedCell = False
                    gv.OptionsSelection.EnableAppearanceFocusedRow = False
                End If
            ElseIf gv.FocusedColumn.Name = "colADD" Then
                ' Continuation rows have DBNull in ADD, so only head rows can add values.
                If gvAttachment_Filing.GetRowCellValue(gv.FocusedRowHandle, "ADD") Is DBNull.Value Then
                Else
                    ' A head with an empty value adds nothing; it must be filled first.
                    If gvAttachment_Filing.GetRowCellValue(gv.FocusedRowHandle, "PROPERTYVALUE").ToString() = "" Then
                    Else
                        Dim rwindex As Integer = gv.FocusedRowHandle
                        ' rwindex becomes the position just after the property's last row. That is
                        ' one past the end when the head is the last row; otherwise it is the
                        ' first later row with a non-empty name. DBNull.ToString gives "", so
                        ' continuation rows are skipped.
                        If rwindex = gv.RowCount - 1 Then
                            rwindex = gv.FocusedRowHandle + 1
                        Else
                            Dim i As Integer = gv.FocusedRowHandle
                            For i = rwindex + 1 To gv.RowCount - 1
                                If gvAttachment_Filing.GetRowCellValue(i, "PROPERTYNAME").ToString() <> "" Then
                                    Exit For
                                End If
                            Next
                            ' If the loop finishes without Exit For, i ends at RowCount and the
                            ' new row is appended. Example: rows A head "x", A continuation "y", B
                            ' head, with row 0 focused, give rwindex 2.
                            rwindex = i
                        End If
                        ' A new row is added only when the property's last row has a non-blank
                        ' value, so each property has at most one empty value row waiting.
                        If gvAttachment_Filing.GetRowCellValue(rwindex - 1, "PROPERTYVALUE").ToString().Trim() <> "" Then
                            Dim drnew As DataRow = dtPrGrid.NewRow()
                            ' The new row copies every other column from the clicked head,
                            ' including PROPERTYID and REQUIREDFIELD. Its name, plus and value
                            ' stay DBNull, which makes it a continuation row of the same property.
                            For Each dtcol As DataColumn In dtPrGrid.Columns
                                If dtcol.ColumnName = "PROPERTYNAME" Then
                                    drnew(dtcol) = DBNull.Value
                                ElseIf dtcol.ColumnName = "MINUS" Then
                                    drnew(dtcol) = My.Resources.icon_cross
                                ElseIf dtcol.ColumnName = "ADD" Then
                                    drnew(dtcol) = DBNull.Value
                                ElseIf dtcol.ColumnName = "PROPERTYVALUE" Then
                                    drnew(dtcol) = DBNull.Value
                                Else
                                    drnew(dtcol) = dr(dtcol)
                                End If
                            Next
                            ' InsertAt treats a view row handle as a table position, so the view
                            ' must list rows in table order for the row to land inside its group.
                            dtPrGrid.Rows.InsertAt(drnew, rwindex)
                            dtPrGrid.AcceptChanges()
                            ' Focus moves to the new row's value cell, and that value is set to ""
                            ' rather than left as DBNull.
                            gv.SelectRow(rwindex)
                            gv.FocusedRowHandle = rwindex
                            gv.FocusedColumn = gv.Columns("PROPERTYVALUE")
                            gv.SetRowCellValue(rwindex, gv.Columns("PROPERTYVALUE"), "")
                            gv.OptionsSelection.EnableAppearanceFocusedCell = False
                            gv.OptionsSelection.EnableAppearanceFocusedRow = False
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
End Class
