' Validates the workflow step dialog and, when every check passes, copies its settings into the
' step object held in objWFSteps. The save handler runs its checks in a fixed order and stops at
' the first failure. Each failure shows a warning, switches tcMain to the page holding the field
' and, where it can, focuses that field. The step name check calls IsDuplicateStep, and several
' checks walk the transitions of every step in objWF. After the copy, the participant-count
' transitions are checked against the updated step, and only then is DialogResult set to OK.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports JalraVex.MelranexWorkflow
Imports JalraVex

Partial Public Class frmNewWFStep
    Inherits XtraForm

#Region "Private Methods"
    ''' <summary>
    ''' Leaving by any Exit Sub leaves DialogResult unset, so the dialog stays open for correction.
    ''' Because the exits sit inside the Try, the Finally block still runs on each of them.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            If txtStepName.Text.Trim = "" Then
                XtraMessageBox.Show(Me, mainmodule.Message("W7"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                tcMain.SelectedTabPageIndex = 0
                txtStepName.Focus()
                Exit Sub
            End If

            ' Runs after the empty-name check, so IsDuplicateStep always compares a non-blank
            ' name.
            If IsDuplicateStep() Then
                XtraMessageBox.Show(Me, String.Format(Message("W1"), My.Resources.StepName), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtStepName.Focus()
                tcMain.SelectedTabPageIndex = 0
                Exit Sub
            End If

            If txtInstructions.Text.Trim = "" Then
                XtraMessageBox.Show(Me, Message("W33"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                tcMain.SelectedTabPageIndex = 0
                txtInstructions.Focus()
                Exit Sub
            End If

            ' When participants cannot be edited later, at least one must be attached now.
            If chkAllowEditParticipants.Checked = False Then
                If dvAttachParticipants.ItemCount = 0 Then
                    XtraMessageBox.Show(Me, Message("W6"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    tcMain.SelectedTabPageIndex = 0
                    Exit Sub
                End If
            ElseIf OpMode = OpenMode.EditEntry Then
                If dvAttachParticipants.ItemCount = 0 Then

                    ' Collects the TRANSID of every transition in the workflow that moves to this
                    ' step; a step that moves through one of them automatically in NextTransition
                    ' mode has no user to pick this step's participants, so it blocks the save.
                    Dim transLinkWithSteps As New List(Of String)

                    For Each objWFsteps4 As WFSteps In objWF.Steps
                        For Each stepTrans As WFStepTransitions In objWFsteps4.STEPTRANSITIONS
                            If stepTrans.MOVESTOSTEP = objWFSteps.STEPID Then
                                transLinkWithSteps.Add(stepTrans.TRANSID)
                            End If
                        Next
                    Next

                    Dim transLinkSteps =
                        From u In objWF.Steps
                        Where transLinkWithSteps.Contains(u.AUTOTRANSTO) And u.ENABLEAUTOTRANSITION And u.AUTOTRANSMODE = AutomaticTransitionMode.NextTransition
                        Select u.STEPID

                    If transLinkSteps IsNot Nothing Then
                        ' The loop exits on its first element, so it acts as an any-match test:
                        ' one qualifying step is enough to block the save.
                        For Each linkStep In transLinkSteps
                            XtraMessageBox.Show(Me, Message("W47"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            tcMain.SelectedTabPageIndex = 0
                            Exit Sub
                        Next
                    End If

                End If
            End If

            ' A due period needs a non-zero day count or a non-zero time. For example, 0 days with
            ' "00:30" passes, while 0 days with "00:00" is rejected.
            If spinDueBy.EditValue = 0 And tmDue.Text = "00:00" Then
                XtraMessageBox.Show(Me, Message("W41"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                tcMain.SelectedTabPageIndex = 0
                tmDue.Focus()
                Exit Sub
            End If

            If chkEnableAutomaicTransition.Checked Then
                ' Index 0 needs a day/time period with no action, and index 1 needs an index field
                ' and value. Both cases still need a target transition, which is checked after
                ' this block.
                If rdAutoTransFlg.SelectedIndex = 0 Then
                    If spinAutoTransDays.EditValue = 0 And tmNoAction.Text = "00:00" Then
                        XtraMessageBox.Show(Me, Message("W41"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        tcMain.SelectedTabPageIndex = 2
                        spinAutoTransDays.Focus()
                        Exit Sub
                    End If
                ElseIf rdAutoTransFlg.SelectedIndex = 1 Then

                    ' Or does not short-circuit, so both sides are evaluated even when EditValue
                    ' is Nothing; an empty selection fails either way.
                    If lkpIndex.EditValue Is Nothing Or lkpIndex.EditValue = "" Then
                        XtraMessageBox.Show(Me, Message("W9"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        tcMain.SelectedTabPageIndex = 2
                        lkpIndex.Focus()
                        Exit Sub
                    End If

                    If txtIndexValue.Text.Trim = "" Then
                        XtraMessageBox.Show(Me, Message("W9A"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        tcMain.SelectedTabPageIndex = 2
                        txtIndexValue.Focus()
                        Exit Sub
                    End If
                End If

                If lkpAutoTransTo.EditValue Is Nothing Or lkpAutoTransTo.EditValue = "" Then
                    XtraMessageBox.Show(Me, Message("W10"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    tcMain.SelectedTabPageIndex = 2
                    lkpAutoTransTo.Focus()
                    Exit Sub
                End If

                ' Collects the destination step of the chosen target transition and, if set, the
                ' else transition. Any step in the workflow whose STEPID matches one of those
                ' destinations then blocks the save with W46.
                Dim transLinkWithSteps As New List(Of String)

                For Each objWFsteps4 As WFSteps In objWF.Steps
                    For Each stepTrans As WFStepTransitions In objWFsteps4.STEPTRANSITIONS
                        ' TRANSID is compared with the lookup EditValue objects through late
                        ' binding, and both transitions are tested in one pass.
                        If stepTrans.TRANSID = lkpAutoTransTo.EditValue Or stepTrans.TRANSID = lkpAutoTransElse.EditValue Then
                            transLinkWithSteps.Add(stepTrans.MOVESTOSTEP)
                        End If
                    Next
                Next

                Dim transLinkSteps =
                    From u In objWF.Steps
                    Where transLinkWithSteps.Contains(u.STEPID)
                    Select u.STEPID

                If transLinkSteps IsNot Nothing Then
                    For Each linkStep In transLinkSteps
                        XtraMessageBox.Show(Me, Message("W46"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        tcMain.SelectedTabPageIndex = 2
                        lkpAutoTransTo.Focus()
                        Exit Sub
                    Next
                End If


                ' With the index option, the matching and non-matching outcomes must use different
                ' transitions. For example, choosing the same transition for both is rejected with
                ' W53.
                If rdAutoTransFlg.SelectedIndex = 1 Then
                    If lkpAutoTransTo.EditValue = lkpAutoTransElse.EditValue Then
                        XtraMessageBox.Show(Me, Message("W53"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        tcMain.SelectedTabPageIndex = 2
                        lkpAutoTransElse.Focus()
                        Exit Sub
                    End If
                End If

            End If

            ' When reminders are enabled, both the repeat count and the day interval must be
            ' non-zero. Each failure shows the same W54 message but focuses a different spinner.
            If chkSendReminder.Checked Then
                If spinNoOfTimes.EditValue = 0 Then
                    XtraMessageBox.Show(Me, Message("W54"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    tcMain.SelectedTabPageIndex = 3
                    spinNoOfTimes.Focus()
                    Exit Sub
                End If


                If spinNoOfDays.EditValue = 0 Then
                    XtraMessageBox.Show(Me, Message("W54"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    tcMain.SelectedTabPageIndex = 3
                    spinNoOfDays.Focus()
                    Exit Sub
                End If
            End If

            ' The notification block and the overdue block below follow the same four checks in
            ' the same order: a non-zero period, at least one recipient, a subject and a message.
            If chkEnableNotification.Checked Then
                If spinRemindBefore.EditValue = 0 And tmBeforedue.Text = "00:00" Then
                    XtraMessageBox.Show(Me, Message("W41"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    tcMain.SelectedTabPageIndex = 3
                    spinRemindBefore.Focus()
                    Exit Sub
                End If

                If dvAttachReminderTo.ItemCount = 0 Then
                    XtraMessageBox.Show(Me, Message("W11"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    tcMain.SelectedTabPageIndex = 3
                    Exit Sub
                End If

                If txtRemiderSubject.Text.Trim = "" Then
                    XtraMessageBox.Show(Me, Message("W16"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    tcMain.SelectedTabPageIndex = 3
                    txtRemiderSubject.Focus()
                    Exit Sub
                End If

                If txtReminderMessage.Text.Trim = "" Then
                    XtraMessageBox.Show(Me, Message("W17"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    tcMain.SelectedTabPageIndex = 3
                    txtReminderMessage.Focus()
                    Exit Sub
                End If

            End If

            If chkEnableOVerdue.Checked Then
                If spinODDays.EditValue = 0 And tmAfterdue.Text = "00:00" Then
                    XtraMessageBox.Show(Me, Message("W41"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    tcMain.SelectedTabPageIndex = 3
                    spinODDays.Focus()
                    Exit Sub
                End If

                If dvAttachODTo.ItemCount = 0 Then
                    XtraMessageBox.Show(Me, Message("W11"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    tcMain.SelectedTabPageIndex = 3
                    Exit Sub
                End If

                If txtODSubject.Text.Trim = "" Then
                    XtraMessageBox.Show(Me, Message("W12"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    tcMain.SelectedTabPageIndex = 3
                    txtODSubject.Focus()
                    Exit Sub
                End If

                If txtODMessage.Text.Trim = "" Then
                    XtraMessageBox.Show(Me, Message("W13"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    tcMain.SelectedTabPageIndex = 3
                    txtODMessage.Focus()
                    Exit Sub
                End If
            End If


            ' All checks have passed by this point, and the values are written into objWFSteps
            ' before the final transition check. The final check reads the new participant list
            ' from that object.
            objWFSteps.STEPNAME = txtStepName.Text.Trim
            objWFSteps.STEPINSTRUCTIONS = txtInstructions.Text.Trim

            objWFSteps.REFDOCIDS = dvAttachRefDoc.GetItemList
            objWFSteps.REFDOCNAMES = dvAttachRefDoc.GetItemnNameList

            objWFSteps.PARTICIPANTS = dvAttachParticipants.GetItemList
            ' The name list is stored with its "♠" separators replaced by commas, while
            ' PARTICIPANTS keeps the item list exactly as the control returns it.
            objWFSteps.PARTICIPANTSLIST = dvAttachParticipants.GetItemnNameList.Replace("♠", ",")
            objWFSteps.ALLOWEDITPARTICIPANTS = chkAllowEditParticipants.Checked

            objWFSteps.ALLOWEDITDUEDATE = chkAllowEditDueDt.Checked

            ' The due, after-due, before-due and no-action times are stored whether or not their
            ' options are enabled.
            objWFSteps.DUEBY = spinDueBy.EditValue
            objWFSteps.DUETIME = tmDue.Text
            objWFSteps.AFTERDUETIME = tmAfterdue.Text
            objWFSteps.BEFOREDUETIME = tmBeforedue.Text

            objWFSteps.NOACTIONDUETIME = tmNoAction.Text

            objWFSteps.ENABLENOTIFICATION = chkEnableNotification.Checked
            objWFSteps.REMINDERTO = dvAttachReminderTo.GetItemList
            objWFSteps.REMINDERSUBJECT = txtRemiderSubject.Text.Trim
            objWFSteps.REMINDERMESSAGE = txtReminderMessage.Text.Trim
            objWFSteps.REMINDBEFORE = spinRemindBefore.EditValue
            objWFSteps.REMINDUNIT = cmbRemindUnit.SelectedIndex
            objWFSteps.PREVENTDELEGATE = chkPreventDelegate.Checked

            objWFSteps.ENABLEAUTOTRANSITION = chkEnableAutomaicTransition.Checked
            objWFSteps.AUTOTRANSFLG = rdAutoTransFlg.SelectedIndex
            objWFSteps.AUTOTRANSDAYS = spinAutoTransDays.EditValue
            objWFSteps.AUTOTRANSINDEXES = lkpIndex.EditValue
            objWFSteps.AUTOTRANSINDEXVAL = txtIndexValue.Text.Trim
            ' With no condition selected, 0 is stored; otherwise the selected value is converted
            ' with CInt.
            If cmbCondition.EditValue Is Nothing Then
                objWFSteps.AUTOTRANSINDEXCONDITION = 0
            Else
                objWFSteps.AUTOTRANSINDEXCONDITION = CInt(cmbCondition.EditValue)
            End If

            ' AUTOTRANSMODE is set to 0 on every save, whatever the step held before.
            objWFSteps.AUTOTRANSMODE = 0
            ' The else transition only applies to the index option, so any other choice stores an
            ' empty string instead of the lookup's value.
            If rdAutoTransFlg.SelectedIndex = 1 Then
                objWFSteps.AUTOTRANSELSE = lkpAutoTransElse.EditValue
            Else
                objWFSteps.AUTOTRANSELSE = ""
            End If

            objWFSteps.AUTOTRANSTO = lkpAutoTransTo.EditValue

            objWFSteps.OVERDUEACTIONDAYS = spinODDays.EditValue
            objWFSteps.OVERDUENOTIFYTO = dvAttachODTo.GetItemList
            objWFSteps.OVERDUESUBJECT = txtODSubject.Text.Trim
            objWFSteps.OVERDUEMESSAGE = txtODMessage.Text.Trim
            objWFSteps.ENABLEOVERDUENOTIFICATION = chkEnableOVerdue.Checked
            objWFSteps.BLOCKNOTIFICATION = chkBlockNotification.Checked


            ' Unlike most fields above, reminder counts are zeroed when reminders are off, so
            ' stale spinner values are not saved.
            If chkSendReminder.Checked = True Then
                objWFSteps.DUEREMINDERNOOFDAYS = spinNoOfDays.EditValue
                objWFSteps.DUEREMINDERNOOFTIMES = spinNoOfTimes.EditValue
            Else
                objWFSteps.DUEREMINDERNOOFDAYS = 0
                objWFSteps.DUEREMINDERNOOFTIMES = 0
            End If

            ' Only transitions triggered by a participant count are checked. They are checked
            ' against objWFSteps after PARTICIPANTS was updated, so the count reflects the
            ' participants now attached. On failure the message names the transition's action, and
            ' the values already copied stay in objWFSteps.
            For Each Trans As WFStepTransitions In objWFSteps.STEPTRANSITIONS
                If Trans.TRANSOCCURSWHEN = TransOccursWhen.XParticipants Then
                    If Trans.ValidateParticipantCount(objWFSteps) = False Then
                        XtraMessageBox.Show(Me, String.Format(Message("W25A"), Trans.ACTIONNAME), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        tcMain.SelectedTabPageIndex = 0
                        dvAttachParticipants.Focus()
                        Exit Sub
                    End If
                End If
            Next

            ' Setting DialogResult on a modal form closes it and returns OK to the caller. This is
            ' the only success path.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Catch ex As Exception
            ' An exception is written to the client or server log according to _controlUseAt, and
            ' no message is shown. Because DialogResult is not set, the dialog stays open.
            Select Case _controlUseAt
                Case UseAt.Client

                    GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
                Case UseAt.Server
                    GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End Select

        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when another step in objWF already uses the entered name, comparing trimmed,
    ''' upper-cased text with the Cl_En culture. For example, entering "approve " when a step named
    ''' "Approve" exists gives True.
    ''' </summary>
    Private Function IsDuplicateStep() As Boolean
        Try

            ' When editing, an unchanged name would match the step itself in objWF.Steps. An edit
            ' that only changes case or padding, such as "Review" to "REVIEW ", is therefore not a
            ' duplicate.
            If OpMode = OpenMode.EditEntry Then

                If txtStepName.Text.Trim.ToUpper(GalbeRio.ModMain.Cl_En) = objWFSteps.STEPNAME.ToUpper(GalbeRio.ModMain.Cl_En) Then
                    Return False
                End If
            End If

            ' Find returns the first match or Nothing, so any one step with the same upper-cased
            ' name counts as a duplicate.
            If Not objWF.Steps.Find(Function(m As WFSteps) m.STEPNAME.ToUpper(GalbeRio.ModMain.Cl_En) = txtStepName.Text.Trim.ToUpper(GalbeRio.ModMain.Cl_En)) Is Nothing Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Select Case _controlUseAt
                Case UseAt.Client
                    GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
                Case UseAt.Server
                    GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End Select
            ' On an exception the name is treated as a duplicate, so the caller refuses to save
            ' instead of accepting an unchecked name.
            Return True
        End Try

    End Function

#End Region

End Class
