' Event handlers and helpers for a profile-property editor built on DevExpress grids. The main
' grid gvProfile holds one row per property, keyed by PROPERTYID, with its value in PROPERTYVALUE.
' A second lookup grid lists the static values of a property and lets them be edited or deleted.
' Every handler reads the focused gvProfile row, calls the database through ObjDB, and then
' updates the grids and the dslkpstatic cache to match. That cache holds one DataTable per
' property id and is filled on first use. Each handler catches its own exceptions, writes them
' with WriteLog, and shows the full text only when show_error is set.
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Popup
Imports System.ComponentModel
Imports DevExpress.Export
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.Utils.Drawing
Imports System.Globalization
Imports GalbeRio.ModMain

Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl
#Region "Members"
#End Region

    ''' <summary>
    ''' Only clicks on a data cell in the Delete or Edit column do anything. Both columns check the
    ''' CREATEPROFILEPROPERTY right before touching the database, and a user without it gets a
    ''' message.
    ''' </summary>
    Private Sub gvlookup_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            Dim info As New GridHitInfo()
            Dim View As GridView = TryCast(sender, GridView)
            ' CalcHitInfo maps the mouse coordinates to a grid element, so the GridHitInfo created
            ' on the line above is simply replaced.
            info = View.CalcHitInfo(New Point(e.X, e.Y))
            If info.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.RowCell Then
                If info.Column.FieldName = "Delete" Then
                    focused_row = View.FocusedRowHandle
                    If Applicationright(APPRIGHT.CREATEPROFILEPROPERTY) Then
                        ' The key values come from the clicked row (info.RowHandle), not the
                        ' focused row. Single quotes are doubled so each value fits inside a SQL
                        ' string literal.
                        ObjDB.cmdExecuteNonQuery("DELETE FROM PROPERTYVALUE WHERE PID='" & View.GetRowCellValue(info.RowHandle, "PID").ToString.Replace("'", "''") & "' AND PROPERTYVALUE='" & View.GetRowCellValue(info.RowHandle, "P1").ToString.Replace("'", "''") & "'")
                        View.DeleteRow(info.RowHandle)
                        ' AcceptChanges clears the pending deletion so the table no longer carries
                        ' the removed row. If the DataSource is not a DataView, TryCast yields
                        ' Nothing and the exception goes to the catch block.
                        TryCast(View.DataSource, DataView).Table.AcceptChanges()
                    Else
                        XtraMessageBox.Show(My.Resources.Err_Insufficientrights_Static, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                ElseIf info.Column.FieldName = "Edit" Then
                    focused_row = View.FocusedRowHandle
                    ' The lookup grid may name its value column P1 or PROPERTYVALUE. Columns("P1")
                    ' returns Nothing when the column is missing, so Contains is False and the
                    ' next check runs; if neither column exists, P1 is kept.
                    Dim p1Column As String = "P1"
                    If View.Columns.Contains(View.Columns("P1")) Then
                        p1Column = "P1"
                    ElseIf View.Columns.Contains(View.Columns("PROPERTYVALUE")) Then
                        p1Column = "PROPERTYVALUE"
                    End If
                    ' The row whose text equals the AddNew resource is a placeholder and is never
                    ' edited.
                    If View.GetRowCellValue(info.RowHandle, p1Column).ToString <> My.Resources.AddNew Then
                        If Applicationright(APPRIGHT.CREATEPROFILEPROPERTY) Then
                            Dim OldValue As String = View.GetRowCellValue(info.RowHandle, p1Column).ToString.Trim
                            Dim PropId As String = "-1"
                            If View.Columns.Contains(View.Columns("PID")) Then
                                PropId = View.GetRowCellValue(info.RowHandle, "PID").ToString.Trim
                            Else
                                ' Without a PID column the key is found by the value text within
                                ' the focused profile row's property.
                                PropId = ObjDB.cmdExecuteScalar("SELECT PID FROM PROPERTYVALUE WHERE PROPERTYVALUE='" & OldValue.Replace("'", "''") & "' AND PROPERTYID='" & gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYID").ToString.Trim.Replace("'", "''") & "'", False)
                            End If


                            ' This PID is the property id of the focused gvProfile row, not the
                            ' key of the value. It names the table in the dslkpstatic cache.
                            Dim PID As String = gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYID").ToString.Trim
                            ' The cache is filled before the dialog opens, because the dialog is
                            ' given dslkpstatic.Tables(PID) directly.
                            If dslkpstatic.Tables.Contains(PID) = False Then
                                Filldslkpstatic(PID)
                            End If
                            Dim MyFrm As New frmAddStaticValue(frmAddStaticValue.Mode.EDIT, PropId, OldValue, dslkpstatic.Tables(PID))
                            If MyFrm.ShowDialog = Windows.Forms.DialogResult.OK Then
                                ' A blank entry, or one that differs from the old value only in
                                ' case, ends the edit with no message. For example, renaming "Red"
                                ' to "RED" changes nothing.
                                If MyFrm.glkpStatic.Text.Trim = "" Then Return
                                If MyFrm.glkpStatic.Text.Trim.ToUpperInvariant = OldValue.ToUpperInvariant Then Return
                                ' Parsing and reformatting PropId with the invariant culture turns
                                ' it into a plain integer literal, which is concatenated unquoted
                                ' into the SQL below. A PropId that is not an integer makes
                                ' Long.Parse throw before anything is written.
                                Dim PropKey As String = Long.Parse(PropId, NumberStyles.Integer, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
                                ' This counts other values of the same property that already have
                                ' the new text, leaving out this value's own key. For example, if
                                ' key 12 is renamed to "Blue" while key 15 already holds "Blue",
                                ' the count is 1 and the rename stops.
                                If CInt(ObjDB.cmdExecuteScalar("SELECT COUNT(PID)  FROM PROPERTYVALUE WHERE PROPERTYVALUE='" & MyFrm.glkpStatic.Text.Trim.Replace("'", "''") & "' AND PROPERTYID='" & PID.Replace("'", "''") & "' AND PID<>" & PropKey, False)) > 0 Then
                                    XtraMessageBox.Show(My.Resources.Err_DuplicateValue, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Return
                                End If
                                ' The value row is renamed first. Then UpdateFileData passes the
                                ' old text, new text and property id on, so stored data that uses
                                ' the value follows the new text.
                                ObjDB.cmdExecuteNonQuery("UPDATE PROPERTYVALUE SET PROPERTYVALUE='" & MyFrm.glkpStatic.Text.Trim.Replace("'", "''") & "' WHERE PID=" & PropKey)
                                UpdateFileData(OldValue, MyFrm.glkpStatic.Text.Trim, gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYID").ToString)
                                ' In P1 mode the lookup grid shows the cached table itself, so
                                ' only the cache row is changed. Both its P1 and P2 columns get
                                ' the new text.
                                If p1Column = "P1" Then
                                    Dim OldValueRow() As DataRow = dslkpstatic.Tables(PID).Select("PID=" & PropKey)
                                    If OldValueRow.Length > 0 Then
                                        OldValueRow(0).Item("P1") = MyFrm.glkpStatic.Text.Trim
                                        OldValueRow(0).Item("P2") = MyFrm.glkpStatic.Text.Trim
                                        ' AcceptChanges leaves the cached row unmodified, so the
                                        ' cache carries no pending edits.
                                        dslkpstatic.Tables(PID).AcceptChanges()
                                    End If
                                Else
                                    Dim dtp As DataTable = DirectCast(View.DataSource, DataView).Table
                                    ' The grid's own table is searched by the old text, and only
                                    ' the first match is renamed.
                                    Dim NewValueRow() As DataRow = dtp.Select("PROPERTYVALUE='" & OldValue.Replace("'", "''") & "'")
                                    If NewValueRow.Length > 0 Then
                                        NewValueRow(0).Item("PROPERTYVALUE") = MyFrm.glkpStatic.Text.Trim
                                        dtp.AcceptChanges()
                                    End If
                                    If dslkpstatic.Tables.Contains(PID) Then
                                        Dim OldValueRow() As DataRow = dslkpstatic.Tables(PID).Select("PID=" & PropKey)
                                        If OldValueRow.Length > 0 Then
                                            OldValueRow(0).Item("P1") = MyFrm.glkpStatic.Text.Trim
                                            OldValueRow(0).Item("P2") = MyFrm.glkpStatic.Text.Trim
                                            dslkpstatic.Tables(PID).AcceptChanges()
                                        End If
                                    End If
                                End If
                                ' CloseEditor commits any open in-place editor first, so that
                                ' editor cannot overwrite the new PROPERTYVALUE written on the
                                ' next line.
                                Me.gvProfile.CloseEditor()
                                Me.gvProfile.SetRowCellValue(Me.gvProfile.FocusedRowHandle, "PROPERTYVALUE", MyFrm.glkpStatic.Text.Trim)
                            End If
                        Else
                            XtraMessageBox.Show(My.Resources.Err_Insufficientrights_Static, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If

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
    ''' The stored procedure gets its parameters as two parallel lists, so each name and its value
    ''' must be added at the same position. Exceptions are logged and not passed on.
    ''' </summary>
    Private Function UpdateFileData(ByVal oldpropval As String, ByVal newpropval As String, ByVal propid As String) As Boolean
        Try
            Dim paramnames As New ArrayList
            Dim paramvalues As New ArrayList
            paramnames.Add("PRID")
            paramvalues.Add(propid)
            paramnames.Add("POLDVALUE")
            paramvalues.Add(oldpropval)
            paramnames.Add("PNEWVALUE")
            paramvalues.Add(newpropval)
            ObjDB.storeProcedureNonQuery("PRO_UPDATEINDEXES", paramnames, paramvalues)

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

    Private Sub gvProfile_InvalidRowException(ByVal sender As Object, ByVal e As InvalidRowExceptionEventArgs) Handles gvProfile.InvalidRowException
        ' NoAction stops the grid from showing its own error message when a row fails validation.
        e.ExceptionMode = DevExpress.XtraEditors.Controls.ExceptionMode.NoAction
    End Sub

    ''' <summary>
    ''' For rows whose UNIQUEVAL is "True", the chosen date is turned into a string with
    ''' String_to_Date and checked with UniqueVal. When UniqueVal returns True, both the editor and
    ''' the cell are cleared and Err_Uniqueval is shown.
    ''' </summary>
    Private Sub repDateedit_Closed(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ClosedEventArgs) Handles repDateedit.Closed
        Try
            Dim dat As DateEdit = CType(sender, DateEdit)
            ' The AndAlso chain skips rows with a null UNIQUEVAL and editors with no value, so an
            ' empty date is never checked.
            If gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "UNIQUEVAL") IsNot DBNull.Value AndAlso dat.EditValue IsNot DBNull.Value AndAlso gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "UNIQUEVAL").ToString = "True" Then
                Dim d As String = String_to_Date(dat.EditValue)
                If UniqueVal(gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYID"), d, True) Then
                    dat.EditValue = ""
                    XtraMessageBox.Show(My.Resources.Err_Uniqueval, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    gvProfile.SetFocusedRowCellValue(gvProfile.Columns("PROPERTYVALUE"), "")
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
    ''' One handler serves both the plain and the masked spin editor. Null input is switched on for
    ''' repspnedit on every call, whichever editor raised the event, so the value can be cleared to
    ''' Nothing below.
    ''' </summary>
    Private Sub repspnedit_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles repspnedit.Validating, repspnedit_msk.Validating
        Try
            repspnedit.AllowNullInput = DefaultBoolean.[True]
            Dim dat As SpinEdit = CType(sender, SpinEdit)
            If gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "UNIQUEVAL") IsNot DBNull.Value AndAlso dat.EditValue IsNot DBNull.Value AndAlso gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "UNIQUEVAL").ToString = "True" Then

                ' The numeric EditValue is passed to UniqueVal as it is, with no string conversion
                ' like the one in the date handler.
                If UniqueVal(gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYID"), dat.EditValue, True) Then
                    dat.EditValue = Nothing
                    ' e.Cancel is not set, so validation succeeds and CloseEditor commits the
                    ' cleared value into the cell before the message appears.
                    Me.gvProfile.CloseEditor()
                    XtraMessageBox.Show(My.Resources.Err_Uniqueval, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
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
    ''' For a value that fails the check, the editor is cleared to DBNull and committed, the cell is
    ''' set to Nothing, the message is shown, and the editor is cleared once more.
    ''' </summary>
    Private Sub repLkpupEdit_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles repLkpupEdit.Validating
        Try
            Dim glk As GridLookUpEdit = CType(sender, GridLookUpEdit)

            If gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "UNIQUEVAL") IsNot DBNull.Value AndAlso glk.EditValue IsNot DBNull.Value AndAlso gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "UNIQUEVAL").ToString = "True" Then
                If UniqueVal(gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYID"), glk.EditValue, True) Then
                    glk.EditValue = DBNull.Value
                    Me.gvProfile.CloseEditor()

                    gvProfile.SetRowCellValue(gvProfile.FocusedRowHandle, gvProfile.Columns("PROPERTYVALUE"), Nothing)
                    XtraMessageBox.Show(My.Resources.Err_Uniqueval, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    glk.EditValue = Nothing
                End If
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub lkpProfile_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles lkpProfile.Popup
        Try
            ' The popup form is reached through IPopupControl and made as wide as the lookup
            ' control, keeping its own height.
            Dim pen As PopupLookUpEditForm = DirectCast(DirectCast(lkpProfile, DevExpress.Utils.Win.IPopupControl).PopupWindow, PopupLookUpEditForm)
            pen.Size = New Size(lkpProfile.Size.Width, pen.Size.Height)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' When _ShowOnlyMandatoryRows is False, the handler returns without setting Handled, so the
    ''' grid's normal filtering applies. Otherwise rows whose REQUIREDFIELD is False are hidden, and
    ''' required rows still go through the normal filter.
    ''' </summary>
    Private Sub gvProfile_CustomRowFilter(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs) Handles gvProfile.CustomRowFilter
        Try
            If _ShowOnlyMandatoryRows = False Then Return
            ' GetRowHandle turns the data-source index given by the event into the row handle that
            ' GetRowCellValue expects.
            If gvProfile.GetRowCellValue(gvProfile.GetRowHandle(e.ListSourceRow), "REQUIREDFIELD") = False Then
                e.Visible = False
                e.Handled = True
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Runs GETALL with INTID fixed at 10, the folder id and the current user, and returns the row
    ''' count of the first result table. It returns -1 on any error, so callers can tell a failure
    ''' from a count of zero.
    ''' </summary>
    Public Function GetManualProfileCount(ByVal folderid As String) As Integer
        Try
            Dim paramNames As New ArrayList
            Dim paramValues As New ArrayList
            Dim ds1 As New DataSet
            paramNames.Add("INTID")
            paramNames.Add("FID")
            paramNames.Add("UID")
            paramValues.Add(10)
            paramValues.Add(folderid)
            paramValues.Add(strUserID)
            ds1 = ObjDB.storeProcedureDataset("GETALL", paramNames, paramValues, Nothing, Nothing, Nothing, Nothing)
            Return ds1.Tables(0).Rows.Count
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Counts the profiles of the folder's profile template whose PROFILEID is mapped to 'BASLOC'
    ''' in PROFILEPROPMAPPING. Like the manual count, it returns -1 on error.
    ''' </summary>
    Public Function GetAutoProfileCount(ByVal folderid As String) As Integer
        Try
            Dim strSQL As String = ""
            strSQL = "SELECT PT.PROFILEID,PT.DEFAULTPROFILE,P.PROFILENAME,P.PROFILEDESC,P.ISLIVE" & _
                    " FROM PROFILETEMPLATE PT INNER JOIN PROFILE P ON PT.PROFILEID=P.PROFILEID" & _
                    vbTab & " WHERE PT.PROFTEMPID = (SELECT PROFILEID FROM FOLDERSTRUCTURE WHERE FOLDERID = '" & Replace(folderid, "'", "''") & "')" & _
                    " AND PT.PROFILEID IN(SELECT PROFILEID  FROM PROFILEPROPMAPPING WHERE MAPPEDTO = 'BASLOC')"

            Return ObjDB.cmdDataTable(strSQL).Rows.Count
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Enter commits the text and moves focus down one row, unless the focus is already on the last
    ''' row. For example, with 5 rows, focus stays on handle 4.
    ''' </summary>
    Private Sub repDynProp_Text_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles repDynProp_Text.KeyDown
        Try
            If e.KeyData = Keys.Enter Then
                Me.gvProfile.CloseEditor()
                If gvProfile.FocusedRowHandle < gvProfile.RowCount - 1 Then
                    gvProfile.FocusedRowHandle = gvProfile.FocusedRowHandle + 1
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
    ''' File ids longer than 10 characters return at once and no audit row is written. Both enums
    ''' are sent as their Int32 values, and ActionFlg is 2 unless the caller gives another value.
    ''' </summary>
    Public Sub AddEvent(ByVal fileid As String, ByVal Ev As AuditEvent, ByVal Remarks As String, ByVal access As AuditAccess, Optional ByVal ActionFlg As Integer = 2)
        Dim paramnames As ArrayList
        Dim paramvalues As ArrayList
        Try
            If fileid.Length > 10 Then Exit Sub
            paramnames = New ArrayList
            paramvalues = New ArrayList
            paramnames.Add("FILEIDS")
            paramvalues.Add(fileid)
            paramnames.Add("USERID")
            paramvalues.Add(strUserID)
            paramnames.Add("EVENT")
            paramvalues.Add(Convert.ToInt32(Ev))
            paramnames.Add("FLG")
            paramvalues.Add(ActionFlg)
            paramnames.Add("REMARKS")
            paramvalues.Add(Remarks)
            paramnames.Add("ACCESS")
            paramvalues.Add(Convert.ToInt32(access))
            ObjDB.storeProcedureNonQuery("ADDAUDITEVENT", paramnames, paramvalues)
            paramnames = Nothing
            paramvalues = Nothing
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Saves the current profile values through META_SETDATA as two strings. The display string
    ''' looks like "Name: v1 | v2". The actual string looks like "id♠value♣id♠value", with ♠ joining
    ''' each property id to its value and ♣ separating rows.
    ''' </summary>
    Private Sub hypFav_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HyplblFav.Click
        Try
            Dim empty As Boolean = True
            ' Nothing is saved when every row's PROPERTYVALUE is blank.
            For i As Integer = 0 To Me.gvProfile.RowCount - 1
                If Me.gvProfile.GetRowCellValue(i, "PROPERTYVALUE").ToString.Trim <> "" Then
                    empty = False
                    Exit For
                End If
            Next
            If empty Then Exit Sub
            Dim finalString As String
            ' If no profile is picked in lkpProfile, the profile name is read from the database
            ' using the PROFILEID of grid row 0.
            If lkpProfile.Text = "" Then
                finalString = ObjDB.cmdExecuteScalar("SELECT PROFILENAME FROM PROFILE WHERE PROFILEID='" & Me.gvProfile.GetRowCellValue(0, "PROFILEID").ToString.Trim.Replace("'", "''") & "'", False) & ": "
            Else
                finalString = lkpProfile.Text & ": "
            End If
            Dim actualstring As String = ""
            For row As Short = 0 To CShort(Me.gvProfile.RowCount - 1)
                'Fetched values
                If actualstring = "" Then
                    actualstring = Me.gvProfile.GetRowCellValue(row, "PROPERTYID")
                    If Me.gvProfile.GetRowCellValue(row, "DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                        If Me.gvProfile.GetRowCellValue(row, "PROPERTYVALUE").ToString.Trim <> "" Then
                            actualstring = actualstring + "♠" + String_to_Date(Me.gvProfile.GetRowCellValue(row, "PROPERTYVALUE"))
                        Else : actualstring = actualstring + "♠"
                        End If
                    Else
                        actualstring = actualstring + "♠" + Me.gvProfile.GetRowCellValue(row, "PROPERTYVALUE").ToString.Trim + ""
                    End If

                Else
                    actualstring = actualstring & "♣" & Me.gvProfile.GetRowCellValue(row, "PROPERTYID")
                    If Me.gvProfile.GetRowCellValue(row, "DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                        If Me.gvProfile.GetRowCellValue(row, "PROPERTYVALUE").ToString.Trim <> "" Then
                            actualstring = actualstring + "♠" + String_to_Date(Me.gvProfile.GetRowCellValue(row, "PROPERTYVALUE").ToString)
                        Else : actualstring = actualstring + "♠"
                        End If
                    Else
                        actualstring = actualstring + "♠" + Me.gvProfile.GetRowCellValue(row, "PROPERTYVALUE").ToString.Trim + ""
                    End If
                End If
                'Display values
                If finalString <> "" Then
                    If Me.gvProfile.GetRowCellValue(row, "DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                        ' An empty date is left out of the display string, but it still keeps an
                        ' empty slot in the actual string.
                        If Me.gvProfile.GetRowCellValue(row, "PROPERTYVALUE").ToString.Trim <> "" Then
                            Dim curDate As Date = Me.gvProfile.GetRowCellValue(row, "PROPERTYVALUE")
                            finalString = finalString + String_to_Date(curDate) + " | "
                        End If
                    ElseIf Me.gvProfile.GetRowCellValue(row, "DATATYPE").ToString.ToUpper(Cl_En) = "USERGROUP" Then
                        ' USERGROUP rows use the editor's display text rather than the stored
                        ' value.
                        finalString = finalString + Me.gvProfile.GetRowCellDisplayText(row, "PROPERTYVALUE").ToString.Trim + " | "
                    Else
                        finalString = finalString + Me.gvProfile.GetRowCellValue(row, "PROPERTYVALUE").ToString.Trim + " | "
                    End If

                End If
            Next
            ' Removes the trailing separator: "P: A | B | " is trimmed to "P: A | B |", then
            ' TrimEnd drops the bar and a final Trim gives "P: A | B".
            If finalString.Trim.EndsWith("|") Then finalString = finalString.Trim.TrimEnd(New Char() {"|"c}).Trim

            ' arrParam1 and arrValue1 are shared lists. They are cleared before and after the
            ' call, so no leftover entries can shift the pairing of names and values.
            arrParam1.Clear()
            arrValue1.Clear()
            arrParam1.Add("INTID")
            arrParam1.Add("USERID")
            arrParam1.Add("DISPLAYVALUE")
            arrParam1.Add("ACTUALVALUE")
            arrParam1.Add("FILLINGTYPE")
            arrParam1.Add("PROFILEID")
            arrValue1.Add(0)
            arrValue1.Add(strUserID)
            arrValue1.Add(finalString)
            arrValue1.Add(actualstring)
            arrValue1.Add(2)
            arrValue1.Add(strProfId)
            ObjDB.storeProcedureNonQuery("META_SETDATA", arrParam1, arrValue1)
            arrParam1.Clear()
            arrValue1.Clear()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

End Class
