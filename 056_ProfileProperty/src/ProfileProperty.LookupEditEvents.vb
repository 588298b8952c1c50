' Handles events from the grid lookup editors that edit property values in the profile grid
' gvProfile. The CloseUp handler works only on rows whose DATATYPE is STATIC. When the user picks
' the add-new entry and has the create right, it opens frmAddStaticValue, stores the value through
' AddStatcValuetoDB, and adds it either to the cached table in dslkpstatic or to the editor's own
' data source. ProcessNewValue appends typed text to the editor's data source and sets the shared
' flag blnprocessnewvaluefired. The next CloseUp reads that flag to choose between the popup
' result and the typed text, then clears it.
Imports System.Data.SqlClient
Imports DBOperation
Imports GalbeRio
Imports GalbeRio.ModMain

Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Passes the lookup editor's mouse-up on as the control's gridprofile_mouseup event; an
    ''' exception thrown by a subscriber is logged and shown only when show_error is set.
    ''' </summary>
    Private Sub repLkpupEdit_MouseUp(sender As Object, e As MouseEventArgs) Handles repLkpupEdit.MouseUp
        Try
            RaiseEvent gridprofile_mouseup(sender, e)
        Catch ex As Exception
            ModMain.WriteLog(ex.ToString())
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a new allowed value for a property through the AddStaticValue stored procedure and
    ''' returns the PVID item from returnObj. On an exception it logs and returns Nothing, so
    ''' callers can tell that the value was not stored.
    ''' </summary>
    Private Function AddStatcValuetoDB(strpropid As String, strpropval As String) As String
        ' The six lists describe the procedure parameters by position: the entries at the same
        ' index in every list belong to one parameter, so the lists must be filled in step.
        Dim arrColNames As ArrayList = New ArrayList()
        Dim arrColValues As ArrayList = New ArrayList()
        Dim arrNumColValues As ArrayList = New ArrayList()
        Dim fldtype As ArrayList = New ArrayList()
        Dim fldSize As ArrayList = New ArrayList()
        Dim returnObj As ArrayList = New ArrayList()
        Try
            arrColNames.Add("PROPID")
            arrColValues.Add(strpropid)
            fldtype.Add(SqlDbType.Char)
            arrNumColValues.Add(1)
            fldSize.Add(6)
            arrColNames.Add("PROPVAL")
            arrColValues.Add(strpropval)
            fldtype.Add(SqlDbType.NVarChar)
            arrNumColValues.Add(1)
            ' The NVarChar size follows the value's length, so "Red" gives 3; a Nothing strpropval
            ' throws here, is caught, and the function returns Nothing.
            fldSize.Add(strpropval.Length)
            arrColNames.Add("PVID")
            arrColValues.Add(DBNull.Value)
            ' PVID gets code 3 and a DBNull value, while both inputs get code 1; the procedure's
            ' result is then read from returnObj rather than from this entry.
            arrNumColValues.Add(3)
            fldtype.Add(SqlDbType.Int)
            fldSize.Add(8)

            ' Item(0) is read after the call fills returnObj; if returnObj is still empty, Item(0)
            ' throws and the function returns Nothing through the Catch.
            ObjDB.storeProcedureNonQuery("AddStaticValue", arrColNames, arrColValues, arrNumColValues, returnObj, fldtype, fldSize)
            Return returnObj.Item(0).ToString

        Catch ex As Exception
            ModMain.WriteLog(ex.ToString())
            If ModMain.show_error Then MsgBox(ex.ToString)
        Finally
            ' The Return value is already evaluated before Finally runs, so clearing returnObj
            ' here does not affect the returned string.
            arrColNames.Clear()
            arrColValues.Clear()
            arrNumColValues.Clear()
            fldtype.Clear()
            fldSize.Clear()
            returnObj.Clear()

        End Try
    End Function

    ''' <summary>
    ''' Shared by the standard, static and user-group lookup repositories; nothing happens unless
    ''' the profile grid itself holds focus.
    ''' </summary>
    Private Sub repLkpupEdit_CloseUp(sender As Object, e As DevExpress.XtraEditors.Controls.CloseUpEventArgs) Handles repLkpupEdit.CloseUp, replkpedit_static.CloseUp, repLkpupEdit_UG.CloseUp '---handles repLkpupEdit_UG.closeup for User Group Profile----
        Try
            If Not gdProfile.IsFocused Then Return

            ' The focused row handle is saved in the shared field iFocusRow before any other work,
            ' even when the later checks end the handler.
            iFocusRow = gvProfile.FocusedRowHandle

            Dim glkuplookup As DevExpress.XtraEditors.GridLookUpEdit
            Dim check As Boolean = False

            ' For any editor that is not a GridLookUpEdit the cast gives Nothing and the handler
            ' does nothing more.
            glkuplookup = TryCast(gvProfile.ActiveEditor, DevExpress.XtraEditors.GridLookUpEdit)
            If Not glkuplookup Is Nothing Then
                Dim popup As Control = TryCast(glkuplookup, DevExpress.Utils.Win.IPopupControl).PopupWindow
                If Not popup Is Nothing Then
                    Dim lookupPopup As DevExpress.XtraEditors.Popup.PopupGridLookUpEditForm = TryCast(popup, DevExpress.XtraEditors.Popup.PopupGridLookUpEditForm)
                    If Not lookupPopup Is Nothing Then
                        ' Add-new handling runs only when the row's DATATYPE, upper-cased with
                        ' culture Cl_En, is exactly STATIC.
                        If gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "DATATYPE").ToString().ToUpper(Cl_En) = "STATIC" Then
                            If lookupPopup.ResultValue IsNot DBNull.Value Then
                                ' check records that the add-new entry was chosen, so the closing
                                ' logic below does not overwrite EditValue with that entry's
                                ' result value.
                                If lookupPopup.ResultValue = "-♠♠♠" Or lookupPopup.ResultValue = My.Resources.Resources.AddNew Then
                                    check = True
                                    ' Without the CREATEPROFILEPROPERTY right, the editor is
                                    ' cleared and an insufficient-rights message is shown instead
                                    ' of the dialog.
                                    If Applicationright(APPRIGHT.CREATEPROFILEPROPERTY) = True Then
                                        Dim prppid As String = gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, gvProfile.Columns("PROPERTYID"))

                                        ' Static values are cached per property as a table named
                                        ' by the property id and filled on first use; the dialog
                                        ' receives a Copy, so the cache itself is only changed
                                        ' below.
                                        If Not dslkpstatic.Tables.Contains(prppid) Then
                                            Filldslkpstatic(prppid)
                                        End If

                                        Dim frsadd As New frmAddStaticValue(frmAddStaticValue.Mode.ADD, "", "", dslkpstatic.Tables(prppid).Copy())

                                        If frsadd.ShowDialog() = DialogResult.OK Then
                                            If Not frsadd.glkpStatic.Text.Trim() = "" Then
                                                Dim dtlookup As DataTable = glkuplookup.Properties.DataSource
                                                ' A data source with a P1 column is treated like the
                                                ' cache layout with PID, P1 and P2 columns; any
                                                ' other source is matched on its first column only.
                                                If dtlookup.Columns.Contains("P1") Then
                                                    If dslkpstatic.Tables.Contains(prppid) Then
                                                        ' Single quotes are doubled for the Select filter,
                                                        ' so typing it's searches for 'it''s'. A value
                                                        ' already in the cache shows the duplicate message
                                                        ' but is still selected.
                                                        If Not dslkpstatic.Tables(prppid).Select("P1='" & frsadd.glkpStatic.Text.Trim.Replace("'", "''") & "'").Length > 0 Then
                                                            Dim strpropid As String = AddStatcValuetoDB(prppid, frsadd.glkpStatic.Text.Trim)
                                                            ' The cache row is added only when the insert
                                                            ' returned a PVID; EditValue is set to the text even
                                                            ' when the insert failed.
                                                            If strpropid IsNot Nothing Then
                                                                Dim rnewvalToAdd As DataRow = dslkpstatic.Tables(prppid).NewRow
                                                                rnewvalToAdd("PID") = strpropid
                                                                rnewvalToAdd("P1") = frsadd.glkpStatic.Text.Trim
                                                                rnewvalToAdd("P2") = frsadd.glkpStatic.Text.Trim
                                                                dslkpstatic.Tables(prppid).Rows.Add(rnewvalToAdd)
                                                            End If
                                                            glkuplookup.EditValue = frsadd.glkpStatic.Text.Trim
                                                            gvProfile.CloseEditor()
                                                        Else
                                                            DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.Resources.Err_DuplicateValue, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                            glkuplookup.EditValue = frsadd.glkpStatic.Text.Trim
                                                            gvProfile.CloseEditor()
                                                        End If
                                                    End If
                                                Else
                                                    Dim strclmname As String = dtlookup.Columns(0).ColumnName
                                                    ' A row is added only when no existing row matches
                                                    ' (count 0). AcceptChanges leaves the new row
                                                    ' Unchanged, so it is not treated as a pending edit.
                                                    Select Case dtlookup.Select(strclmname & "='" & frsadd.glkpStatic.Text.Trim.Replace("'", "''") & "'").Length
                                                        Case 0
                                                            Dim rnewvalToAdd As DataRow = dtlookup.NewRow
                                                            rnewvalToAdd(0) = frsadd.glkpStatic.Text.Trim
                                                            dtlookup.Rows.Add(rnewvalToAdd)
                                                            dtlookup.AcceptChanges()

                                                    End Select

                                                    glkuplookup.EditValue = frsadd.glkpStatic.Text.Trim
                                                    gvProfile.CloseEditor()
                                                    ' On this path the value reaches the database only
                                                    ' when IsindexRelation is true for the property, and
                                                    ' the returned id is not used.
                                                    If IsindexRelation(prppid) Then
                                                        AddStatcValuetoDB(prppid, frsadd.glkpStatic.Text.Trim)
                                                    End If

                                                End If
                                            Else
                                                ' An empty or blank entry, or a cancelled dialog,
                                                ' leaves the editor empty.
                                                glkuplookup.EditValue = ""
                                                gvProfile.CloseEditor()
                                            End If
                                        Else
                                            glkuplookup.EditValue = ""
                                            gvProfile.CloseEditor()
                                        End If
                                    Else
                                        glkuplookup.EditValue = ""
                                        gvProfile.CloseEditor()
                                        DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.Resources.Err_Insufficientrights_Static, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    End If
                                End If
                            End If
                        End If

                        ' Uniqueness is checked only when UNIQUEVAL holds a value; if it is "True"
                        ' and UniqueVal reports a clash for this property and text, the editor is
                        ' cleared and a message shown.
                        If gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "UNIQUEVAL") IsNot DBNull.Value AndAlso glkuplookup.Text IsNot DBNull.Value Then
                            If gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "UNIQUEVAL").ToString = "True" Then
                                If UniqueVal(gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYID"), glkuplookup.Text, False) Then
                                    glkuplookup.EditValue = ""
                                    DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.Resources.Err_Uniqueval, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Else
                                    ' Outside the add-new path, the popup's result is used unless
                                    ' ProcessNewValue ran; in that case the typed text is kept,
                                    ' because the newly added row exists only in the editor's
                                    ' source.
                                    If check = False Then
                                        If blnprocessnewvaluefired = False Then
                                            glkuplookup.EditValue = lookupPopup.ResultValue

                                        Else

                                            glkuplookup.EditValue = glkuplookup.Text
                                        End If

                                    End If

                                End If
                            Else
                                If check = False Then
                                    If blnprocessnewvaluefired = False Then
                                        glkuplookup.EditValue = lookupPopup.ResultValue

                                    Else

                                        glkuplookup.EditValue = glkuplookup.Text
                                    End If

                                End If

                            End If
                        Else
                            ' When UNIQUEVAL is null, the popup result is applied without
                            ' consulting blnprocessnewvaluefired.
                            If check = False Then
                                glkuplookup.EditValue = lookupPopup.ResultValue
                            End If
                        End If
                        ' Both flags are reset so the next close-up starts clean; this reset is
                        ' reached only when a popup form was found.
                        check = False
                        blnprocessnewvaluefired = False
                    End If
                End If
            End If
        Catch ex As Exception
            ModMain.WriteLog(ex.ToString())
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Runs when typed text matches no list entry. It appends that text to the editor's data source
    ''' and marks the event as handled.
    ''' </summary>
    Private Sub repLkpupEdit_ProcessNewValue(sender As Object, e As DevExpress.XtraEditors.Controls.ProcessNewValueEventArgs) Handles repLkpupEdit.ProcessNewValue
        Try
            Dim glkuplookup As DevExpress.XtraEditors.GridLookUpEdit
            Dim strNewid As String
            Dim strPID As String
            Dim dtSource As DataTable
            Dim newRow As DataRow
            Dim ccount As Integer

            glkuplookup = CType(gvProfile.ActiveEditor, DevExpress.XtraEditors.GridLookUpEdit)

            strPID = gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYID")

            ' Empty text and whitespace-only text both clear the editor and accept the change; the
            ' whitespace case leaves the handler at once.
            If e.DisplayValue.ToString() = String.Empty Then
                glkuplookup.EditValue = Nothing
                e.Handled = True

            Else
                If e.DisplayValue.ToString().Trim() = String.Empty Then
                    glkuplookup.EditValue = Nothing
                    e.Handled = True
                    Exit Sub
                End If
                ' Text longer than 255 characters is cut to its first 255, so a 300-character
                ' entry keeps 255.
                If e.DisplayValue.ToString().Length > 255 Then
                    e.DisplayValue = e.DisplayValue.ToString().Substring(0, 255)
                End If
                ' strNewid is 1 for an empty source and 11111 otherwise, converted from the
                ' integer. For a non-empty source, all three branches run the same duplicate check
                ' on DisplayMember.
                dtSource = glkuplookup.Properties.DataSource
                ccount = dsEmailData.Tables.Count
                If dtSource.Rows.Count = 0 Then
                    strNewid = 1
                ElseIf dtExt_prop.Rows.Count = 0 Then
                    If ccount = 0 Then
                        strNewid = 11111
                        ' If the typed text already equals a display value, the event is marked
                        ' handled and the method returns without adding a row or setting the flag.
                        If dtSource.AsEnumerable().Where(Function(n) n(glkuplookup.Properties.DisplayMember).ToString() = e.DisplayValue.ToString()).Select(Function(n) n).Count > 0 Then

                            e.Handled = True
                            Return
                        End If
                    Else
                        strNewid = 11111
                        If dtSource.AsEnumerable().Where(Function(n) n(glkuplookup.Properties.DisplayMember).ToString() = e.DisplayValue.ToString()).Select(Function(n) n).Count > 0 Then

                            e.Handled = True
                            Return
                        End If
                    End If
                Else
                    strNewid = 11111
                    If dtSource.AsEnumerable().Where(Function(n) n(glkuplookup.Properties.DisplayMember).ToString() = e.DisplayValue.ToString()).Select(Function(n) n).Count > 0 Then

                        e.Handled = True
                        Return
                    End If
                End If
                ' When dtExt_prop is empty, the row is filled by position: columns 1 and 2 get the
                ' text and PID gets strNewid, so the source needs at least three columns and a PID
                ' column.
                If dtExt_prop.Rows.Count = 0 Then
                    newRow = dtSource.NewRow()
                    newRow(1) = e.DisplayValue
                    newRow(2) = e.DisplayValue
                    newRow("PID") = strNewid
                    dtSource.Rows.Add(newRow)
                    dtSource.AcceptChanges()
                Else
                    ' Otherwise only the display and value member columns receive the text; every
                    ' other column keeps its default.
                    newRow = dtSource.NewRow()
                    For Each clmn As DataColumn In dtSource.Columns
                        If clmn.ColumnName = glkuplookup.Properties.DisplayMember Then
                            newRow(glkuplookup.Properties.DisplayMember) = e.DisplayValue
                        End If
                        If clmn.ColumnName = glkuplookup.Properties.ValueMember Then
                            newRow(glkuplookup.Properties.ValueMember) = e.DisplayValue
                        End If
                    Next
                    dtSource.Rows.Add(newRow)
                    dtSource.AcceptChanges()
                End If


                ' This flag tells the next CloseUp to keep the typed text rather than the popup's
                ' ResultValue.
                blnprocessnewvaluefired = True

                ' The editor shows the new text, also as its tooltip, and e.Handled tells the
                ' editor the new value was accepted.
                glkuplookup.EditValue = e.DisplayValue
                glkuplookup.ToolTip = e.DisplayValue
                e.Handled = True
            End If
        Catch ex As Exception
            ModMain.WriteLog(ex.ToString())
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub




End Class
