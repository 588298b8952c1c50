' Handles user interaction with the profile property grid gvProfile. The ADD/MINUS repository
' button inserts a blank continuation row under a property, or removes or clears a value. Custom
' drawing restyles property-name cells, hovering shows hints, and a double click opens the
' edit-profile dialog. Row edits go straight into the DataTable bound to gdProfile and are
' followed by AcceptChanges; then PropValChanged is raised and the focused row handle is restored.
' Most other handlers only re-raise the control's own events, and every handler logs exceptions
' through WriteLog, showing them only when show_error is set.
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.Repository
Imports DBOperation
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.Data.Filtering
Imports GalbeRio
Imports JalraVex


Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Italic font cached across CustomDrawCell calls. It is rebuilt only when the computed size or
    ''' the appearance's font family changes, and the previous instance is disposed then.
    ''' </summary>
    Private _propNameFont As Font

    ''' <summary>
    ''' Serves both Click and KeyPress and acts on the focused cell: colMINUS removes or clears a
    ''' value, colADD inserts a continuation row. It does nothing when no data row is focused.
    ''' </summary>
    Private Sub repbtn_Add_minus_Click(sender As Object, e As EventArgs) Handles repbtn_Add_minus.Click, repbtn_Add_minus.KeyPress
        Try
            repbtn_Add_minus.NullText = " "
            Dim profileselrow As DataRow = gvProfile.GetFocusedDataRow()
            If profileselrow Is Nothing Then
                Exit Sub
            End If

            Dim dt As DataTable = gdProfile.DataSource
            ' A DBNull MINUS cell means the row shows no minus icon, so nothing is removed there.
            If gvProfile.FocusedColumn.Name = "colMINUS" AndAlso gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "MINUS") IsNot DBNull.Value Then 'DelAddProp

                ' When blnShowDynProp is set, a row with PROPERTYFLAG "3" that is LOCKED cannot be
                ' changed by a non-admin.
                If blnShowDynProp And gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYFLAG").ToString() = "3" AndAlso (gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "LOCKED") = True And ISADMIN = False) Then
                    Exit Sub
                End If

                ' When dtExt_prop has rows, a live row may lose a value only if its PROPERTYID is
                ' in the list from GetLiveMasterPropIDs; otherwise Err_LiveDelVal is shown.
                If dtExt_prop.Rows.Count > 0 AndAlso gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "ISLIVE") = True Then
                    'DoesLive prop has prop in the grid.
                    Dim lstLiveProps As New ArrayList
                    lstLiveProps = GetLiveMasterPropIDs()
                    If Not lstLiveProps.Contains(gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYID").ToString()) Then
                        XtraMessageBox.Show(My.Resources.Err_LiveDelVal, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                End If

                ' Rows inserted by the ADD branch get a DBNull name, so an empty PROPERTYNAME
                ' marks a continuation row. It is removed only while more than one row shares its
                ' PROPERTYID. For example, property 12 with a named row and one extra row gives a
                ' count of 2, so the extra row goes.
                If String.IsNullOrEmpty(gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYNAME").ToString()) Then
                    ' Equals compares the boxed PROPERTYID values, so both must hold the same type
                    ' to match.
                    Dim first_reqfld_rows As EnumerableRowCollection(Of DataRow) = From n In dt Where n("PROPERTYID").Equals(profileselrow("PROPERTYID")) Select n
                    If first_reqfld_rows.Select(Function(n) n).Count > 1 Then
                        dt.Rows.Remove(profileselrow)
                        gvProfile.ClearColumnErrors()
                        dt.AcceptChanges()
                        ' The handle is saved before raising PropValChanged and restored
                        ' afterwards, so focus returns to the same handle whatever the event's
                        ' handlers do.
                        Dim row As Integer = gvProfile.FocusedRowHandle
                        RaiseEvent PropValChanged(gvProfile.FocusedRowHandle, gvProfile.Columns("PROPERTYVALUE"), gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYVALUE"))
                        gvProfile.FocusedRowHandle = row
                    End If
                Else
                    ' The row has a name, so it is not deleted here; its value is handled instead.
                    Dim gvRowID As Integer = gvProfile.FocusedRowHandle
                    ' With dtExt_prop populated, ClearDepenPropVals receives the focused
                    ' PROPERTYID and a fresh empty list.
                    If dtExt_prop.Rows.Count > 0 Then
                        'Deleting dependent profile properties with value'.
                        Dim PropID As String = gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYID")
                        Dim lstDependProps As New ArrayList
                        ClearDepenPropVals(PropID, lstDependProps)
                        dt.AcceptChanges()

                        Dim row As Integer = gvProfile.FocusedRowHandle
                        RaiseEvent PropValChanged(gvProfile.FocusedRowHandle, gvProfile.Columns("PROPERTYVALUE"), gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYVALUE"))
                        gvProfile.FocusedRowHandle = row

                    Else
                        If String.IsNullOrEmpty(gvProfile.GetRowCellValue(gvRowID, "PROPERTYNAME").ToString()) Then 'DelAddedFld


                            Dim SelRow As DataRow = gvProfile.GetDataRow(gvRowID)
                            Dim OldSelRowPropValue As String = ""
                            If gvProfile.GetRowCellValue(gvRowID, "PROPERTYVALUE").ToString <> "" Then
                                OldSelRowPropValue = SelRow("PROPERTYVALUE").ToString()
                                profileselrow("PROPERTYVALUE") = OldSelRowPropValue
                            End If
                            dt.Rows.Remove(SelRow)
                            gvProfile.ClearColumnErrors()
                            dt.AcceptChanges()

                            Dim row As Integer = gvProfile.FocusedRowHandle
                            ' The event reports the row above the removed one, with the value
                            ' copied from the removed row, or "" when that value was empty.
                            RaiseEvent PropValChanged(gvRowID - 1, gvProfile.Columns("PROPERTYVALUE"), OldSelRowPropValue)
                            gvProfile.FocusedRowHandle = row

                        Else 'SubProp
                            ' A named row keeps its place; only its PROPERTYVALUE is emptied.
                            profileselrow("PROPERTYVALUE") = ""
                            gvProfile.ClearColumnErrors()
                            dt.AcceptChanges()

                            Dim row As Integer = gvProfile.FocusedRowHandle
                            RaiseEvent PropValChanged(gvProfile.FocusedRowHandle, gvProfile.Columns("PROPERTYVALUE"), gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYVALUE")) '13552
                            gvProfile.FocusedRowHandle = row

                        End If
                    End If

                End If
                ' Focused cell and row highlighting is switched off after the change, in both
                ' branches.
                gvProfile.OptionsSelection.EnableAppearanceFocusedCell = False
                gvProfile.OptionsSelection.EnableAppearanceFocusedRow = False
            ElseIf gvProfile.FocusedColumn.Name = "colADD" AndAlso gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "ADD") IsNot DBNull.Value AndAlso gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYVALUE").ToString() <> "" Then 'Add

                ' The ADD branch runs only when the focused row already has a non-empty value.
                ' With dtExt_prop populated, live properties cannot get extra values.
                If dtExt_prop.Rows.Count > 0 Then
                    If gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "ISLIVE") = True Then
                        XtraMessageBox.Show(My.Resources.Err_LiveVal, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    'Check if the value in the cell is MasterProp value
                    Dim cnt As Integer = dtExt_prop.Select("DEPENDENTON LIKE '%" & gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYID").ToString & "%'").Count
                    ' The LIKE pattern matches the id text anywhere inside DEPENDENTON. For
                    ' example, PROPERTYID 5 counts for a DEPENDENTON of "15". Any match blocks
                    ' adding with Err_depindx.
                    If cnt > 0 Then
                        XtraMessageBox.Show(My.Resources.Err_depindx, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                End If

                ' targetRow becomes the handle just after the focused property's last continuation
                ' row, which is the first later row with a name. If none is found, the For
                ' variable ends at RowCount. Example: rows 0 "Name", 1 "", 2 "Color" with focus on
                ' 0 give targetRow 2. From the last row, targetRow is RowCount.
                Dim targetRow As Integer = gvProfile.FocusedRowHandle
                If targetRow = gvProfile.RowCount - 1 Then
                    targetRow = gvProfile.FocusedRowHandle + 1
                Else
                    Dim r As Integer = gvProfile.FocusedRowHandle
                    For r = targetRow + 1 To gvProfile.RowCount - 1
                        If gvProfile.GetRowCellValue(r, "PROPERTYNAME").ToString() <> "" Then Exit For
                    Next
                    targetRow = r
                End If

                ' If the property's last value row (targetRow - 1) is still blank, no further row
                ' is added, so empty rows do not stack up.
                If gvProfile.GetRowCellValue(targetRow - 1, "PROPERTYVALUE").ToString.Trim = "" Then
                    Exit Sub

                End If
                ' The new row has an empty name so it reads as a continuation, a MINUS icon, no
                ' ADD button, and an empty value. KEY takes the next uniquekey. Every other
                ' column, including PROPERTYID, is copied from the focused row.
                Dim newProfRow As DataRow = dt.NewRow()
                For Each col As DataColumn In dt.Columns
                    If col.ColumnName = "PROPERTYNAME" Then
                        newProfRow(col) = System.DBNull.Value
                    ElseIf col.ColumnName = "MINUS" Then
                        newProfRow(col) = My.Resources.icon_cross
                    ElseIf col.ColumnName = "ADD" Then
                        newProfRow(col) = System.DBNull.Value
                    ElseIf col.ColumnName = "PROPERTYVALUE" Then
                        newProfRow(col) = System.DBNull.Value
                    ElseIf col.ColumnName = "KEY" Then
                        uniquekey = uniquekey + 1
                        newProfRow(col) = uniquekey
                    Else
                        newProfRow(col) = profileselrow(col)
                    End If
                Next

                ' The view handle is converted to a DataTable index because the view order can
                ' differ from the table order. The new row then goes right after that index.
                Dim deletetter_idx As Integer = gvProfile.GetDataSourceRowIndex(targetRow - 1)

                dt.Rows.InsertAt(newProfRow, deletetter_idx + 1)
                dt.AcceptChanges()
                ' The inserted row appears at handle targetRow. It is selected and focused in
                ' PROPERTYVALUE, and its value is set to "" in place of DBNull.
                gvProfile.SelectRow(targetRow)
                gvProfile.FocusedColumn = gvProfile.Columns("PROPERTYVALUE")
                gvProfile.SetRowCellValue(targetRow, gvProfile.Columns("PROPERTYVALUE"), "")
                gvProfile.FocusedRowHandle = targetRow
                gvProfile.OptionsSelection.EnableAppearanceFocusedCell = False
                gvProfile.OptionsSelection.EnableAppearanceFocusedRow = False
            End If
        Catch ex As Exception
            ' The same pattern appears in every handler here: the full exception text is logged,
            ' and a message box appears only when show_error is true.
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Leaving the control is reported to the host as lostFocus_Profile.
    ''' </summary>
    Private Sub ProfileProperty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        Try
            RaiseEvent lostFocus_Profile()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub ProfileProperty_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private Sub ProfileProperty_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
    End Sub

    ''' <summary>
    ''' Only colPROPERTYNAME cells are restyled. The base size of 8.5 points is scaled by
    ''' _ScaleFactor, then cut by 10% above 1.25 and by 5% at exactly 1.25. For example, 1.5 gives
    ''' 11.475, 1.25 gives 10.09375, and 1.0 gives 8.5.
    ''' </summary>
    Private Sub gvProfile_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles gvProfile.CustomDrawCell
        Try
            If e.Column.Name = "colPROPERTYNAME" Then

                Dim custsize As Single = 1
                If _ScaleFactor > 1.25 Then
                    custsize = 8.5 * _ScaleFactor * 0.9
                ElseIf _ScaleFactor = 1.25 Then
                    custsize = 8.5 * _ScaleFactor * 0.95
                Else
                    custsize = 8.5 * _ScaleFactor
                End If

                If _propNameFont Is Nothing OrElse _propNameFont.Size <> custsize OrElse _propNameFont.FontFamily.Name <> e.Appearance.Font.FontFamily.Name Then
                    Dim oldFont As Font = _propNameFont
                    _propNameFont = New Font(e.Appearance.Font.FontFamily, custsize, FontStyle.Italic)
                    If oldFont IsNot Nothing Then oldFont.Dispose()
                End If
                e.Appearance.Font = _propNameFont
                ' A non-blank label that lacks a trailing colon gets ": " appended. Only the
                ' displayed text changes; the data does not.
                If e.DisplayText.Trim <> "" And Not e.DisplayText.Trim.EndsWith(":") Then

                    e.DisplayText = e.DisplayText & ": "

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
    ''' Right-button double clicks and link files are ignored; otherwise the edit dialog is opened.
    ''' </summary>
    Private Sub gdProfile_DoubleClick(sender As Object, e As EventArgs) Handles gdProfile.DoubleClick
        Dim info As New GridHitInfo
        Try
            If DXMouseEventArgs.GetMouseArgs(e).Button = MouseButtons.Right Then Exit Sub
            If Me.IsLinkFile = True Then
                Exit Sub
            End If
            gvProfile.CalcHitInfo(New Point(DXMouseEventArgs.GetMouseArgs(e).X, DXMouseEventArgs.GetMouseArgs(e).Y))
            Open_profile_popup()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Public, so callers can open the dialog without a click. It exits when AllowEdit is true or
    ''' the grid is empty, and it acts only when blnFillpropVal is set.
    ''' </summary>
    Public Sub Open_profile_popup()

        Try
            If Me.AllowEdit = True Then
                Exit Sub
            End If
            If gvProfile.RowCount = 0 Then
                Exit Sub
            End If
            If Me.blnFillpropVal = True Then
                ' For ids starting with "FD", editing is refused when IsAutoFillingApplied reports
                ' true for that id.
                If strFlFldrId.StartsWith("FD") Then
                    'Check metadata capture applied from DocAutomation of Agent
                    If (IsAutoFillingApplied(strFlFldrId)) Then
                        XtraMessageBox.Show(My.Resources.msgMetadataResctrict, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                End If
                Dim obj As frmEditProfile
                ' Editing needs the CREATEVERSION right on the item. On OK, RefreshGrid is raised
                ' with the same id so the host can reload.
                If FileFolderRight(strFlFldrId, RIGHTS.CREATEVERSION, Nothing) Then
                    obj = New frmEditProfile(strFlFldrId, ConString, strUserID, _ScaleFactor)
                    If obj.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        RaiseEvent RefreshGrid(strFlFldrId)
                    End If
                Else
                    XtraMessageBox.Show(My.Resources.msgPrivilege, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Sub
    Private Sub gdProfile_MouseMove(sender As Object, e As MouseEventArgs)
    End Sub

    ''' <summary>
    ''' Hints show only over a data row and column. REQUIREDFIELD is compared with True, while
    ''' UNIQUEVAL is compared as the string "True".
    ''' </summary>
    Private Sub gvProfile_MouseMove(sender As Object, e As MouseEventArgs) Handles gvProfile.MouseMove
        Try
            Dim view As GridView = CType(sender, GridView)
            If view Is Nothing Then Return
            Dim hi As GridHitInfo = view.CalcHitInfo(New Point(e.X, e.Y))

            If hi.InRow And hi.Column IsNot Nothing Then

                If view.GetRowCellValue(hi.RowHandle, "REQUIREDFIELD") = True And hi.Column.Name = "colREQUIREDFIELD" Then
                    ToolTipController1.ShowHint(My.Resources.ToolTip_ReqdFld, strDVTitleClient, ToolTipLocation.BottomCenter, Control.MousePosition)
                ElseIf view.GetRowCellValue(hi.RowHandle, "UNIQUEVAL").ToString = "True" And hi.Column.Name = "colUNIQUEVAL" Then
                    ToolTipController1.ShowHint(My.Resources.ToolTip_UniqueFld, strDVTitleClient, ToolTipLocation.BottomCenter, Control.MousePosition)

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
    ''' The host is told first, with this control as the argument. After that, the cell editor opens
    ''' when blnAllowEdit is true.
    ''' </summary>
    Private Sub gvProfile_GotFocus(sender As Object, e As EventArgs) Handles gvProfile.GotFocus
        Try
            RaiseEvent gotfocus_profile(Me)
            If blnAllowEdit = True Then
                gvProfile.ShowEditor()
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Clicking cmdCreateProfile only raises CreateProfile_linkClicked with the original sender and
    ''' arguments, leaving creation to the host.
    ''' </summary>
    Private Sub cmdCreateProfile_Click(sender As Object, e As EventArgs) Handles cmdCreateProfile.Click
        Try
            RaiseEvent CreateProfile_linkClicked(sender, e)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Grid mouse-up is passed to the host unchanged as gridprofile_mouseup.
    ''' </summary>
    Private Sub gvProfile_MouseUp(sender As Object, e As MouseEventArgs) Handles gvProfile.MouseUp
        Try
            RaiseEvent gridprofile_mouseup(sender, e)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Key-up in the grid is passed to the host unchanged as gridProfile_KeyUp.
    ''' </summary>
    Private Sub gvProfile_KeyUp(sender As Object, e As KeyEventArgs) Handles gvProfile.KeyUp
        Try
            RaiseEvent gridProfile_KeyUp(sender, e)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub gvProfile_CustomFilterDialog(sender As Object, e As CustomFilterDialogEventArgs)
    End Sub

End Class
