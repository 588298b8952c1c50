' Handles the option and transition parts of the step dialog. Check boxes and radio groups switch
' dependent editors on and off. The transitions grid edits the step's transition list in
' objWFSteps through the New, Edit, Delete, Up and Down handlers, which work on the List(Of
' WFStepTransitions) bound to gdTransition. Each change is recorded in TRANSTYPE: "N" on add, "D"
' on delete, and "X" becomes "E" whenever an existing item is edited or moved. Every handler
' catches its own exceptions and logs them to the client or server log, chosen by _controlUseAt.
Option Explicit On

Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports dvWorkflow.mainmodule
Imports System.Linq
Imports DevExpress.Data.Utils
Imports DevExpress.XtraGrid.Views.Base
Imports JalraVex.MelranexWorkflow
Imports GalbeRio

Partial Public Class frmNewWFStep
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Enables the automatic transition panel to match the check box. Turning it on resets both
    ''' radio groups to their first option; if that changes rdAutoTransFlg's index, its
    ''' SelectedIndexChanged handler below re-applies the editor states for option 0.
    ''' </summary>
    Private Sub chkEnableAutomaicTransition_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnableAutomaicTransition.CheckedChanged
        Try
            pnlAutoTransition.Enabled = chkEnableAutomaicTransition.Checked
            If chkEnableAutomaicTransition.Checked = True Then
                rdAutoTransFlg.SelectedIndex = 0
                rdAutoTransMode.SelectedIndex = 0
            End If
        Catch ex As Exception
            ' The log target follows _controlUseAt; when it is neither Client nor Server, the
            ' exception is swallowed without being logged. Every handler here follows this same
            ' pattern.
            If _controlUseAt = UseAt.Client Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The reminder spin and time editors are toggled directly, alongside the panel that holds
    ''' them.
    ''' </summary>
    Private Sub chkEnableNotification_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnableNotification.CheckedChanged
        Try
            pnlNotification.Enabled = chkEnableNotification.Checked
            spinRemindBefore.Enabled = chkEnableNotification.Checked
            tmBeforedue.Enabled = chkEnableNotification.Checked
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modally shown form closes it and returns Cancel to the caller.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub rdAutoTransMode_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles rdAutoTransMode.SelectedIndexChanged
    End Sub
    ''' <summary>
    ''' Sets which editors are active for each trigger option. Option 0 uses only the day count and
    ''' time editors. Option 1 uses only the index, condition, value and else-target editors. Option
    ''' 2 uses none of them.
    ''' </summary>
    Private Sub rdAutoTransFlg_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAutoTransFlg.SelectedIndexChanged
        Try
            If rdAutoTransFlg.SelectedIndex = 0 Then
                spinAutoTransDays.Enabled = True
                tmNoAction.Enabled = True
                lkpIndex.Enabled = False
                cmbCondition.Enabled = False
                txtIndexValue.Enabled = False
                lkpAutoTransElse.Enabled = False
                ' Clears the else target whenever its editor is disabled, so a stale target does
                ' not stay set for a mode that does not use it.
                lkpAutoTransElse.EditValue = ""
            ElseIf rdAutoTransFlg.SelectedIndex = 1 Then
                spinAutoTransDays.Enabled = False
                tmNoAction.Enabled = False
                lkpIndex.Enabled = True
                cmbCondition.Enabled = True
                txtIndexValue.Enabled = True
                ' In option 1 the else lookup keeps whatever value it already had.
                lkpAutoTransElse.Enabled = True
            ElseIf rdAutoTransFlg.SelectedIndex = 2 Then
                spinAutoTransDays.Enabled = False
                tmNoAction.Enabled = False
                lkpIndex.Enabled = False
                cmbCondition.Enabled = False
                txtIndexValue.Enabled = False
                lkpAutoTransElse.Enabled = False
                lkpAutoTransElse.EditValue = ""
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The edit and delete buttons are usable only while the transitions grid shows at least one
    ''' row.
    ''' </summary>
    Private Sub EnableDisableButton()
        Try
            If gvTransition.RowCount = 0 Then
                btnEditStepTrans.Enabled = False
                btnDelStepTrans.Enabled = False

            Else
                btnEditStepTrans.Enabled = True
                btnDelStepTrans.Enabled = True
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new transition for the current step and opens the transition dialog in NewEntry
    ''' mode. The object is appended only when the dialog returns OK.
    ''' </summary>
    Private Sub btnNewStepTrans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewStepTrans.Click
        Try
            Dim objWFStepTransitions As New WFStepTransitions
            objWFStepTransitions.STEPID = objWFSteps.STEPID
            ' Copies the current participant list from dvAttachParticipants into the step before
            ' the dialog opens, so the dialog receives the step with its up-to-date participants.
            objWFSteps.PARTICIPANTS = dvAttachParticipants.GetItemList
            Dim frmWFStepTrans As New frmWFStepTransitions(frmWFStepTransitions.OpenMode.NewEntry, objWFSteps, objWFStepTransitions, objWF)
            If frmWFStepTrans.ShowDialog = DialogResult.OK Then
                objWFStepTransitions.TRANSID = objWFStepTransitions.GetMaxTransitionID()
                objWFStepTransitions.TRANSTYPE = "N"
                ' The new item is ordered after all existing ones: with 3 transitions it gets
                ' ORDERNO 4.
                objWFStepTransitions.ORDERNO = CShort(objWFSteps.STEPTRANSITIONS.Count + 1)
                objWFSteps.STEPTRANSITIONS.Add(objWFStepTransitions)
                FillTranstions()
            End If
            ' Forms shown with ShowDialog are not disposed on close, so the dialog is disposed
            ' explicitly whatever the result.
            frmWFStepTrans.Dispose()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Edits the focused transition in EditEntry mode. ViewRowHandleToDataSourceIndex maps the
    ''' grid's row handle to the position in the bound list, so the right item is taken even when
    ''' the view is sorted.
    ''' </summary>
    Private Sub btnEditStepTrans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditStepTrans.Click
        Try
            If gvTransition.SelectedRowsCount > 0 Then
                Dim mylist As List(Of WFStepTransitions) = TryCast(gdTransition.DataSource, List(Of WFStepTransitions))
                Dim objWFStepTransitions As WFStepTransitions = mylist.Item(gvTransition.ViewRowHandleToDataSourceIndex(gvTransition.FocusedRowHandle))
                objWFSteps.PARTICIPANTS = dvAttachParticipants.GetItemList
                Dim frmWFStepTrans As New frmWFStepTransitions(frmWFStepTransitions.OpenMode.EditEntry, objWFSteps, objWFStepTransitions, objWF)
                If frmWFStepTrans.ShowDialog = DialogResult.OK Then
                    ' An item still marked "X" is flagged "E" once it has been edited; "N" items
                    ' keep their flag, so new items stay new.
                    If objWFStepTransitions.TRANSTYPE = "X" Then objWFStepTransitions.TRANSTYPE = "E"
                    ' Removes the entry with the same TRANSID and appends the edited object, which
                    ' moves it to the end of STEPTRANSITIONS while its ORDERNO stays unchanged. If
                    ' no entry matches, nothing is removed and the item is still added.
                    objWFSteps.STEPTRANSITIONS.Remove(objWFSteps.STEPTRANSITIONS.Find(Function(u) u.TRANSID = objWFStepTransitions.TRANSID))
                    objWFSteps.STEPTRANSITIONS.Add(objWFStepTransitions)
                    FillTranstions()
                End If
                frmWFStepTrans.Dispose()
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the focused transition after a yes/no confirmation. The deletion is refused if any
    ''' step in the workflow has automatic transition enabled in mode 0 with AUTOTRANSTO pointing at
    ''' this TRANSID.
    ''' </summary>
    Private Sub btnDelStepTrans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelStepTrans.Click
        Try
            If gvTransition.SelectedRowsCount > 0 Then
                If XtraMessageBox.Show(Me, String.Format(Message("W26"), My.Resources.Transition), ModMain.strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Dim mylist As List(Of WFStepTransitions) = TryCast(gdTransition.DataSource, List(Of WFStepTransitions))
                    Dim objWFStepTransitions As WFStepTransitions = mylist.Item(gvTransition.ViewRowHandleToDataSourceIndex(gvTransition.FocusedRowHandle))
                    For Each WS As WFSteps In objWF.Steps
                        If WS.ENABLEAUTOTRANSITION AndAlso WS.AUTOTRANSMODE = 0 AndAlso WS.AUTOTRANSTO = objWFStepTransitions.TRANSID Then
                            XtraMessageBox.Show(Me, Message("W31"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            ' Exits with the list untouched, so a refused delete leaves TRANSTYPE
                            ' and the order numbers unchanged.
                            Exit Sub
                        End If
                    Next
                    objWFStepTransitions.TRANSTYPE = "D"
                    ' The removed item is kept, flagged "D", in DELETEDSTEPTRANSITIONS rather than
                    ' simply dropped.
                    objWFSteps.DELETEDSTEPTRANSITIONS.Add(objWFStepTransitions)
                    ' Closes the gap in ORDERNO. Each row after the deleted one takes its
                    ' predecessor's number, starting from the deleted item's number. Example: with
                    ' orders 1,2,3,4, deleting the row with order 2 renumbers the last two rows to
                    ' 2 and 3.
                    Dim iOrder As Short = objWFStepTransitions.ORDERNO
                    ' Walks view row handles from the row after the focused one to the last data
                    ' row. When the last row is deleted, the range is empty and nothing is
                    ' renumbered.
                    For i As Short = CShort(gvTransition.FocusedRowHandle + 1) To CShort(gvTransition.DataRowCount - 1)
                        CType(mylist.Item(gvTransition.ViewRowHandleToDataSourceIndex(i)), WFStepTransitions).ORDERNO = iOrder
                        ' Renumbered rows that were "X" become "E", so the changed order is
                        ' recorded for them.
                        CType(mylist.Item(gvTransition.ViewRowHandleToDataSourceIndex(i)), WFStepTransitions).TRANSTYPE = CStr(IIf(CType(mylist.Item(gvTransition.ViewRowHandleToDataSourceIndex(i)), WFStepTransitions).TRANSTYPE = "X", "E", CType(mylist.Item(gvTransition.ViewRowHandleToDataSourceIndex(i)), WFStepTransitions).TRANSTYPE))
                        iOrder += 1S
                    Next
                    ' Removal happens after renumbering because the loop relies on the focused
                    ' handle and DataRowCount still including the deleted row.
                    mylist.RemoveAt(gvTransition.ViewRowHandleToDataSourceIndex(gvTransition.FocusedRowHandle))
                    objWFSteps.STEPTRANSITIONS = mylist
                    FillTranstions()
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Moves the focused transition one place up. It works only with exactly one row selected, and
    ''' the first row (handle 0) cannot move.
    ''' </summary>
    Private Sub cmdUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        Try
            If gvTransition.SelectedRowsCount = 1 Then
                Dim iFocusRowID As Integer = gvTransition.FocusedRowHandle
                If iFocusRowID <= 0 Then Exit Sub
                Dim mylist As List(Of WFStepTransitions) = TryCast(gdTransition.DataSource, List(Of WFStepTransitions))
                Dim objWFStepTransitions1 As WFStepTransitions = mylist.Item(gvTransition.ViewRowHandleToDataSourceIndex(iFocusRowID))
                Dim objWFStepTransitions2 As WFStepTransitions = mylist.Item(gvTransition.ViewRowHandleToDataSourceIndex(iFocusRowID - 1))

                ' Swaps ORDERNO between the focused row and the row above. Example: orders 3
                ' (focused) and 2 become 2 and 3. Both items are flagged "E" if they were "X".
                Dim iTemp = objWFStepTransitions1.ORDERNO
                Dim iTemp2 = objWFStepTransitions2.ORDERNO
                objWFStepTransitions1.ORDERNO = CShort(iTemp2)
                objWFStepTransitions1.TRANSTYPE = CStr(IIf(objWFStepTransitions1.TRANSTYPE = "X", "E", objWFStepTransitions1.TRANSTYPE))
                objWFStepTransitions2.ORDERNO = CShort(iTemp)
                objWFStepTransitions2.TRANSTYPE = CStr(IIf(objWFStepTransitions2.TRANSTYPE = "X", "E", objWFStepTransitions2.TRANSTYPE))
                ' Swaps the two objects' positions in the bound list so that list order matches
                ' the new ORDERNO values.
                mylist.Item(gvTransition.ViewRowHandleToDataSourceIndex(iFocusRowID - 1)) = objWFStepTransitions1
                mylist.Item(gvTransition.ViewRowHandleToDataSourceIndex(iFocusRowID)) = objWFStepTransitions2
                objWFSteps.STEPTRANSITIONS = mylist
                ' Focus follows the moved item to its new row so repeated clicks keep moving the
                ' same transition.
                gvTransition.FocusedRowHandle = iFocusRowID - 1
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of cmdUp_Click. The focused row swaps ORDERNO and list position with the row below,
    ''' and the last data row cannot move down.
    ''' </summary>
    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        Try
            If gvTransition.SelectedRowsCount = 1 Then
                Dim iFocusRowID As Integer = gvTransition.FocusedRowHandle

                If iFocusRowID >= gvTransition.DataRowCount - 1 Then Exit Sub
                Dim mylist As List(Of WFStepTransitions) = TryCast(gdTransition.DataSource, List(Of WFStepTransitions))
                Dim objWFStepTransitions1 As WFStepTransitions = mylist.Item(gvTransition.ViewRowHandleToDataSourceIndex(iFocusRowID))
                Dim objWFStepTransitions2 As WFStepTransitions = mylist.Item(gvTransition.ViewRowHandleToDataSourceIndex(iFocusRowID + 1))

                Dim iTemp = objWFStepTransitions1.ORDERNO
                Dim iTemp2 = objWFStepTransitions2.ORDERNO
                objWFStepTransitions1.ORDERNO = CShort(iTemp2)
                objWFStepTransitions1.TRANSTYPE = CStr(IIf(objWFStepTransitions1.TRANSTYPE = "X", "E", objWFStepTransitions1.TRANSTYPE))
                objWFStepTransitions2.ORDERNO = CShort(iTemp)
                objWFStepTransitions2.TRANSTYPE = CStr(IIf(objWFStepTransitions2.TRANSTYPE = "X", "E", objWFStepTransitions2.TRANSTYPE))
                mylist.Item(gvTransition.ViewRowHandleToDataSourceIndex(iFocusRowID + 1)) = objWFStepTransitions1
                mylist.Item(gvTransition.ViewRowHandleToDataSourceIndex(iFocusRowID)) = objWFStepTransitions2
                objWFSteps.STEPTRANSITIONS = mylist
                gvTransition.FocusedRowHandle = iFocusRowID + 1
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A double click on a data cell or row indicator runs the Edit button's click path, including
    ''' its selected-row check. A right-button double click, or one on any other grid area, does
    ''' nothing.
    ''' </summary>
    Private Sub gdTransition_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gdTransition.DoubleClick
        Dim Hit1 As New GridHitInfo
        Try
            If DXMouseEventArgs.GetMouseArgs(CType(e, MouseEventArgs)).Button = Windows.Forms.MouseButtons.Right Then Exit Sub
            ' Reads the pointer position from the event args and asks the grid view which element
            ' lies under it.
            Hit1 = gvTransition.CalcHitInfo(New Point(DXMouseEventArgs.GetMouseArgs(CType(e, MouseEventArgs)).X, DXMouseEventArgs.GetMouseArgs(CType(e, MouseEventArgs)).Y))
            If Hit1.HitTest.ToString = "RowCell" Or Hit1.HitTest.ToString() = "RowIndicator" Then
                btnEditStepTrans.PerformClick()
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Draws the TRANSOCCURSWHEN column as text instead of its stored number: 0 shows the
    ''' any-participants resource and 1 the all-participants resource. For 2, the format resource is
    ''' filled with PARTICIPANTCOUNT read from the same row.
    ''' </summary>
    Private Sub gvTransition_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvTransition.CustomDrawCell
        Dim strCellValue As String
        Try
            If e.Column.FieldName = "TRANSOCCURSWHEN" Then
                Select Case Convert.ToInt16(e.CellValue)
                    Case 0
                        strCellValue = My.Resources.WF_AnyParticipants
                    Case 1
                        strCellValue = My.Resources.WF_AllParticipants
                    Case 2 'Any -- x participants
                        strCellValue = String.Format(My.Resources.WF_AnyXParticipants, gvTransition.GetRowCellValue(e.RowHandle, "PARTICIPANTCOUNT").ToString())
                End Select
                ' Text is drawn 3 pixels below the cell's top edge. Setting Handled stops the grid
                ' from drawing the raw value over it.
                e.Cache.DrawString(strCellValue, e.Appearance.Font, e.Appearance.GetForeBrush(e.Cache), New Rectangle(e.Bounds.X, e.Bounds.Y + 3, e.Bounds.Width, e.Bounds.Height))
                e.Handled = True
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Once the form is visible, focus goes to the step name with no text selected, so typing does
    ''' not overwrite the existing name.
    ''' </summary>
    Private Sub frmNewWFStep_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtStepName.Focus()
        txtStepName.SelectionLength = 0
    End Sub
    ''' <summary>
    ''' Reloads the condition choices to match the data type of the chosen index. The row is found
    ''' through the lookup's data source by the selected key, and DATATYPE is upper-cased with the
    ''' ModMain.Cl_En culture before matching.
    ''' </summary>
    Private Sub lkpIndex_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lkpIndex.EditValueChanged
        Try
            Dim drv As DataRowView = CType(lkpIndex.Properties.GetDataSourceRowByKeyValue(lkpIndex.EditValue), DataRowView)
            If drv IsNot Nothing Then
                Select Case drv.Row.Item("DATATYPE").ToString().ToUpper(ModMain.Cl_En)
                    ' TEXT, STATIC, EXTERNAL and USERGROUP all use text conditions, DATE uses date
                    ' conditions and NUMERIC uses numeric ones. Any other type, or no matching
                    ' row, leaves the current condition list in place.
                    Case "TEXT", "STATIC", "EXTERNAL", "USERGROUP"
                        FillCondition(IndexDataType.Text)
                    Case "DATE"
                        FillCondition(IndexDataType.Datetime)
                    Case "NUMERIC"
                        FillCondition(IndexDataType.Numner)
                End Select
            End If

        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The overdue day and time editors are toggled along with their panel.
    ''' </summary>
    Private Sub chkEnableOVerdue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableOVerdue.CheckedChanged
        Try
            pnlOverDue.Enabled = chkEnableOVerdue.Checked
            spinODDays.Enabled = chkEnableOVerdue.Checked
            tmAfterdue.Enabled = chkEnableOVerdue.Checked
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

#Region "Notes"
    ''' <summary>
    ''' The reminder interval and repeat count editors are enabled only while reminders are on.
    ''' </summary>
    Private Sub chkSendReminder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSendReminder.CheckedChanged
        Try
            spinNoOfDays.Enabled = chkSendReminder.Checked
            spinNoOfTimes.Enabled = chkSendReminder.Checked
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Blocking notifications forces reminders off and locks the check box. Unchecking it raises
    ''' chkSendReminder_CheckedChanged, which disables its spin editors too. Unblocking only unlocks
    ''' the check box and leaves reminders off.
    ''' </summary>
    Private Sub chkBlockNotification_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBlockNotification.CheckedChanged
        Try
            If chkBlockNotification.Checked = True Then
                chkSendReminder.Checked = False
                chkSendReminder.Enabled = False
            Else
                chkSendReminder.Enabled = True
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

#End Region

End Class
