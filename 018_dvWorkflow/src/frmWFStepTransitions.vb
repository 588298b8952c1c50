' Edits one transition of a workflow step in a modal dialog. The constructor takes the step, the
' transition object and its workflow, and sets up the two custom controls. Load then fills the
' target-step and next-workflow lookups and, in edit mode, copies every field of the transition
' into the controls. The checkbox handlers keep dependent controls consistent with each other. The
' signature and mandatory-index sub-dialogs write into the transition object as soon as they
' return OK, while every other field is written back only by the save handler, which validates and
' then sets DialogResult to OK. The caller's transition object is therefore changed in place.
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports JalraVex.MelranexWorkflow
Imports GalbeRio.ModMain

Public Class frmWFStepTransitions

    ''' <summary>
    ''' Decides whether Load fills the controls from objStepTrans and whether the duplicate-name
    ''' check may ignore the transition's own current name.
    ''' </summary>
    Private OpMode As OpenMode
    ''' <summary>
    ''' The transition being edited. It is the caller's own object and is changed in place by
    ''' cmdSave_Click, cmdSetup_Click and cmdSetIndex_Click.
    ''' </summary>
    Private objStepTrans As JalraVex.MelranexWorkflow.WFStepTransitions
    Private WFId As String
    ''' <summary>
    ''' The step that owns the transition. It is used for the caption, to keep itself out of the
    ''' target list, and as the list searched for duplicate action names.
    ''' </summary>
    Private objWFStep As WFSteps
    ''' <summary>
    ''' Supplies the step list, the workflow list, the trigger settings and the ActedParticipated
    ''' check.
    ''' </summary>
    Private objWF As Workflow

    ''' <summary>
    ''' The parameters are declared ByRef, but only their references are stored. InitializeComponent
    ''' must run first because every control used below is created there.
    ''' </summary>
    Sub New(ByVal opmode As OpenMode, ByRef locWFStep As WFSteps, ByRef objStepTrans As WFStepTransitions, ByRef objWF As Workflow)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.OpMode = opmode
        Me.WFId = locWFStep.WFID
        Me.objStepTrans = objStepTrans
        objWFStep = locWFStep
        Me.objWF = objWF
        ' Connection and user are assigned before PopulateControl so that the control loads its
        ' data with them.
        dvTransAction.ConnectionString = _ConString
        dvTransAction.UserID = _UserId
        dvTransAction.PopulateControl()
        dvAttachTo.ConnectionString = _ConString
        dvAttachTo.UserID = _UserId
        dvAttachTo.AllowDelete = True
        dvAttachTo.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        dvAttachTo.ShowLinkButton = True
        dvAttachTo.ShowOnlyInitiator = False
        ' A workflow with neither a folder nor a profile trigger is treated as started by a user.
        ' VB string equality treats Nothing as equal to "", so a Nothing trigger also counts as
        ' empty here.
        If objWF.FolderTrigger = "" And objWF.ProfileTrigger = "" Then
            dvAttachTo.IsTriggeredByUser = True
        Else
            dvAttachTo.IsTriggeredByUser = False
        End If
        dvAttachTo.ControlUseAt = _controlUseAt
        dvTransAction.ControlUseAt = _controlUseAt
        ' cmdSave has no Handles clause, so this AddHandler is the only thing that connects it to
        ' the save logic.
        AddHandler cmdSave.Click, AddressOf cmdSave_Click
    End Sub
    ''' <summary>
    ''' FillStep and FillWF must run before the edit-mode values are assigned, so that the lookups
    ''' can resolve the stored IDs to display names. The wait dialog covers this loading.
    ''' </summary>
    Private Sub frmWFStepTransitions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim frm As DevExpress.Utils.WaitDialogForm = Nothing
        Try
            frm = New DevExpress.Utils.WaitDialogForm("", My.Resources.App_PleaseWait, New Size(150, 50))
            frm.Show()
            LoadApplicationIcon(Me)
            FillStep()
            FillWF()
            ' The signature option is reset and aligned under the password checkbox. In edit mode
            ' its stored value replaces this reset further down.
            chkDigitallySign.Checked = False
            chkDigitallySign.Enabled = True
            chkDigitallySign.Left = chkReqPwd.Left
            Select Case OpMode
                Case OpenMode.NewEntry
                    ' The step name is formatted into the transition caption, which is then nested
                    ' inside the create or edit caption.
                    Me.Text = String.Format(My.Resources.CreateWF, String.Format(My.Resources.StepTransition, objWFStep.STEPNAME))
                Case OpenMode.EditEntry
                    Me.Text = String.Format(My.Resources.EditWF, String.Format(My.Resources.StepTransition, objWFStep.STEPNAME))
                    txtActionName.Text = objStepTrans.ACTIONNAME
                    ' Setting this fires chkCompletesWF_CheckedChanged, which forces the
                    ' prevent-attachment and assign-to-previous checkboxes. Those two are loaded
                    ' later, so their stored values win.
                    chkCompletesWF.Checked = objStepTrans.COMPLETESWF
                    ' The lookup's events are locked so that lkpMovesToStep_EditValueChanged does
                    ' not fire while the stored target is loaded.
                    lkpMovesToStep.Properties.LockEvents()
                    lkpMovesToStep.EditValue = objStepTrans.MOVESTOSTEP
                    lkpMovesToStep.Properties.UnLockEvents()
                    lkpNextWorkflow.EditValue = objStepTrans.STARTNEXTWF
                    ' ADDNOTIFYTO is a comma-separated list of IDs, and the two-letter prefix of
                    ' each ID picks how its display name is found. For example, "UR5,GR2" gives a
                    ' user's full name and a group name as two list items. PR entries whose user
                    ' cannot be resolved are skipped.
                    If objStepTrans.ADDNOTIFYTO <> "" Then
                        Dim locResult As String
                        For Each itm As String In objStepTrans.ADDNOTIFYTO.Split(",").ToList
                            If itm.StartsWith("UR") Then
                                ' Single quotes in the ID are doubled so the value stays inside
                                ' the SQL string literal.
                                locResult = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & itm.Replace("'", "''") & "'", False)
                            ElseIf itm.StartsWith("GR") Then
                                locResult = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & itm.Replace("'", "''") & "'", False)
                            ElseIf itm.StartsWith("WR") Then
                                locResult = GetWFUserGroupName(itm)
                            ElseIf itm.StartsWith("PR") Then
                                locResult = GetUserFromUserIndex(itm)
                                If locResult = "" Then Continue For
                            End If
                            dvAttachTo.AddListItem(locResult, itm, "")
                        Next
                    End If
                    ' Non-member email addresses are kept in the button's ToolTip. The email
                    ' dialogs read and replace it, and save copies it back.
                    btnEmail.ToolTip = objStepTrans.ADDNOTIFYTONONMEMBER
                    txtSubject.Text = objStepTrans.SUBJECT
                    chkAttachDoc.Checked = objStepTrans.ATTACHWFDOC
                    chkExtIncludeWf.Checked = objStepTrans.EXTINCLUDEWFDETAILS
                    txtMessage.Text = objStepTrans.MESSAGE
                    chkReqPwd.Checked = objStepTrans.REQPASSWORD
                    chkPreventAttachment.Checked = objStepTrans.PREVENTATTACHDOC
                    ' The stored value is a radio index. Only index 2 enables the participant
                    ' count, through rdTransOccursWhen_SelectedIndexChanged.
                    rdTransOccursWhen.SelectedIndex = objStepTrans.TRANSOCCURSWHEN
                    spinParticipantCount.EditValue = objStepTrans.PARTICIPANTCOUNT
                    ' The checkbox's events are locked so that loading a stored True does not run
                    ' the participation validation or show its warnings.
                    chkOnlyAssign.Properties.LockEvents()
                    chkOnlyAssign.Checked = objStepTrans.ASSIGNTOPREVPARTICIPANT
                    chkOnlyAssign.Properties.UnLockEvents()
                    ' An empty or Nothing mandatory index leaves index selection unchecked. The
                    ' index itself is kept in cmdSetIndex.Tag.
                    If objStepTrans.MANDATORYINDEX = "" Or objStepTrans.MANDATORYINDEX Is Nothing Then
                        chkSelectIndex.Checked = False
                    Else
                        chkSelectIndex.Checked = True
                    End If
                    cmdSetIndex.Tag = objStepTrans.MANDATORYINDEX
                    chkDigitallySign.Checked = objStepTrans.DIGITALLYSIGN
                    chkReqComments.Checked = objStepTrans.REQCOMMENTS
                    ' Each action is restored through SetActionValue with its type, a value and a
                    ' second value. Most actions pass the same field twice, SetFlag and RenameFile
                    ' pass Nothing as the second value, and SetIndex passes IDs and values
                    ' separately. Save reads them back from TOVALUE, TOVALUE1 or TOVALUE2.
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetFlag, objStepTrans.TRANSFLAGID, Nothing)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.CopyFile, objStepTrans.TRANSCOPYLOC, objStepTrans.TRANSCOPYLOC)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.MoveFile, objStepTrans.TRANSMOVELOC, objStepTrans.TRANSMOVELOC)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetExportTo, objStepTrans.TRANSEXPORT, objStepTrans.TRANSEXPORT)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetDocNotes, objStepTrans.TRANSDOCNOTES, objStepTrans.TRANSDOCNOTES)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetDescription, objStepTrans.TransDesc, objStepTrans.TransDesc)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetIndex, objStepTrans.TRANSINDEXIDS, objStepTrans.TRANSINDEXVALUES)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetSection, objStepTrans.TransSectionID, objStepTrans.TransSectionID)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetSecurity, objStepTrans.TransSecTempID, objStepTrans.TransSecTempID)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetLink, objStepTrans.TransLinkLoc, objStepTrans.TransLinkLoc)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetRelation, objStepTrans.TransRelateTo, objStepTrans.TransRelateTo)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.RenameFile, objStepTrans.TransRenameFile, Nothing)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.EmailTemplate, objStepTrans.TransEmailTemplate, objStepTrans.TransEmailTemplate)
                    dvTransAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.ConvertToPdf, objStepTrans.TRANSCONVERTTOPDF, objStepTrans.TRANSCONVERTTOPDF)
            End Select
        Catch ex As Exception
            ' Errors are logged to the client or server location chosen by _controlUseAt. Nothing
            ' is shown to the user, and any other _controlUseAt value logs nothing.
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        Finally
            ' The null-conditional call covers the case where the wait dialog itself failed to be
            ' created. The dialog is closed whether loading succeeded or not.
            frm?.Dispose()
            OptimizeMemory()
        End Try
    End Sub
    ''' <summary>
    ''' Builds the next-workflow lookup. A blank row is inserted at index 0 so the user can choose
    ''' no next workflow, and save stores that choice as "".
    ''' </summary>
    Private Sub FillWF()
        Try
            Dim tbl As DataTable
            Dim rw As DataRow
            tbl = objWF.GetWorkflowData(JalraVex.DataFillFormat.DropdownFormat)
            rw = tbl.NewRow
            ' The first two columns are filled by position. The lookup columns added below assume
            ' they are WFID and WFNAME.
            rw(0) = ""
            rw(1) = ""
            tbl.Rows.InsertAt(rw, 0)

            lkpNextWorkflow.Properties.DataSource = tbl
            lkpNextWorkflow.Properties.Columns.Clear()
            lkpNextWorkflow.Properties.Columns.Add(New LookUpColumnInfo("WFID"))
            lkpNextWorkflow.Properties.Columns.Add(New LookUpColumnInfo("WFNAME"))
            lkpNextWorkflow.Properties.DisplayMember = "WFNAME"
            lkpNextWorkflow.Properties.ValueMember = "WFID"
            lkpNextWorkflow.Properties.Columns("WFID").Visible = False
            lkpNextWorkflow.Properties.ShowHeader = False
            tbl.Dispose()
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds the target-step lookup from the workflow's steps, leaving out the current step by
    ''' STEPID so a transition cannot point back to its own step.
    ''' </summary>
    Private Sub FillStep()
        Try
            Dim tbl As New DataTable
            Dim rw As DataRow
            tbl.Columns.Add("STEPID")
            tbl.Columns.Add("STEPNAME")
            For Each stp As WFSteps In objWF.Steps
                If stp.STEPID <> objWFStep.STEPID Then
                    rw = tbl.NewRow
                    rw.Item("STEPID") = stp.STEPID
                    rw.Item("STEPNAME") = stp.STEPNAME
                    tbl.Rows.Add(rw)
                End If
            Next

            lkpMovesToStep.Properties.DataSource = tbl
            ' PopulateColumns creates one lookup column per table column. STEPID is then hidden,
            ' so only names are shown.
            lkpMovesToStep.Properties.PopulateColumns()
            lkpMovesToStep.Properties.DisplayMember = "STEPNAME"
            lkpMovesToStep.Properties.ValueMember = "STEPID"
            lkpMovesToStep.Properties.Columns("STEPID").Visible = False
            lkpMovesToStep.Properties.ShowHeader = False
            tbl.Dispose()
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Compares the trimmed action name with the step's other transitions, ignoring case through
    ''' the Cl_En culture. In edit mode, keeping the same name (for example "Approve" changed to "
    ''' APPROVE ") returns False so the transition does not clash with itself. If an exception
    ''' occurs it returns True, which blocks the save.
    ''' </summary>
    Private Function IsDuplicateTransition() As Boolean
        Try
            If OpMode = OpenMode.EditEntry AndAlso txtActionName.Text.Trim.ToUpper(Cl_En) = objStepTrans.ACTIONNAME.ToUpper(Cl_En) Then
                Return False
            End If
            ' Find returns Nothing when no transition of this step has a matching name.
            If Not objWFStep.STEPTRANSITIONS.Find(Function(m) m.ACTIONNAME.ToUpper(Cl_En) = txtActionName.Text.Trim.ToUpper(Cl_En)) Is Nothing Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Completing the workflow hides the step lookup and shows the next-workflow lookup in the same
    ''' place under a changed label. It also forces prevent-attachment on and locks it, and clears
    ''' and disables assign-to-previous-participant. Unchecking reverses all of this and also clears
    ''' prevent-attachment.
    ''' </summary>
    Private Sub chkCompletesWF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCompletesWF.CheckedChanged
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
                chkOnlyAssign.Checked = False
                chkOnlyAssign.Enabled = False
            Else
                chkPreventAttachment.Enabled = True
                chkPreventAttachment.Checked = False
                lkpMovesToStep.Visible = True
                LabelControl2.Text = My.Resources.WFMovesToStep
                lkpNextWorkflow.Visible = False
                StartNextWFInfo.Visible = False
                chkOnlyAssign.Checked = False
                chkOnlyAssign.Enabled = True
            End If
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The participant count applies only to the third option, index 2.
    ''' </summary>
    Private Sub rdTransOccursWhen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdTransOccursWhen.SelectedIndexChanged
        Try
            If rdTransOccursWhen.SelectedIndex = 2 Then
                spinParticipantCount.Enabled = True
            Else
                spinParticipantCount.Enabled = False
            End If
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The dialog opens with the current addresses. The ToolTip changes only on OK, so Cancel keeps
    ''' the earlier list.
    ''' </summary>
    Private Sub btnEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmail.Click
        Try
            Dim objEmailDlg As New frmWFNonmemberEmail(btnEmail.ToolTip)
            If (objEmailDlg.ShowDialog(Me) = DialogResult.OK) Then
                btnEmail.ToolTip = objEmailDlg.txtEmail.Text
            End If
            objEmailDlg.Dispose()
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clears any selection in the action name so the name is not highlighted when the form
    ''' appears.
    ''' </summary>
    Private Sub frmWFStepTransitions_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtActionName.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Opens the recipient pop-up menu at the mouse position.
    ''' </summary>
    Private Sub lnkAddLink2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnkAddLink2.Click
        Try
            usersPopUp.ShowPopup(Cursor.Position)
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub barMelranex_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles barMelranex.ItemClick
        Try

            ' The Melranex users item reuses the attachment control's own add-link handler.
            dvAttachTo.lnkAddDoc_OpenLink(sender, Nothing)

        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as btnEmail_Click: the addresses stored in the ToolTip are edited and
    ''' replaced only on OK.
    ''' </summary>
    Private Sub barNonMelranex_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles barNonMelranex.ItemClick
        Try
            Dim objEmailDlg As New frmWFNonmemberEmail(btnEmail.ToolTip)
            If (objEmailDlg.ShowDialog(Me) = DialogResult.OK) Then
                btnEmail.ToolTip = objEmailDlg.txtEmail.Text
            End If
            objEmailDlg.Dispose()
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub chkPreventAttachment_CheckedChanged(sender As Object, e As EventArgs) Handles chkPreventAttachment.CheckedChanged

    End Sub

    Private Sub chkReqPwd_CheckedChanged(sender As Object, e As EventArgs) Handles chkReqPwd.CheckedChanged

    End Sub

    Private Sub chkDigitallySign_CheckedChanged(sender As Object, e As EventArgs) Handles chkDigitallySign.CheckedChanged
        Try
            ' The signature setup button is usable only while digital signing is checked.
            cmdSetup.Enabled = chkDigitallySign.Checked

        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The setup dialog opens with the current location and visibility. On OK it writes straight
    ''' into objStepTrans: visibility index 0 means not visible and any other index means visible,
    ''' and the location is stored as the combo index. These values stay on the object even if this
    ''' dialog is later closed without saving.
    ''' </summary>
    Private Sub cmdSetup_Click(sender As Object, e As EventArgs) Handles cmdSetup.Click
        Try
            '========Set Signature related properties here=====================
            Dim Frm As New frmDigitalSignSetup(objStepTrans.SIGNATURELOCATION, objStepTrans.SIGNATUREVISIBILITY)
            If Frm.ShowDialog(Me) = DialogResult.OK Then
                If Frm.rdVisibility.SelectedIndex = 0 Then
                    objStepTrans.SIGNATUREVISIBILITY = False

                Else
                    objStepTrans.SIGNATUREVISIBILITY = True
                End If
                objStepTrans.SIGNATURELOCATION = Frm.cmbLocation.SelectedIndex

            End If
            Frm.Dispose()
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Checking this box requires a selected target step (warning W19) and a passing
    ''' objWF.ActedParticipated check for the current step and that target (warning W45). If either
    ''' fails the box is cleared again. That clearing re-enters this handler with Checked False,
    ''' which does nothing.
    ''' </summary>
    Private Sub chkOnlyAssign_CheckedChanged(sender As Object, e As EventArgs) Handles chkOnlyAssign.CheckedChanged
        Try
            If chkOnlyAssign.Checked Then
                If lkpMovesToStep.EditValue Is Nothing Or lkpMovesToStep.EditValue = "" Then
                    XtraMessageBox.Show(Me, Message("W19"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    chkOnlyAssign.Checked = False
                Else
                    If objWF.ActedParticipated(objWFStep, lkpMovesToStep.EditValue) = False Then
                        XtraMessageBox.Show(Me, Message("W45"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        chkOnlyAssign.Checked = False
                    End If
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A different target makes the earlier participation check out of date, so the option is
    ''' cleared and has to be checked again.
    ''' </summary>
    Private Sub lkpMovesToStep_EditValueChanged(sender As Object, e As EventArgs) Handles lkpMovesToStep.EditValueChanged
        Try
            chkOnlyAssign.Checked = False
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The dialog opens with the current mandatory index. On OK the choice goes into both the
    ''' button's Tag and objStepTrans at once. Save only clears it, and only when index selection is
    ''' unchecked.
    ''' </summary>
    Private Sub cmddSetIndex_Click(sender As Object, e As EventArgs) Handles cmdSetIndex.Click
        Try
            Dim Frm As New frmMandatoryIndex(objStepTrans.MANDATORYINDEX)
            If Frm.ShowDialog() = DialogResult.OK Then
                cmdSetIndex.Tag = Frm.SelectedValue
                objStepTrans.MANDATORYINDEX = Frm.SelectedValue
            End If
            Frm.Dispose()
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The set-index button is usable only while index selection is checked.
    ''' </summary>
    Private Sub chkSelectIndex_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectIndex.CheckedChanged
        Try
            cmdSetIndex.Enabled = chkSelectIndex.Checked
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Wired in New. Checks the name and target, then writes the dialog back into objStepTrans
    ''' (the signature and mandatory index are already there) and closes with OK.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Validation runs in a fixed order: empty name, duplicate name, then missing target step
        ' unless the transition completes the workflow. Each failure warns, focuses the control at
        ' fault and leaves the dialog open.
        Try
            If txtActionName.Text.Trim = "" Then
                XtraMessageBox.Show(Me, Message("W18"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtActionName.Focus()
                Exit Sub
            End If
            If IsDuplicateTransition() Then
                XtraMessageBox.Show(Me, String.Format(Message("W1"), My.Resources.Transition), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtActionName.Focus()
                Exit Sub
            End If
            If Not chkCompletesWF.Checked AndAlso (lkpMovesToStep.EditValue Is Nothing OrElse lkpMovesToStep.EditValue.ToString = "") Then
                XtraMessageBox.Show(Me, Message("W19"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                lkpMovesToStep.Focus()
                Exit Sub
            End If
            With objStepTrans
                .ACTIONNAME = txtActionName.Text.Trim
                .COMPLETESWF = chkCompletesWF.Checked
                ' A completing transition has no target step ID, shows the completes-workflow
                ' resource text as its next step, and takes an optional next workflow. Otherwise
                ' the target's ID and display text are stored and the next workflow is cleared.
                If .COMPLETESWF Then
                    .MOVESTOSTEP = ""
                    .NEXTSTEP = My.Resources.CompletesWF
                    .STARTNEXTWF = If(lkpNextWorkflow.EditValue Is Nothing, "", lkpNextWorkflow.EditValue.ToString)
                Else
                    .MOVESTOSTEP = lkpMovesToStep.EditValue.ToString
                    .NEXTSTEP = lkpMovesToStep.Text
                    .STARTNEXTWF = ""
                End If
                .ADDNOTIFYTO = dvAttachTo.GetItemList
                .ADDNOTIFYTONONMEMBER = btnEmail.ToolTip
                .SUBJECT = txtSubject.Text
                .MESSAGE = txtMessage.Text
                .ATTACHWFDOC = chkAttachDoc.Checked
                .EXTINCLUDEWFDETAILS = chkExtIncludeWf.Checked
                .REQPASSWORD = chkReqPwd.Checked
                .PREVENTATTACHDOC = chkPreventAttachment.Checked
                .TRANSOCCURSWHEN = rdTransOccursWhen.SelectedIndex
                ' The spin value must fit in an Int16. A larger value throws, the catch only logs
                ' it, and DialogResult is never set, so the dialog stays open.
                .PARTICIPANTCOUNT = Convert.ToInt16(spinParticipantCount.EditValue)
                .ASSIGNTOPREVPARTICIPANT = chkOnlyAssign.Checked
                ' A mandatory index chosen earlier is already on objStepTrans, so it is only
                ' cleared here and never assigned.
                If Not chkSelectIndex.Checked Then .MANDATORYINDEX = ""
                .DIGITALLYSIGN = chkDigitallySign.Checked
                .REQCOMMENTS = chkReqComments.Checked
                ' An empty flag value becomes 0 and anything else is parsed as Int32. For example,
                ' "7" gives 7, and a non-numeric value throws, which stops the save.
                Dim flg As String = dvTransAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetFlag).Item("TOVALUE").ToString
                .TRANSFLAGID = If(flg = "", 0, Convert.ToInt32(flg))
                ' Copy, move, export, index IDs, link and relation are read from TOVALUE1, and
                ' index values from TOVALUE2. The other actions are read from TOVALUE.
                .TRANSCOPYLOC = dvTransAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.CopyFile).Item("TOVALUE1").ToString
                .TRANSMOVELOC = dvTransAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.MoveFile).Item("TOVALUE1").ToString
                .TRANSEXPORT = dvTransAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetExportTo).Item("TOVALUE1").ToString
                .TRANSDOCNOTES = dvTransAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetDocNotes).Item("TOVALUE").ToString
                .TransDesc = dvTransAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetDescription).Item("TOVALUE").ToString
                .TRANSINDEXIDS = dvTransAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetIndex).Item("TOVALUE1").ToString
                .TRANSINDEXVALUES = dvTransAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetIndex).Item("TOVALUE2").ToString
                .TransSectionID = dvTransAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetSection).Item("TOVALUE").ToString
                .TransSecTempID = dvTransAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetSecurity).Item("TOVALUE").ToString
                .TransLinkLoc = dvTransAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetLink).Item("TOVALUE1").ToString
                .TransRelateTo = dvTransAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetRelation).Item("TOVALUE1").ToString
                .TransRenameFile = dvTransAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.RenameFile).Item("TOVALUE").ToString
                .TransEmailTemplate = dvTransAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.EmailTemplate).Item("TOVALUE").ToString
                ' This value is assigned as the raw item, without ToString.
                .TRANSCONVERTTOPDF = dvTransAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.ConvertToPdf).Item("TOVALUE")
            End With
            ' Setting DialogResult closes the modal dialog and returns OK to the caller, which
            ' then reads the updated objStepTrans.
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' NewEntry (0) starts with empty controls. EditEntry (1) loads objStepTrans into the controls
    ''' and lets its own name pass the duplicate check.
    ''' </summary>
    Public Enum OpenMode
        NewEntry = 0
        EditEntry = 1
    End Enum

End Class
