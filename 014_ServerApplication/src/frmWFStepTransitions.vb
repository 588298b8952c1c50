' Provides the dialog for creating or editing one transition that leaves a workflow step. The
' constructor stores the workflow, its owning step and the transition, and sets up the
' server-action and notify-to controls. On Load, the step and next-workflow lookups are filled
' first; in edit mode the transition's saved fields are then copied into the controls.
' CheckedChanged and EditValueChanged handlers keep dependent options consistent: completing the
' workflow swaps the target-step lookup for a next-workflow lookup, and preventing attachments
' rules out relating documents. Requiring a password gates digital signing, which in turn gates
' the signature setup button.
Imports GalbeRio
Imports JalraVex.MelranexWorkflow
Imports DevExpress.XtraEditors.Controls

Public Class frmWFStepTransitions
    Public Enum OpenMode
        NewEntry
        EditEntry
    End Enum

    ''' <summary>
    ''' Chooses the caption and decides whether Load copies the stored transition values into the
    ''' controls.
    ''' </summary>
    Private OpMode As OpenMode 'To keep track of entry
    ''' <summary>
    ''' Read in edit mode, and cmdSetup_Click writes the signature settings straight onto it in
    ''' either mode.
    ''' </summary>
    Private objStepTrans As WFStepTransitions

    Private WFId As String
    ''' <summary>
    ''' The step that owns the transition. Its STEPID is left out of the target list, and its
    ''' STEPTRANSITIONS is the scope for the duplicate-name check.
    ''' </summary>
    Private objWFStep As WFSteps

    ''' <summary>
    ''' Supplies the step list, the workflow list, the trigger settings and the ActedParticipated
    ''' check used by this form.
    ''' </summary>
    Private objWF As Workflow

    Public Sub New(ByVal opmode As OpenMode, ByRef locWFStep As WFSteps, ByRef objStepTrans As WFStepTransitions, ByRef objWF As Workflow)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.OpMode = opmode
        Me.WFId = locWFStep.WFID
        Me.objStepTrans = objStepTrans

        Me.objWFStep = locWFStep
        Me.objWF = objWF

        'Set the location of transitions server action control
        dvTransAction.ConnectionString = connectionString
        dvTransAction.UserID = strUserId
        ' Connection string and user id are assigned before PopulateControl so that population
        ' runs with them.
        dvTransAction.PopulateControl()
        'Set the property of the given user and group assignment control
        dvAttachTo.ConnectionString = connectionString
        dvAttachTo.UserID = strUserId
        dvAttachTo.AllowDelete = True

        dvAttachTo.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users

        'ACL settings
        dvAttachTo.ShowLinkButton = True
        dvAttachTo.ShowOnlyInitiator = False
        ' Only when both FolderTrigger and ProfileTrigger are empty strings is the attach control
        ' told the workflow is user-triggered; if either is set, it gets False.
        If objWF.FolderTrigger = "" And objWF.ProfileTrigger = "" Then
            dvAttachTo.IsTriggeredByUser = True
        Else
            dvAttachTo.IsTriggeredByUser = False
        End If

        ' The save button's handler is attached here rather than through a Handles clause.
        AddHandler cmdSave.Click, AddressOf cmdSave_Click
    End Sub


    Private Sub frmWFStepTransitions_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Declared outside the Try so the Finally block can dispose it even if a later step
        ' throws.
        Dim wait As DevExpress.Utils.WaitDialogForm = Nothing
        Try
            wait = New DevExpress.Utils.WaitDialogForm("", My.Resources.App_PleaseWait, New Size(150, 50))
            wait.Show()
            Call LoadApplicationIcon(Me) 'Load application icon at top left
            ' Both lookups get their data sources before edit-mode values are assigned, so setting
            ' EditValue to a stored STEPID or WFID can resolve to a displayed name.
            Call FillStep()
            Call FillWF()
            'Check Operation mode
            Select Case OpMode
                Case OpenMode.NewEntry
                    Me.Text = String.Format(My.Resources.CreateWF, String.Format(My.Resources.StepTransition, objWFStep.STEPNAME))
                Case OpenMode.EditEntry
                    Me.Text = String.Format(My.Resources.EditWF, String.Format(My.Resources.StepTransition, objWFStep.STEPNAME))

                    'Fill the existing values
                    txtActionName.Text = Me.objStepTrans.ACTIONNAME

                    ' Changing this fires chkCompletesWF_CheckedChanged, which forces
                    ' chkPreventAttachment and clears chkOnlyAssign. Those two are therefore
                    ' assigned further down, so the stored values win.
                    chkCompletesWF.Checked = Me.objStepTrans.COMPLETESWF

                    ' Events are locked so loading the saved target does not run
                    ' lkpMovesToStep_EditValueChanged, which would uncheck chkOnlyAssign.
                    lkpMovesToStep.Properties.LockEvents() ' Jira-429
                    lkpMovesToStep.EditValue = Me.objStepTrans.MOVESTOSTEP ' Jira-429
                    lkpMovesToStep.Properties.UnLockEvents()

                    lkpNextWorkflow.EditValue = Me.objStepTrans.STARTNEXTWF
                    If Me.objStepTrans.ADDNOTIFYTO <> "" Then
                        Dim valueList As String
                        ' ADDNOTIFYTO is a comma-separated list of ids whose prefix picks the name
                        ' lookup. For example, "UR01,GR02" adds two items: the USERNAME of UR01
                        ' and the GROUPNAME of GR02.
                        For Each userid As String In Me.objStepTrans.ADDNOTIFYTO.Split(",").ToList

                            If userid.StartsWith("UR") Then
                                ' Single quotes are doubled before the id is embedded in the SQL
                                ' string literal.
                                valueList = objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" & userid.Replace("'", "''") & "'", False)
                            ElseIf userid.StartsWith("GR") Then
                                valueList = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & userid.Replace("'", "''") & "'", False)
                            ElseIf userid.StartsWith("WR") Then
                                'Get name of specific workflow user 
                                valueList = GetWFUserGroupName(userid)
                            End If
                            ' Each item shows the looked-up name and keeps the raw id as its
                            ' value.
                            dvAttachTo.AddListItem(valueList, userid, "")
                        Next
                    End If

                    ' The tooltip holds the non-member e-mail addresses; btnEmail_Click and
                    ' barNonMelranex_ItemClick read it and replace it.
                    btnEmail.ToolTip = Me.objStepTrans.ADDNOTIFYTONONMEMBER
                    txtSubject.Text = Me.objStepTrans.SUBJECT

                    chkAttachDoc.Checked = Me.objStepTrans.ATTACHWFDOC
                    txtMessage.Text = Me.objStepTrans.MESSAGE

                    chkReqPwd.Checked = Me.objStepTrans.REQPASSWORD
                    chkPreventAttachment.Checked = Me.objStepTrans.PREVENTATTACHDOC

                    ' The stored value is the radio index. Setting it fires
                    ' rdTransOccursWhen_SelectedIndexChanged, which enables the participant count
                    ' only for index 2.
                    rdTransOccursWhen.SelectedIndex = Me.objStepTrans.TRANSOCCURSWHEN
                    spinParticipantCount.EditValue = Me.objStepTrans.PARTICIPANTCOUNT
                    chkRelateDoc.Checked = Me.objStepTrans.RELATEATTACHEDDOC
                    ' Locked so restoring the saved flag does not run
                    ' chkOnlyAssign_CheckedChanged, which could show a warning and uncheck it.
                    chkOnlyAssign.Properties.LockEvents() ' Jira-430
                    chkOnlyAssign.Checked = Me.objStepTrans.ASSIGNTOPREVPARTICIPANT ' Jira_427
                    chkOnlyAssign.Properties.UnLockEvents()

                    chkDigitallySign.Checked = Me.objStepTrans.DIGITALLYSIGN

                    ' Each action type gets its stored id and value. UpdateStatus passes Nothing
                    ' as the value, UpdateIndex pairs index ids with index values, and the rest
                    ' pass the same field twice.
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.UpdateStatus, Me.objStepTrans.TRANSFLAGID, Nothing)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.CopyDocument, Me.objStepTrans.TRANSCOPYLOC, Me.objStepTrans.TRANSCOPYLOC)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.MoveDocument, Me.objStepTrans.TRANSMOVELOC, Me.objStepTrans.TRANSMOVELOC)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.InsertNotes, Me.objStepTrans.TRANSDOCNOTES, Me.objStepTrans.TRANSDOCNOTES)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.UpdateIndex, Me.objStepTrans.TRANSINDEXIDS, Me.objStepTrans.TRANSINDEXVALUES)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.UpdateSection, Me.objStepTrans.TransSectionID, Me.objStepTrans.TransSectionID)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.UpdateSectionProperty, Me.objStepTrans.TransSecTempID, Me.objStepTrans.TransSecTempID)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.AddLinks, Me.objStepTrans.TransLinkLoc, Me.objStepTrans.TransLinkLoc)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.AddRelations, Me.objStepTrans.TransRelateTo, Me.objStepTrans.TransRelateTo)

            End Select
        Catch ex As Exception
            ' Failures are only logged, so the form still opens with whatever was filled before
            ' the error.
            Call WriteLogError(ModMain.LogLocation.Server, ex)
        Finally
            If wait IsNot Nothing Then wait.Dispose()
            OptimizeMemory()
        End Try
    End Sub

    Private Sub FillWF()
        Try
            Dim dtWF As DataTable
            ' A row with empty strings in its first two columns is inserted at index 0, giving the
            ' user a blank "no next workflow" choice at the top.
            dtWF = objWF.GetWorkflowData(JalraVex.DataFillFormat.Normal)
            Dim row As DataRow = dtWF.NewRow
            row.Item(0) = ""
            row.Item(1) = ""
            dtWF.Rows.InsertAt(row, 0)
            lkpNextWorkflow.Properties.DataSource = dtWF
            ' After this, only WFID and WFNAME remain, with WFID hidden. The dropdown shows names
            ' while EditValue holds the WFID.
            lkpNextWorkflow.Properties.PopulateColumns()
            lkpNextWorkflow.Properties.Columns.Clear()
            lkpNextWorkflow.Properties.Columns.Add(New LookUpColumnInfo("WFID"))
            lkpNextWorkflow.Properties.Columns.Add(New LookUpColumnInfo("WFNAME"))
            'Sets column name which should be displayed the LookUpEdit control
            lkpNextWorkflow.Properties.DisplayMember = "WFNAME"
            lkpNextWorkflow.Properties.ValueMember = "WFID"
            lkpNextWorkflow.Properties.Columns("WFID").Visible = False
            'Hides the columns header
            lkpNextWorkflow.Properties.ShowHeader = False

            dtWF.Dispose()

        Catch ex As Exception
            Call WriteLogError(ModMain.LogLocation.Server, ex)
        End Try
    End Sub

    Private Sub FillStep()
        Try
            Dim dtStep = New DataTable
            dtStep.Columns.Add("STEPID")
            dtStep.Columns.Add("STEPNAME")

            Dim row As DataRow
            ' Every step except the current one is offered. For example, with steps A, B and C and
            ' A being edited, only B and C can be targets.
            For Each objStep As WFSteps In objWF.Steps
                If objStep.STEPID <> objWFStep.STEPID Then
                    row = dtStep.NewRow
                    row("STEPID") = objStep.STEPID
                    row("STEPNAME") = objStep.STEPNAME
                    dtStep.Rows.Add(row)
                End If
            Next

            lkpMovesToStep.Properties.DataSource = dtStep
            lkpMovesToStep.Properties.PopulateColumns()
            lkpMovesToStep.Properties.DisplayMember = "STEPNAME"
            lkpMovesToStep.Properties.ValueMember = "STEPID"
            lkpMovesToStep.Properties.Columns("STEPID").Visible = False
            lkpMovesToStep.Properties.ShowHeader = False

            dtStep.Dispose()
        Catch ex As Exception
            Call WriteLogError(ModMain.LogLocation.Server, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Compares names case-insensitively with Cl_En, trimming only the typed text. In edit mode an
    ''' unchanged name is not a duplicate; otherwise any transition on the step with the same name
    ''' is. For example, an existing "Approve" and typed " approve " gives True. An exception also
    ''' returns True.
    ''' </summary>
    Private Function IsDuplicateTransition() As Boolean
        Try
            If OpMode = OpenMode.EditEntry AndAlso txtActionName.Text.Trim.ToUpper(Cl_En) = objStepTrans.ACTIONNAME.ToUpper(Cl_En) Then
                Return False
            ElseIf objWFStep.STEPTRANSITIONS.Find(Function(m) m.ACTIONNAME.ToUpper(Cl_En) = txtActionName.Text.Trim.ToUpper(Cl_En)) Is Nothing Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Call WriteLogError(ModMain.LogLocation.Server, ex)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Completing the workflow hides the target-step lookup and shows the next-workflow lookup in
    ''' its place, relabelled. Prevent-attachment is then forced on and locked.
    ''' </summary>
    Private Sub chkCompletesWF_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkCompletesWF.CheckedChanged
        Try
            lkpMovesToStep.Enabled = Not chkCompletesWF.Checked

            If chkCompletesWF.Checked Then
                chkPreventAttachment.Checked = True
                StartNextWFInfo.Visible = True
                chkPreventAttachment.Enabled = False
                lkpMovesToStep.Visible = False
                LabelControl2.Text = My.Resources.WFStartWorkflow
                lkpNextWorkflow.Visible = True
                lkpNextWorkflow.Location = lkpMovesToStep.Location
                ' Only-assign is cleared in both branches, because its meaning depends on the
                ' target step, which this toggle replaces or restores.
                chkOnlyAssign.Checked = False
                chkOnlyAssign.Enabled = False    'JIRA-451
            Else
                chkPreventAttachment.Enabled = True
                chkPreventAttachment.Checked = False
                lkpMovesToStep.Visible = True
                LabelControl2.Text = My.Resources.WFMovesToStep
                lkpNextWorkflow.Visible = False
                StartNextWFInfo.Visible = False
                chkOnlyAssign.Checked = False
                chkOnlyAssign.Enabled = True     'JIRA-451
            End If
        Catch ex As Exception
            Call WriteLogError(ModMain.LogLocation.Server, ex)
        End Try
    End Sub

    Private Sub rdTransOccursWhen_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rdTransOccursWhen.SelectedIndexChanged
        Try
            ' Only the third option, index 2, uses a participant count.
            If rdTransOccursWhen.SelectedIndex = 2 Then
                spinParticipantCount.Enabled = True
            Else
                spinParticipantCount.Enabled = False
            End If
        Catch ex As Exception
            Call WriteLogError(ModMain.LogLocation.Server, ex)
        End Try
    End Sub

    Private Sub btnEmail_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEmail.Click
        Try
            ' The current addresses are passed in; only on OK are they replaced with the dialog's
            ' text.
            Dim frm = New frmWFNonmemberEmail(btnEmail.ToolTip)
            If frm.ShowDialog(Me) = DialogResult.OK Then
                btnEmail.ToolTip = frm.txtEmail.Text
            End If
            frm.Dispose()
        Catch ex As Exception
            Call WriteLogError(ModMain.LogLocation.Server, ex)
        End Try
    End Sub

    Private Sub frmWFStepTransitions_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Clears the selection so the prefilled action name is not shown highlighted.
        txtActionName.SelectionLength = 0
    End Sub

    Private Sub lnkAddLink2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnkAddLink2.Click
        Try
            ' Opens the user popup at the mouse position.
            usersPopUp.ShowPopup(System.Windows.Forms.Cursor.Position)
        Catch ex As Exception
            Call WriteLogError(ModMain.LogLocation.Server, ex)
        End Try
    End Sub

    Private Sub barMelranex_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles barMelranex.ItemClick
        Try
            ' Forwards to the attach control's add-link routine with no event arguments.
            dvAttachTo.lnkAddDoc_OpenLink(sender, Nothing)
        Catch ex As Exception
            Call WriteLogError(ModMain.LogLocation.Server, ex)
        End Try
    End Sub

    Private Sub barNonMelranex_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles barNonMelranex.ItemClick
        Try
            Dim frm = New frmWFNonmemberEmail(btnEmail.ToolTip)
            If frm.ShowDialog(Me) = DialogResult.OK Then
                btnEmail.ToolTip = frm.txtEmail.Text
            End If
            frm.Dispose()
        Catch ex As Exception
            Call WriteLogError(ModMain.LogLocation.Server, ex)
        End Try
    End Sub

    Private Sub chkPreventAttachment_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkPreventAttachment.CheckedChanged
        Try
            ' Preventing attachments also unchecks and disables relating them; clearing it
            ' re-enables the option without re-checking it.
            If chkPreventAttachment.Checked = True Then
                chkRelateDoc.Enabled = False
                chkRelateDoc.Checked = False
            Else
                chkRelateDoc.Enabled = True
            End If
        Catch ex As Exception
            Call WriteLogError(ModMain.LogLocation.Server, ex)
        End Try
    End Sub

    Private Sub chkReqPwd_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkReqPwd.CheckedChanged
        Try
            ' Signing depends on a password. Unchecking the password clears signing, whose own
            ' handler then disables cmdSetup.
            If chkReqPwd.Checked = True Then
                chkDigitallySign.Enabled = True
            Else
                chkDigitallySign.Enabled = False
                chkDigitallySign.Checked = False
            End If
        Catch ex As Exception
            Call WriteLogError(ModMain.LogLocation.Server, ex)
        End Try
    End Sub

    Private Sub chkDigitallySign_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkDigitallySign.CheckedChanged
        Try
            cmdSetup.Enabled = chkDigitallySign.Checked
        Catch ex As Exception
            Call WriteLogError(ModMain.LogLocation.Server, ex)
        End Try
    End Sub

    Private Sub cmdSetup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSetup.Click
        Try
            ' Opens with the current signature settings. On OK, visibility index 0 maps to False
            ' and any other index to True, and the location is stored as the combo box index.
            Dim frmSign As frmDigitalSignSetup = New frmDigitalSignSetup(objStepTrans.SIGNATURELOCATION, objStepTrans.SIGNATUREVISIBILITY)
            If frmSign.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                If frmSign.rdVisibility.SelectedIndex = 0 Then
                    objStepTrans.SIGNATUREVISIBILITY = False
                Else
                    objStepTrans.SIGNATUREVISIBILITY = True
                End If
                objStepTrans.SIGNATURELOCATION = frmSign.cmbLocation.SelectedIndex
            End If
            frmSign.Dispose()
        Catch ex As Exception
            Call WriteLogError(ModMain.LogLocation.Server, ex)
        End Try
    End Sub


    Private Sub chkOnlyAssign_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkOnlyAssign.CheckedChanged  ' Jira_427
        Try
            ' Checked only when turning on. The workflow is asked via ActedParticipated about the
            ' current step and a WFSteps built from the selected target id; on False, warning W45
            ' is shown and the box is unchecked, which re-enters this handler harmlessly.
            If chkOnlyAssign.Checked = True AndAlso objWF.ActedParticipated(objWFStep, New WFSteps(CStr(lkpMovesToStep.EditValue))) = False Then
                XtraMessageBox.Show(Me, Message("W45"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                chkOnlyAssign.Checked = False
            End If
        Catch ex As Exception
            Call WriteLogError(ModMain.LogLocation.Server, ex)
        End Try
    End Sub


    Private Sub lkpMovesToStep_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lkpMovesToStep.EditValueChanged  'JIRA-429
        Try
            ' Any change of target step drops only-assign, so it must be re-checked against the
            ' new step.
            chkOnlyAssign.Checked = False ' Issue 1008
        Catch ex As Exception
            Call WriteLogError(ModMain.LogLocation.Server, ex)
        End Try
    End Sub


End Class
