' A dialog that creates or edits one workflow: its name and description, initiator, manager and
' watcher participants, allowed profiles, folder or profile triggers, the actions run at the
' initial and the cancel transition, and its ordered list of steps. The constructor sets up the
' four attachment pickers, and Load fills the lookups and, in edit mode, copies the stored
' workflow from objWF into the controls. The step add, edit, delete, reorder and one-line create
' handlers change objWF.Steps and objWF.DeletedSteps in memory only, tagging steps with a
' TRANSTYPE of N, E or D. cmdSave_Click validates the form, copies the controls back into objWF
' and writes the workflow, its steps and their transitions inside one database transaction,
' setting DialogResult to OK only after a commit. Most edit handlers set blnDoneChanges, which
' decides whether closing after Cancel asks for confirmation.
Imports JalraVex
Imports JalraVex.MelranexWorkflow
Imports GalbeRio.ModMain
Imports DevExpress.XtraEditors.Popup
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports DevExpress.Utils.Win
Imports DevExpress.XtraEditors

Public Class frmNewWorkFlow
    ''' <summary>
    ''' Chosen by the caller and kept in OpMode. NewEntry leaves the form empty and saves with
    ''' SaveMode.NewEntry; EditEntry makes Load read the workflow named by objWF.WFID and makes the
    ''' save use SaveMode.EditEntry.
    ''' </summary>
    Public Enum OpenMode As Integer
        NewEntry
        EditEntry
    End Enum
#Region "   Variable Declaration"
    Private OpMode As OpenMode
    Private dtStep As New DataTable
    ''' <summary>
    ''' Holds the workflow being built. Its Steps and DeletedSteps lists are the in-memory state
    ''' that the step handlers edit and that cmdSave_Click writes out, and its trigger properties
    ''' are refreshed before each step editor opens.
    ''' </summary>
    Private objWF As New Workflow
    ''' <summary>
    ''' Set to True by the edit handlers below and reset to False at the end of Load, so the change
    ''' events fired while Load fills the controls do not count as user changes.
    ''' </summary>
    Private blnDoneChanges As Boolean = False
    ''' <summary>
    ''' Set only by cmdCancel_Click and cleared again by the close prompt or by a successful save; a
    ''' close that does not follow a Cancel click skips the prompt.
    ''' </summary>
    Private blnCancelClick As Boolean = False
#End Region
    ''' <summary>
    ''' WFID is stored on objWF before Load runs, and both Load and FillStepFromDB read it, so in
    ''' EditEntry mode it must name the workflow to load; a new entry keeps the default "-1".
    ''' </summary>
    Public Sub New(ByVal opmode As OpenMode, Optional ByVal WFID As String = "-1")
        'This call is required by the designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        Me.OpMode = opmode
        objWF.WFID = WFID

        ' The initiator, manager and watcher pickers are configured alike, in Users browse mode
        ' with the workflow-user option switched off; all four pickers share the module's
        ' connection string and current user ID and allow deleting entries.
        dvAttachInitiator.ConnectionString = connectionString
        dvAttachInitiator.UserID = strUserId
        dvAttachInitiator.AllowDelete = True
        dvAttachInitiator.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        dvAttachInitiator.ControlUseAt = dvAttachment.dvAttachment.UseAt.WorkflowTransitions
        dvAttachInitiator.ShowWorkflowUser = False

        dvAttachManager.ConnectionString = connectionString
        dvAttachManager.UserID = strUserId
        dvAttachManager.AllowDelete = True
        dvAttachManager.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        dvAttachManager.ControlUseAt = dvAttachment.dvAttachment.UseAt.WorkflowTransitions
        dvAttachManager.ShowWorkflowUser = False

        dvAttachWatcher.ConnectionString = connectionString
        dvAttachWatcher.UserID = strUserId
        dvAttachWatcher.AllowDelete = True
        dvAttachWatcher.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        dvAttachWatcher.ControlUseAt = dvAttachment.dvAttachment.UseAt.WorkflowTransitions
        dvAttachWatcher.ShowWorkflowUser = False

        dvAttachFolders.ConnectionString = connectionString
        dvAttachFolders.UserID = strUserId
        dvAttachFolders.AllowDelete = True
        ' Folders browse mode is the only difference from the three participant pickers, and
        ' ShowWorkflowUser is left at its own setting for this one.
        dvAttachFolders.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Folders
        dvAttachFolders.ControlUseAt = dvAttachment.dvAttachment.UseAt.WorkflowTransitions
    End Sub

    ''' <summary>
    ''' Asks for confirmation only when the close follows a Cancel click and something has changed;
    ''' answering No sets e.Cancel and keeps the form open. Any exception is logged and the close
    ''' goes ahead.
    ''' </summary>
    Private Sub frmNewWorkFlow_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If blnDoneChanges AndAlso blnCancelClick Then
                ' The flag is cleared before the question, so after answering No a later close by
                ' other means (for example the title bar) is not prompted until Cancel is clicked
                ' again.
                blnCancelClick = False
                If XtraMessageBox.Show(Me, Message("W40"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = _
                DialogResult.No Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a wait dialog, prepares the tabs, action editors, profile lookups and step grid, and
    ''' in EditEntry copies the stored workflow into the controls. The Finally block disposes the
    ''' wait dialog if it was created and resets blnDoneChanges, because filling checkboxes, pickers
    ''' and lookups fires their change handlers.
    ''' </summary>
    Private Sub frmNewWorkFlow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim frmwaitMessage As WaitDialogForm
        Try
            frmwaitMessage = New WaitDialogForm("", My.Resources.App_PleaseWait, New Size(150, 50))
            frmwaitMessage.Show()
            ' Each tab page is selected once in turn before the form settles back on page 0; this
            ' happens before any control on those pages is filled below.
            For Each tp As DevExpress.XtraTab.XtraTabPage In tcMain.TabPages
                tcMain.SelectedTabPage = tp
            Next
            tcMain.SelectedTabPageIndex = 0
            LoadApplicationIcon(Me)

            ' Each action editor receives the user ID and connection string before PopulateControl
            ' is called on it.
            dvTransInitialAction.UserID = strUserId
            dvTransInitialAction.ConnectionString = connectionString
            dvTransInitialAction.PopulateControl()

            dvTransCancelAction.UserID = strUserId
            dvTransCancelAction.ConnectionString = connectionString
            dvTransCancelAction.PopulateControl()

            ' Profiles are loaded first so chkCmbProfile and lkpProfile have data sources before
            ' edit mode sets their values; steps are then read for objWF.WFID as given to the
            ' constructor.
            FillProfile()
            FillStepFromDB()
            Select Case OpMode
                Case OpenMode.NewEntry
                    ' A new workflow starts with no steps, so Edit and Delete stay disabled and
                    ' both action editors get an empty profile list.
                    Text = String.Format(My.Resources.CreateWF, My.Resources.Workflow)
                    btnEditStep.Enabled = False
                    btnDelStep.Enabled = False
                    dvTransInitialAction.PropertyList = ""
                    dvTransCancelAction.PropertyList = ""
                Case OpenMode.EditEntry
                    Text = String.Format(My.Resources.EditWF, My.Resources.Workflow)
                    ' Edit mode opens on the step grid panel instead of the one-line step creator.
                    btnHide_Click(Nothing, Nothing)

                    ' Fills objWF's properties from the database; every control assignment in this
                    ' branch reads from them.
                    objWF.GetWorkflowDetails(objWF.WFID)
                    txtWFName.Text = objWF.WFName
                    txtWFDesc.Text = objWF.WFDesc

                    ' Reused for each participant: when an ID starts with none of UR, GR or WR,
                    ' the name from the previous participant stays and is listed with this ID.
                    Dim strFriendlyName As String = ""
                    ' Initiators is a comma-separated ID list whose two-letter prefix picks the
                    ' lookup: UR reads USERMASTER, GR reads GROUPMASTER, WR goes through
                    ' GetWFUserGroupName. Single quotes in the ID are doubled before it enters the
                    ' SQL text. Example: "UR1,GR2" adds two picker items, one user name and one
                    ' group name, each keeping its ID.
                    If objWF.Initiators <> "" Then
                        For Each strParticipant As String In objWF.Initiators.Split(CChar(",")).ToList
                            If strParticipant.StartsWith("UR") Then
                                strFriendlyName = CStr(objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" & Replace(strParticipant, "'", "''") & "'", False))
                            ElseIf strParticipant.StartsWith("GR") Then
                                strFriendlyName = CStr(objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & Replace(strParticipant, "'", "''") & "'", False))
                            ElseIf strParticipant.StartsWith("WR") Then
                                strFriendlyName = CStr(GetWFUserGroupName(strParticipant))
                            End If
                            dvAttachInitiator.AddListItem(strFriendlyName, strParticipant, "")
                        Next
                    End If

                    ' Managers and, below, Watchers use the same prefix lookup as the initiators,
                    ' each filling its own picker.
                    If objWF.Managers <> "" Then
                        For Each strParticipant As String In objWF.Managers.Split(CChar(",")).ToList
                            If strParticipant.StartsWith("UR") Then
                                strFriendlyName = CStr(objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" & Replace(strParticipant, "'", "''") & "'", False))
                            ElseIf strParticipant.StartsWith("GR") Then
                                strFriendlyName = CStr(objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & Replace(strParticipant, "'", "''") & "'", False))
                            ElseIf strParticipant.StartsWith("WR") Then
                                strFriendlyName = CStr(GetWFUserGroupName(strParticipant))
                            End If
                            dvAttachManager.AddListItem(strFriendlyName, strParticipant, "")
                        Next
                    End If

                    If objWF.Watchers <> "" Then
                        For Each strParticipant As String In objWF.Watchers.Split(CChar(",")).ToList
                            If strParticipant.StartsWith("UR") Then
                                strFriendlyName = CStr(objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" & Replace(strParticipant, "'", "''") & "'", False))
                            ElseIf strParticipant.StartsWith("GR") Then
                                strFriendlyName = CStr(objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & Replace(strParticipant, "'", "''") & "'", False))
                            ElseIf strParticipant.StartsWith("WR") Then
                                strFriendlyName = CStr(GetWFUserGroupName(strParticipant))
                            End If
                            dvAttachWatcher.AddListItem(strFriendlyName, strParticipant, "")
                        Next
                    End If

                    ' The stored allowed-profile list selects the matching items in chkCmbProfile
                    ' and becomes the PropertyList of both action editors.
                    chkCmbProfile.SetEditValue(objWF.AvailableProfiles)
                    dvTransInitialAction.PropertyList = objWF.AvailableProfiles
                    dvTransCancelAction.PropertyList = objWF.AvailableProfiles
                    chkAllowEditManagers.Checked = objWF.AllowEditManager
                    chkAllowEditWatchers.Checked = objWF.AllowEditWatcher
                    chkHideDocument.Checked = objWF.HideDocument

                    ' Each of the nine action types is pushed into the initial-action editor as an
                    ' ID and value pair; TransitionStatus passes Nothing as the value, Indexes is
                    ' the only type with separate ID and value strings, and all others pass the
                    ' same string twice.
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.TransitionStatus, objWF.TransFlagID, Nothing)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.CopyLocation, objWF.TransCopyLoc, objWF.TransCopyLoc)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.MoveLocation, objWF.TransMoveLoc, objWF.TransMoveLoc)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.DocumentNotes, objWF.TransDocNotes, objWF.TransDocNotes)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.Indexes, objWF.TransIndexIDs, objWF.TransIndexValues)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SectionAdd, objWF.TransSectionID, objWF.TransSectionID)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SectionSelect, objWF.TransSecTempID, objWF.TransSecTempID)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.LinkLocation, objWF.TransLinkLoc, objWF.TransLinkLoc)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.RelateTo, objWF.TransRelateTo, objWF.TransRelateTo)

                    ' The cancel-action editor receives the same nine action types from the
                    ' C-prefixed properties.
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.TransitionStatus, objWF.CTransFlagID, Nothing)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.CopyLocation, objWF.CTransCopyLoc, objWF.CTransCopyLoc)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.MoveLocation, objWF.CTransMoveLoc, objWF.CTransMoveLoc)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.DocumentNotes, objWF.CTransDocNotes, objWF.CTransDocNotes)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.Indexes, objWF.CTransIndexIDs, objWF.CTransIndexValues)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SectionAdd, objWF.CTransSectionID, objWF.CTransSectionID)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SectionSelect, objWF.CTransSecTempID, objWF.CTransSecTempID)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.LinkLocation, objWF.CTransLinkLoc, objWF.CTransLinkLoc)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.RelateTo, objWF.CTransRelateTo, objWF.CTransRelateTo)

                    ' A non-empty FolderTrigger ticks the folder box, which runs
                    ' chkFolderTrigger_CheckedChanged; that handler may untick it again if a step
                    ' lists WR0005. Each comma-separated folder ID is turned into a path through
                    ' DBO.NAMEPATH and listed, and a result of "-1" is skipped.
                    If objWF.FolderTrigger <> "" Then
                        chkFolderTrigger.Checked = True
                        For Each strTrigger As String In objWF.FolderTrigger.Split(CChar(",")).ToList
                            strFriendlyName = CStr(objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FOLDERID,'X') AS  FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID='" & Replace(strTrigger, "'", "''") & "'", False))
                            If strFriendlyName <> "-1" Then
                                dvAttachFolders.AddListItem(strFriendlyName, strTrigger, "")
                            End If
                        Next
                    Else
                        chkFolderTrigger.Checked = False
                    End If

                    ' Ticking the box runs chkProfileTrigger_CheckedChanged, which enables
                    ' lkpProfile; setting the trigger profile afterwards fires
                    ' lkpProfile_EditValueChanged, which adds it to the allowed profiles if it is
                    ' missing there.
                    If objWF.ProfileTrigger <> "" Then
                        chkProfileTrigger.Checked = True
                        lkpProfile.EditValue = objWF.ProfileTrigger
                    Else
                        chkProfileTrigger.Checked = False
                    End If
            End Select
        Catch Ex As Exception
            WriteLogError(LogLocation.Client, Ex)
        Finally
            If frmwaitMessage IsNot Nothing Then
                frmwaitMessage.Dispose()
            End If
            OptimizeMemory()
            ' Reset last, after every change handler fired during loading has run, so only later
            ' user edits set the flag.
            blnDoneChanges = False
        End Try
    End Sub

    ''' <summary>
    ''' Binds the steps stored for objWF.WFID to the grid and lays out its columns: every generated
    ''' column is hidden, then name, instructions and due-by are shown at indexes 0 to 2 and the
    ''' participants column is placed at index 3 through VisibleIndex alone. Any exception,
    ''' including a missing column name, is logged and leaves the layout partly done.
    ''' </summary>
    Private Sub FillStepFromDB()

        Try
            Dim objStep As New WFSteps
            Dim lstStep As New List(Of WFSteps)

            lstStep = objStep.GetWFSteps(objWF.WFID, Nothing)
            ' The handlers below cast gdSteps.DataSource back to List(Of WFSteps), so the grid
            ' must stay bound to such a list, as it is here and in FillStep.
            gdSteps.DataSource = lstStep
            gvSteps.PopulateColumns()
            ' PopulateColumns creates a column for each property of WFSteps, so all are hidden
            ' first and only the chosen ones are brought back.
            For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gvSteps.Columns
                gc.Visible = False
                gc.VisibleIndex = -1
            Next
            gvSteps.Columns("STEPNAME").Visible = True
            gvSteps.Columns("STEPINSTRUCTIONS").Visible = True
            gvSteps.Columns("DUEBY").Visible = True

            gvSteps.Columns("STEPNAME").VisibleIndex = 0
            gvSteps.Columns("STEPINSTRUCTIONS").VisibleIndex = 1
            gvSteps.Columns("DUEBY").VisibleIndex = 2
            gvSteps.Columns("PARTICIPANTSLIST").VisibleIndex = 3

            gvSteps.Columns("STEPNAME").Width = 120
            gvSteps.Columns("DUEBY").Width = 70
            ' Instructions take the width that remains: grid width minus 333, which is the 120 +
            ' 70 + 140 of the other three columns plus 3. With a 600-pixel grid the column gets
            ' 267 pixels.
            gvSteps.Columns("STEPINSTRUCTIONS").Width = gdSteps.Width - 333
            gvSteps.Columns("PARTICIPANTSLIST").Width = 140

            'Setting captions for exceptional cases
            gvSteps.Columns("STEPNAME").Caption = My.Resources.WFCap_StepName
            gvSteps.Columns("STEPINSTRUCTIONS").Caption = My.Resources.WFCap_Instructions
            gvSteps.Columns("DUEBY").Caption = My.Resources.WFCap_Dueby
            gvSteps.Columns("PARTICIPANTSLIST").Caption = My.Resources.WFCap_Participants

            gvSteps.Columns("DUEBY").AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            gvSteps.Columns("DUEBY").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center

            ' Rows are shown in ascending ORDERNO, so row handles follow step order; cmdUp_Click,
            ' cmdDown_Click and btnDelStep_Click rely on this when they swap or renumber
            ' neighbouring rows.
            gvSteps.Columns("ORDERNO").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

            ' Every header, hidden ones included, gets an italic 8.25-point font in its existing
            ' family.
            For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gvSteps.Columns
                gc.AppearanceHeader.Font = New Font(gc.AppearanceHeader.Font.FontFamily, 8.25!, FontStyle.Italic)
            Next

            ' Edit and Delete follow the row count of the freshly bound grid.
            EnableDisableButton()
            objStep.Dispose()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds the grid to objWF.Steps after an in-memory change, keeping the column layout set by
    ''' FillStepFromDB. Clearing DataSource first makes the grid reload even when the same list
    ''' object is assigned again, since a plain List raises no change notifications.
    ''' </summary>
    Private Sub FillStep()
        Try
            gdSteps.DataSource = Nothing
            gdSteps.DataSource = objWF.Steps

            EnableDisableButton()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Edit and Delete are enabled only while the grid has rows; called after every rebind.
    ''' </summary>
    Private Sub EnableDisableButton()
        Try
            If gvSteps.RowCount = 0 Then
                btnEditStep.Enabled = False
                btnDelStep.Enabled = False
            Else
                btnEditStep.Enabled = True
                btnDelStep.Enabled = True
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads all profiles once and feeds two controls: chkCmbProfile picks any number of allowed
    ''' profiles, while lkpProfile picks the single trigger profile. The lookup gets a copy of the
    ''' table with a blank row at position 0, so a blank choice exists there without adding one to
    ''' the check combo.
    ''' </summary>
    Private Sub FillProfile()
        Try
            Dim objProfile As New ProfileIndex.Profile
            Dim dtAvailprofiles As New DataTable
            Dim dr As DataRow
            Dim dtTemp As New DataTable

            dtAvailprofiles = objProfile.GetAllProfiles
            chkCmbProfile.Properties.DataSource = dtAvailprofiles
            chkCmbProfile.Properties.DisplayMember = "PROFILENAME"
            chkCmbProfile.Properties.ValueMember = "PROFILEID"

            ' The copy keeps the blank row out of the table bound to chkCmbProfile.
            dtTemp = dtAvailprofiles.Copy
            dr = dtTemp.NewRow
            dr("PROFILEID") = ""
            dr("PROFILENAME") = ""

            dtTemp.Rows.InsertAt(dr, 0)

            lkpProfile.Properties.DataSource = dtTemp
            ' Load calls FillProfile once; each call adds these two lookup columns again.
            lkpProfile.Properties.Columns.Add(New LookUpColumnInfo("PROFILEID"))
            lkpProfile.Properties.Columns.Add(New LookUpColumnInfo("PROFILENAME"))
            lkpProfile.Properties.DisplayMember = "PROFILENAME"
            lkpProfile.Properties.ValueMember = "PROFILEID"
            ' PROFILEID stays the value member but is hidden, so the dropdown shows only names and
            ' no header.
            lkpProfile.Properties.Columns("PROFILEID").Visible = False
            lkpProfile.Properties.ShowHeader = False

            objProfile.Dispose()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Validates in a fixed order and stops at the first failure with a warning, switching to the
    ''' tab of the failing field where one applies; then copies every control into objWF, runs
    ''' ValidateWorkFlow, and saves the workflow, its steps and their transitions in one
    ''' transaction. DialogResult becomes OK only after a commit, which is what closes the dialog on
    ''' success.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' True only when this method began the transaction, so it commits or rolls back its own
        ' transaction and leaves one already opened elsewhere alone.
        Dim blnTran As Boolean
        ' Position of the current folder in the picker's list, used to pick the matching display
        ' name for the duplicate-trigger warning.
        Dim intpCount As Short
        Dim blnreturnvalue As Boolean
        Dim blnWFStepResult, blnStepTransitionResult As Boolean

        Try
            ' A blank or all-space name fails here and returns the user to the name field on tab
            ' 0.
            If txtWFName.Text.Trim = "" Then
                XtraMessageBox.Show(Me, Message("W2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                tcMain.SelectedTabPageIndex = 0
                txtWFName.Focus()
                Exit Sub
            End If

            'To check duplicate workflow name
            If IsDuplicateWorkFlow() Then
                XtraMessageBox.Show(Me, String.Format(Message("W1"), My.Resources.Workflow), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                tcMain.SelectedTabPageIndex = 0
                txtWFName.Focus()
                Exit Sub
            End If

            ' At least one initiator is required; the warning switches to tab 1.
            If dvAttachInitiator.ItemCount = 0 Then
                XtraMessageBox.Show(Me, Message("W3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                tcMain.SelectedTabPageIndex = 1
                Exit Sub
            End If

            ' With the folder trigger on, at least one folder is needed and no other workflow may
            ' already list any of them in FOLDERTRIGGER; the current workflow is excluded by WFID
            ' so re-saving an edited workflow does not clash with itself.
            If chkFolderTrigger.Checked Then
                If dvAttachFolders.ItemCount = 0 Then
                    XtraMessageBox.Show(Me, Message("W4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    tcMain.SelectedTabPageIndex = 3
                    Exit Sub
                Else
                    For Each strFolderId As String In dvAttachFolders.GetItemList.Split(CChar(",")).ToList
                        If objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WFMASTER WHERE WFID<>'" & Replace(objWF.WFID, "'", "''") & "' AND FOLDERTRIGGER LIKE '%" & Replace(strFolderId, "'", "''") & "%'", False) > 0 Then
                            ' The ID list is split on commas and the name list on ♠ in the same
                            ' order, so intpCount selects the name of the folder that clashed.
                            ' Example: with two folders where the second clashes, intpCount is 1
                            ' and the second name is shown.
                            XtraMessageBox.Show(Me, String.Format(Message("W35"), dvAttachFolders.GetItemnNameList.Split(CChar("♠")).ToList.Item(intpCount)), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            tcMain.SelectedTabPageIndex = 3
                            Exit Sub
                        End If
                        intpCount += CShort(1)
                    Next
                End If
            End If

            ' The profile trigger needs a profile chosen in lkpProfile; otherwise tab 3 is shown.
            If chkProfileTrigger.Checked Then
                If lkpProfile.EditValue = Nothing Then
                    XtraMessageBox.Show(Me, Message("W5"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    tcMain.SelectedTabPageIndex = 3
                    Exit Sub
                End If
            End If

            ' A location action whose TOVALUE shows the LocationDeleted text blocks the save;
            ' Copy, Move and Link must equal that text exactly, while RelateTo is matched with
            ' Contains, so the text anywhere in its value counts.
            If dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.CopyLocation).Item("TOVALUE").ToString = My.Resources.LocationDeleted Then
                XtraMessageBox.Show(Me, Message("W32"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.MoveLocation).Item("TOVALUE").ToString = My.Resources.LocationDeleted Then
                XtraMessageBox.Show(Me, Message("W32"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.LinkLocation).Item("TOVALUE").ToString = My.Resources.LocationDeleted Then
                XtraMessageBox.Show(Me, Message("W32"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.RelateTo).Item("TOVALUE").ToString.Contains(My.Resources.LocationDeleted) Then
                XtraMessageBox.Show(Me, Message("W32"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' The same four location checks repeat for the cancel-action editor, all with warning
            ' W32 and no tab change.
            If dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.CopyLocation).Item("TOVALUE").ToString = My.Resources.LocationDeleted Then
                XtraMessageBox.Show(Me, Message("W32"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.MoveLocation).Item("TOVALUE").ToString = My.Resources.LocationDeleted Then
                XtraMessageBox.Show(Me, Message("W32"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.LinkLocation).Item("TOVALUE").ToString = My.Resources.LocationDeleted Then
                XtraMessageBox.Show(Me, Message("W32"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.RelateTo).Item("TOVALUE").ToString.Contains(My.Resources.LocationDeleted) Then
                XtraMessageBox.Show(Me, Message("W32"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' From here on the form's values are copied into objWF; nothing reaches the database
            ' until SaveWorkflow below.
            objWF.WFName = txtWFName.Text.Trim
            objWF.WFDesc = txtWFDesc.Text.Trim
            ' An empty or missing profile selection is stored as Nothing rather than an empty
            ' string.
            If chkCmbProfile.EditValue Is Nothing Or chkCmbProfile.EditValue = "" Then
                objWF.AvailableProfiles = Nothing
            Else
                objWF.AvailableProfiles = chkCmbProfile.EditValue.ToString
            End If
            ' The folder trigger is stored as the picker's comma-separated ID list only while the
            ' box is ticked; otherwise it becomes Nothing even if folders are still listed.
            If chkFolderTrigger.Checked Then
                objWF.FolderTrigger = dvAttachFolders.GetItemList
            Else
                objWF.FolderTrigger = Nothing
            End If
            ' The profile trigger is stored as an empty string when none is chosen and is read
            ' from lkpProfile whether or not its box is ticked; unticking the box clears
            ' lkpProfile, so the two stay consistent.
            If lkpProfile.EditValue Is Nothing Or lkpProfile.EditValue = "" Then
                objWF.ProfileTrigger = ""
            Else
                objWF.ProfileTrigger = lkpProfile.EditValue
            End If

            objWF.HideDocument = chkHideDocument.Checked
            ' CreatedBy is set on every save, edits included.
            objWF.CreatedBy = strUserId

            'Retrieving data for transition at initial step

            If dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.TransitionStatus).Item("TOVALUE").ToString = "" Then
                ' An empty TransitionStatus is stored as flag 0; otherwise TOVALUE goes through
                ' Convert.ToInt16, and a non-numeric or out-of-range value throws into the outer
                ' Catch before any transaction has begun.
                objWF.TransFlagID = 0
            Else
                objWF.TransFlagID = Convert.ToInt16(dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.TransitionStatus).Item("TOVALUE"))
            End If
            ' Copy, Move, Link and RelateTo save their TOVALUE1 column, whereas DocumentNotes,
            ' SectionAdd and SectionSelect save TOVALUE.
            objWF.TransCopyLoc = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.CopyLocation).Item("TOVALUE1").ToString
            objWF.TransMoveLoc = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.MoveLocation).Item("TOVALUE1").ToString
            objWF.TransDocNotes = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.DocumentNotes).Item("TOVALUE").ToString
            ' Index IDs and values are read only when TOVALUE is non-empty; TOVALUE1 and TOVALUE2
            ' then give the parallel ID and value strings that Load hands back to SetActionValue
            ' as a pair.
            If dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.Indexes).Item("TOVALUE").ToString = "" Then
                objWF.TransIndexIDs = Nothing
                objWF.TransIndexValues = Nothing
            Else
                objWF.TransIndexIDs = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.Indexes).Item("TOVALUE1").ToString
                objWF.TransIndexValues = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.Indexes).Item("TOVALUE2").ToString
            End If
            objWF.TransSectionID = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SectionAdd).Item("TOVALUE").ToString
            ' An empty section template is stored as Nothing, while SectionAdd keeps whatever
            ' string it has, empty included.
            If dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SectionSelect).Item("TOVALUE").ToString = "" Then
                objWF.TransSecTempID = Nothing
            Else
                objWF.TransSecTempID = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SectionSelect).Item("TOVALUE").ToString
            End If
            objWF.TransLinkLoc = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.LinkLocation).Item("TOVALUE1").ToString
            objWF.TransRelateTo = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.RelateTo).Item("TOVALUE1").ToString

            'Retrieving data for Transition at Cancellation
            If dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.TransitionStatus).Item("TOVALUE").ToString = "" Then
                ' The cancel block mirrors the initial block field for field, writing into the
                ' C-prefixed properties; an empty status again becomes 0.
                objWF.CTransFlagID = 0
            Else
                objWF.CTransFlagID = Convert.ToInt16(dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.TransitionStatus).Item("TOVALUE"))
            End If
            objWF.CTransCopyLoc = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.CopyLocation).Item("TOVALUE1").ToString
            objWF.CTransMoveLoc = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.MoveLocation).Item("TOVALUE1").ToString
            objWF.CTransDocNotes = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.DocumentNotes).Item("TOVALUE").ToString
            If dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.Indexes).Item("TOVALUE").ToString = "" Then
                objWF.CTransIndexIDs = Nothing
                objWF.CTransIndexValues = Nothing
            Else
                objWF.CTransIndexIDs = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.Indexes).Item("TOVALUE1").ToString
                objWF.CTransIndexValues = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.Indexes).Item("TOVALUE2").ToString
            End If
            objWF.CTransSectionID = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SectionAdd).Item("TOVALUE").ToString
            If dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SectionSelect).Item("TOVALUE").ToString = "" Then
                objWF.CTransSecTempID = Nothing
            Else
                objWF.CTransSecTempID = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SectionSelect).Item("TOVALUE").ToString
            End If
            objWF.CTransLinkLoc = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.LinkLocation).Item("TOVALUE1").ToString
            objWF.CTransRelateTo = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.RelateTo).Item("TOVALUE1").ToString

            ' Participants are saved as each picker's comma-separated ID list, the format that
            ' Load splits on commas.
            objWF.Initiators = dvAttachInitiator.GetItemList
            objWF.Managers = dvAttachManager.GetItemList
            objWF.Watchers = dvAttachWatcher.GetItemList
            objWF.AllowEditManager = chkAllowEditManagers.Checked
            objWF.AllowEditWatcher = chkAllowEditWatchers.Checked

            ' IsValid starts True and becomes False only when ValidateWorkFlow fails and the user
            ' still chooses to save.
            objWF.IsValid = True
            Dim Reason As String = ""
            ' Reason starts with a two-letter code and the ♠ separator, so Substring(3) drops
            ' those three characters to leave the detail text. Example: "SI♠Review" puts "Review"
            ' into message W23A.
            If Not (objWF.ValidateWorkFlow(Reason)) Then
                Dim Message1 As String
                If Reason.StartsWith("SI♠") Then
                    Message1 = Message("W23") & ControlChars.NewLine & ControlChars.NewLine & "- " & String.Format(Message("W23A"), Reason.Substring(3)) & ControlChars.NewLine & ControlChars.NewLine & Message("W24")
                ElseIf Reason.StartsWith("WF♠") Then
                    Message1 = Message("W23") & ControlChars.NewLine & ControlChars.NewLine & "- " & Message("W23B") & ControlChars.NewLine & ControlChars.NewLine & Message("W24")
                ElseIf Reason.StartsWith("IV♠") Then
                    Message1 = Message("W23") & ControlChars.NewLine & ControlChars.NewLine & "- " & String.Format(Message("W23C"), Reason.Substring(3), ControlChars.NewLine) & ControlChars.NewLine & ControlChars.NewLine & Message("W24")
                ElseIf Reason.StartsWith("CW♠") Then
                    Message1 = Message("W23") & ControlChars.NewLine & ControlChars.NewLine & "- " & Message("W23D") & ControlChars.NewLine & ControlChars.NewLine & Message("W24")
                End If

                ' Cancel returns to the form; No asks a second question and, on Yes, closes the
                ' dialog with DialogResult Cancel without saving; Yes saves anyway with IsValid
                ' set to False.
                Dim dResult As DialogResult = XtraMessageBox.Show(Me, Message1, strDVTitleServer, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If dResult = DialogResult.Cancel Then
                    Exit Sub
                ElseIf dResult = DialogResult.No Then
                    If XtraMessageBox.Show(Me, String.Format(Message("W36"), ControlChars.NewLine, ControlChars.NewLine & ControlChars.NewLine), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        Me.DialogResult = DialogResult.Cancel
                    End If
                    Exit Sub
                Else
                    objWF.IsValid = False
                End If
            End If

            ' A transaction is begun only if objDB has none open, and blnTran records that this
            ' method owns it.
            If Not objDB.blnTran Then
                objDB.BeginTran()
                blnTran = True
            End If

            blnWFStepResult = True
            blnStepTransitionResult = True
            ' OpMode picks insert or update for the workflow row; steps and transitions are saved
            ' only if this returns True.
            Select Case OpMode
                Case OpenMode.NewEntry
                    blnreturnvalue = objWF.SaveWorkflow(SaveMode.NewEntry, objWF)
                Case OpenMode.EditEntry
                    blnreturnvalue = objWF.SaveWorkflow(SaveMode.EditEntry, objWF)
            End Select

            If blnreturnvalue Then

                ' Each step is stamped with objWF.WFID as it stands after SaveWorkflow; TRANSTYPE
                ' N inserts and E updates the step row, while any other value skips the row but
                ' still saves the step's transitions.
                For Each stpitem As WFSteps In objWF.Steps
                    stpitem.WFID = objWF.WFID
                    If CStr(stpitem.TRANSTYPE) = "N" Then
                        blnWFStepResult = CBool(stpitem.SaveSteps(SaveMode.NewEntry, stpitem))
                    ElseIf CStr(stpitem.TRANSTYPE) = "E" Then
                        blnWFStepResult = CBool(stpitem.SaveSteps(SaveMode.EditEntry, stpitem))
                    End If

                    ' A False result leaves the loop before this step's transitions are touched,
                    ' and the rollback below undoes everything saved so far.
                    If Not blnWFStepResult Then
                        Exit For
                    End If

                    ' Transitions get the step's STEPID and are inserted, updated or deleted by
                    ' their own TRANSTYPE; the first failure leaves both loops.
                    For Each stptranitem As WFStepTransitions In stpitem.STEPTRANSITIONS
                        stptranitem.STEPID = stpitem.STEPID
                        If CStr(stptranitem.TRANSTYPE) = "N" Then
                            blnStepTransitionResult = CBool(stptranitem.SaveTransitions(SaveMode.NewEntry, stptranitem))
                        ElseIf CStr(stptranitem.TRANSTYPE) = "E" Then
                            blnStepTransitionResult = CBool(stptranitem.SaveTransitions(SaveMode.EditEntry, stptranitem))
                        ElseIf CStr(stptranitem.TRANSTYPE) = "D" Then
                            blnStepTransitionResult = CBool(stptranitem.SaveTransitions(SaveMode.DeleteEntry, stptranitem))
                        End If

                        If Not blnStepTransitionResult Then
                            Exit For
                        End If
                    Next
                    If Not blnStepTransitionResult Then
                        Exit For
                    End If
                    ' Transitions removed from the step are deleted only after its remaining
                    ' transitions have been saved.
                    For Each delstptranitem As WFStepTransitions In stpitem.DELETEDSTEPTRANSITIONS
                        blnStepTransitionResult = CBool(delstptranitem.SaveTransitions(SaveMode.DeleteEntry, delstptranitem))
                        If Not blnStepTransitionResult Then
                            Exit For
                        End If
                    Next
                    If Not blnStepTransitionResult Then
                        Exit For
                    End If
                Next

                'Saving deleted steps
                If blnWFStepResult Then
                    ' Deleted steps are removed only after every remaining step and transition
                    ' saved without failure.
                    For Each delstpitem As WFSteps In objWF.DeletedSteps
                        blnWFStepResult = CBool(delstpitem.SaveSteps(SaveMode.DeleteEntry, delstpitem))
                        If Not blnWFStepResult Then
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Commit needs the workflow, every step and every transition to have succeeded; when
            ' the transaction was opened elsewhere nothing is committed here and DialogResult
            ' stays unset, so the dialog remains open.
            If blnreturnvalue And blnWFStepResult And blnStepTransitionResult Then
                If blnTran And objDB.blnTran Then
                    objDB.CommitTran()
                    blnCancelClick = False
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Else
                ' Any failed save rolls back the whole set and leaves the form open with its
                ' edits.
                If blnTran And objDB.blnTran Then
                    objDB.RollbackTran()
                End If
            End If
        Catch Ex As Exception
            ' An exception rolls back this method's own transaction, if one is open, before
            ' logging; the form stays open.
            If blnTran And objDB.blnTran Then
                objDB.RollbackTran()
            End If
            WriteLogError(LogLocation.Client, Ex)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' In edit mode an unchanged name, compared case-insensitively with Cl_En, is never a
    ''' duplicate; otherwise any WFMASTER row with the same upper-cased name is. A database error is
    ''' logged and returns True, which blocks the save.
    ''' </summary>
    Private Function IsDuplicateWorkFlow() As Boolean
        Dim res As Object
        Try
            If OpMode = OpenMode.EditEntry Then
                If txtWFName.Text.Trim.ToUpper(Cl_En) = objWF.WFName.ToUpper(Cl_En) Then
                    IsDuplicateWorkFlow = False
                    Exit Function
                End If
            End If
            ' Quotes in the name are doubled and the N prefix makes it a Unicode literal; a
            ' COUNT(*) above 0 means the name is taken.
            res = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WFMASTER WHERE UPPER(WFNAME) = N'" & txtWFName.Text.Trim.ToUpper().Replace("'", "''") & "'", False)
            If res > 0 Then
                IsDuplicateWorkFlow = True
            Else
                IsDuplicateWorkFlow = False
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            IsDuplicateWorkFlow = True
        End Try
    End Function

    ''' <summary>
    ''' Opens the step editor on a fresh WFSteps after copying the current trigger choices into
    ''' objWF, which the editor receives. Only on OK does the step get an ID, TRANSTYPE N and the
    ''' next order number and join objWF.Steps; Cancel discards it.
    ''' </summary>
    Private Sub btnNewStep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewStep.Click
        Try
            Dim objStep As New WFSteps
            Dim objfrm As frmNewWFStep
            objStep.WFID = objWF.WFID
            If chkFolderTrigger.Checked Then
                objWF.FolderTrigger = dvAttachFolders.GetItemList
            Else
                objWF.FolderTrigger = Nothing
            End If
            If lkpProfile.EditValue Is Nothing Or lkpProfile.EditValue = "" Then
                objWF.ProfileTrigger = ""
            Else
                objWF.ProfileTrigger = lkpProfile.EditValue
            End If
            objfrm = New frmNewWFStep(frmNewWFStep.OpenMode.NewEntry, objStep, objWF)
            If objfrm.ShowDialog = Windows.Forms.DialogResult.OK Then
                objStep.STEPID = objStep.GetMaxtStepID()
                objStep.TRANSTYPE = "N"

                ' ORDERNO is one past the current count, so a fourth step after three gets 4; this
                ' matches a 1..n numbering without gaps, which delete and reorder keep.
                objStep.ORDERNO = CShort(objWF.Steps.Count + 1)
                objWF.Steps.Add(objStep)

                FillStep()
                blnDoneChanges = True
            End If
            objfrm.Dispose()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the step editor on the step under the focused row, after copying the current trigger
    ''' choices into objWF. On OK the step is removed from objWF.Steps by STEPID and added again at
    ''' the end, and the grid's ORDERNO sort keeps its displayed position.
    ''' </summary>
    Private Sub btnEditStep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditStep.Click
        Try
            If gvSteps.SelectedRowsCount > 0 Then
                Dim editStep As WFSteps
                Dim lststep As List(Of WFSteps) = TryCast(gdSteps.DataSource, List(Of WFSteps))
                ' ViewRowHandleToDataSourceIndex maps the sorted view row to the index in the
                ' bound list, since the two orders can differ.
                editStep = lststep(gvSteps.ViewRowHandleToDataSourceIndex(gvSteps.FocusedRowHandle))
                If chkFolderTrigger.Checked Then
                    objWF.FolderTrigger = dvAttachFolders.GetItemList
                Else
                    objWF.FolderTrigger = Nothing
                End If

                If lkpProfile.EditValue Is Nothing Or lkpProfile.EditValue = "" Then
                    objWF.ProfileTrigger = ""
                Else
                    objWF.ProfileTrigger = lkpProfile.EditValue
                End If
                Dim objfrm As New frmNewWFStep(frmNewWFStep.OpenMode.EditEntry, editStep, objWF)
                If objfrm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' An unchanged step (X) becomes E so the save updates it; a step still marked
                    ' N stays N and is inserted.
                    If editStep.TRANSTYPE = "X" Then
                        editStep.TRANSTYPE = "E"
                    End If
                    objWF.Steps.Remove(objWF.Steps.Find(Function(m) m.STEPID = editStep.STEPID))
                    objWF.Steps.Add(editStep)
                    FillStep()
                    blnDoneChanges = True
                End If
                objfrm.Dispose()
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the focused step only if no transition of any step moves to it. If unfinished,
    ''' uncancelled instances sit on the step, frmWFDel must be accepted; otherwise a Yes/No
    ''' question is asked. An accepted step is marked D, queued in DeletedSteps for cmdSave_Click
    ''' and removed from the list, and every later step moves up one order number.
    ''' </summary>
    Private Sub btnDelStep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelStep.Click
        Dim blnAccept As Boolean
        Dim lstWFSteps As List(Of WFSteps)
        Dim objstep As WFSteps
        Try
            If gvSteps.SelectedRowsCount > 0 Then
                lstWFSteps = TryCast(gdSteps.DataSource, List(Of WFSteps))
                objstep = lstWFSteps(gvSteps.ViewRowHandleToDataSourceIndex(gvSteps.FocusedRowHandle))

                ' A step that any transition targets through MOVESTOSTEP, including one of its
                ' own, cannot be deleted.
                For Each stepItem As WFSteps In lstWFSteps
                    For Each stpTransitionItem As WFStepTransitions In stepItem.STEPTRANSITIONS
                        If stpTransitionItem.MOVESTOSTEP = objstep.STEPID Then
                            XtraMessageBox.Show(Me, Message("W30"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                    Next
                Next

                ' Counts workflow instances whose CURRENTSTEP is this step and that are neither
                ' completed nor cancelled.
                Dim intInstance As Integer = Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WFINSTANCEMASTER WHERE CURRENTSTEP='" & Replace(objstep.STEPID, "'", "''") & "' AND COMPLETED=0 AND CANCELLED=0", False))
                If intInstance > 0 Then
                    Dim frmDelStep As frmWFDel
                    frmDelStep = New frmWFDel(1)
                    If frmDelStep.ShowDialog = Windows.Forms.DialogResult.OK Then
                        blnAccept = True
                    End If
                    frmDelStep.Dispose()
                Else
                    If XtraMessageBox.Show(Me, String.Format(Message("W26"), My.Resources.StepName), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        blnAccept = True
                    End If
                End If

                If blnAccept Then
                    objstep.TRANSTYPE = "D"
                    objWF.DeletedSteps.Add(objstep)
                    'adjust the order numbers of the following steps
                    Dim tmpOrderNo As Short = objstep.ORDERNO
                    ' Steps after the focused row take over order numbers starting from the
                    ' deleted one. Example: deleting step 2 of 4 gives the old steps 3 and 4 the
                    ' numbers 2 and 3, and any marked X become E so the new numbers get saved.
                    For i As Short = CShort(gvSteps.FocusedRowHandle + 1) To CShort(gvSteps.DataRowCount - 1)
                        Dim aa As WFSteps = lstWFSteps(gvSteps.ViewRowHandleToDataSourceIndex(i))
                        aa.ORDERNO = tmpOrderNo
                        aa.TRANSTYPE = CStr(IIf(aa.TRANSTYPE = "X", "E", aa.TRANSTYPE))
                        tmpOrderNo += CShort(1)
                    Next
                    ' The list entry is removed only after renumbering, because the loop reads
                    ' rows by view handle and those would shift once the item is gone.
                    lstWFSteps.RemoveAt(gvSteps.ViewRowHandleToDataSourceIndex(gvSteps.FocusedRowHandle))
                    ' objWF.Steps now refers to the grid's list object, so both share one list.
                    objWF.Steps = lstWFSteps
                    FillStep()
                    blnDoneChanges = True
                End If
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refuses to turn the folder trigger on while any step's PARTICIPANTS contains WR0005,
    ''' unticking the box again; that untick re-enters this handler, which disables the folder
    ''' picker and sets blnDoneChanges before the outer call exits.
    ''' </summary>
    Private Sub chkFolderTrigger_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFolderTrigger.CheckedChanged
        Try
            If chkFolderTrigger.Checked Then
                For Each objstep As WFSteps In objWF.Steps
                    If objstep.PARTICIPANTS.Contains("WR0005") Then
                        XtraMessageBox.Show(Me, Message("W44"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        chkFolderTrigger.Checked = False
                        dvAttachFolders.Enabled = False
                        Exit Sub
                    End If
                Next
            End If
            dvAttachFolders.Enabled = chkFolderTrigger.Checked
            blnDoneChanges = True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same WR0005 rule as the folder trigger. Whenever the trigger ends up off,
    ''' lkpProfile is blanked and disabled, so cmdSave_Click stores an empty ProfileTrigger.
    ''' </summary>
    Private Sub chkProfileTrigger_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProfileTrigger.CheckedChanged
        Try
            If chkProfileTrigger.Checked Then
                For Each objstep As WFSteps In objWF.Steps
                    If objstep.PARTICIPANTS.Contains("WR0005") Then
                        XtraMessageBox.Show(Me, Message("W44"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        chkProfileTrigger.Checked = False
                        lkpProfile.EditValue = ""
                        lkpProfile.Enabled = False
                        Exit Sub
                    End If
                Next
            End If

            If Not chkProfileTrigger.Checked Then
                lkpProfile.EditValue = ""
                lkpProfile.Enabled = False
            Else
                lkpProfile.Enabled = True
            End If
            blnDoneChanges = True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' An empty string is turned into Nothing, which fires this handler again; each pass then gives
    ''' both action editors the comma-separated profile IDs as PropertyList, or an empty list when
    ''' none are chosen.
    ''' </summary>
    Private Sub chkCmbProfile_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCmbProfile.EditValueChanged
        Try
            If chkCmbProfile.EditValue = "" Then
                chkCmbProfile.EditValue = Nothing
            End If
            blnDoneChanges = True
            If chkCmbProfile.EditValue Is Nothing Or chkCmbProfile.EditValue = "" Then
                dvTransInitialAction.PropertyList = ""
                dvTransCancelAction.PropertyList = ""
            Else
                dvTransInitialAction.PropertyList = chkCmbProfile.EditValue.ToString
                dvTransCancelAction.PropertyList = chkCmbProfile.EditValue.ToString
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Swaps the focused step with the one above by exchanging both their ORDERNO values and their
    ''' list slots, marks both as changed (X becomes E), and moves the focus up with the step.
    ''' Example: steps ordered 2 and 3 trade numbers, so the moved step becomes 2. A focused handle
    ''' of 0 or below does nothing.
    ''' </summary>
    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        Try
            If gvSteps.SelectedRowsCount = 1 Then

                Dim intRowHandle As Integer = gvSteps.FocusedRowHandle
                If intRowHandle <= 0 Then
                    Exit Sub
                End If

                Dim lststep As List(Of WFSteps) = TryCast(gdSteps.DataSource, List(Of WFSteps))
                Dim stp1 As WFSteps = lststep(gvSteps.ViewRowHandleToDataSourceIndex(intRowHandle))
                Dim stp2 As WFSteps = lststep(gvSteps.ViewRowHandleToDataSourceIndex(intRowHandle - 1))

                ' Both order numbers are read before either is written, so the swap keeps both
                ' values.
                Dim ord1 As Object = stp1.ORDERNO
                Dim ord2 As Object = stp2.ORDERNO
                stp1.ORDERNO = CShort(ord2)
                stp1.TRANSTYPE = CStr(IIf(stp1.TRANSTYPE = "X", "E", stp1.TRANSTYPE))

                stp2.ORDERNO = CShort(ord1)
                stp2.TRANSTYPE = CStr(IIf(stp2.TRANSTYPE = "X", "E", stp2.TRANSTYPE))

                ' Writing the objects back into the swapped slots keeps list order in line with
                ' the ORDERNO values.
                lststep(gvSteps.ViewRowHandleToDataSourceIndex(intRowHandle - 1)) = stp1
                lststep(gvSteps.ViewRowHandleToDataSourceIndex(intRowHandle)) = stp2

                ' objWF.Steps now refers to the grid's list; the grid is not rebound here.
                objWF.Steps = lststep

                gvSteps.FocusedRowHandle = intRowHandle - 1
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of cmdUp_Click that moves the focused step down one place.
    ''' </summary>
    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        Try
            If gvSteps.SelectedRowsCount = 1 Then
                Dim intRowHandle As Integer = gvSteps.FocusedRowHandle
                ' DataRowCount - 1 is the last data row; with 5 rows, handle 4 cannot move down.
                If intRowHandle >= gvSteps.DataRowCount - 1 Then
                    Exit Sub
                End If

                Dim lststep As List(Of WFSteps) = TryCast(gdSteps.DataSource, List(Of WFSteps))
                Dim stp1 As WFSteps = lststep(gvSteps.ViewRowHandleToDataSourceIndex(intRowHandle))
                Dim stp2 As WFSteps = lststep(gvSteps.ViewRowHandleToDataSourceIndex(intRowHandle + 1))

                Dim ord1 As Object = stp1.ORDERNO
                Dim ord2 As Object = stp2.ORDERNO
                stp1.ORDERNO = CShort(ord2)
                stp1.TRANSTYPE = CStr(IIf(stp1.TRANSTYPE = "X", "E", stp1.TRANSTYPE))

                stp2.ORDERNO = CShort(ord1)
                stp2.TRANSTYPE = CStr(IIf(stp2.TRANSTYPE = "X", "E", stp2.TRANSTYPE))

                lststep(gvSteps.ViewRowHandleToDataSourceIndex(intRowHandle + 1)) = stp1
                lststep(gvSteps.ViewRowHandleToDataSourceIndex(intRowHandle)) = stp2

                objWF.Steps = lststep

                gvSteps.FocusedRowHandle = intRowHandle + 1
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds several steps at once from a comma-separated line of names, each with default
    ''' settings. A blank name, or one already present in objWF.Steps compared case-insensitively
    ''' with Cl_En, shows a warning and clears objWF.Steps completely, including steps already there
    ''' and those added earlier in this same run.
    ''' </summary>
    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        Dim objStep As WFSteps
        Try
            If txtOneLineSteps.Text.Trim = "" Then
                XtraMessageBox.Show(Me, String.Format(Message("W28"), ControlChars.NewLine, ControlChars.NewLine), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtOneLineSteps.Focus()
                Exit Sub
            End If

            ' Example: "Review, Approve" adds steps named Review and Approve with order numbers
            ' count+1 and count+2, since each count is taken after the previous step was added;
            ' "A,,B" stops at the empty second entry.
            Dim strSteps As String() = txtOneLineSteps.Text.Split(CChar(","))
            For i As Integer = 0 To strSteps.Length - 1
                Dim stepName As String
                stepName = strSteps(i)
                If stepName.Trim = "" Then
                    XtraMessageBox.Show(Me, Message("W38"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtOneLineSteps.Focus()
                    objWF.Steps.Clear()
                    Exit Sub
                Else
                    'Checking whether this step is already created 
                    If objWF.Steps.Find(Function(m) m.STEPNAME.ToUpper(Cl_En) = stepName.Trim.ToUpper(Cl_En)) IsNot Nothing Then
                        XtraMessageBox.Show(Me, Message("W37"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        txtOneLineSteps.Focus()
                        objWF.Steps.Clear()
                        Exit Sub
                    Else
                        objStep = New WFSteps
                        objStep.WFID = objWF.WFID
                        ' Every step made here is new (N); its instructions default to its name.
                        objStep.STEPID = objStep.GetMaxtStepID
                        objStep.TRANSTYPE = "N"
                        objStep.ORDERNO = CShort(objWF.Steps.Count + 1)
                        objStep.STEPNAME = stepName.Trim
                        objStep.STEPINSTRUCTIONS = stepName.Trim
                        objStep.REFDOCIDS = ""
                        objStep.REFDOCNAMES = ""
                        objStep.PARTICIPANTS = ""
                        objStep.PARTICIPANTSLIST = ""
                        ' DUEBY defaults to 2 and every time field to "00:00"; participants,
                        ' reminders, overdue notices and automatic transitions start empty, zero
                        ' or switched off.
                        objStep.DUEBY = CShort(2)
                        objStep.ALLOWEDITPARTICIPANTS = False
                        objStep.ENABLENOTIFICATION = False
                        objStep.REMINDERTO = ""
                        objStep.REMINDERSUBJECT = ""
                        objStep.REMINDERMESSAGE = ""
                        objStep.REMINDBEFORE = CShort(0)
                        objStep.REMINDUNIT = ReminderUnit.Days
                        objStep.PREVENTDELEGATE = False
                        objStep.ENABLEAUTOTRANSITION = False
                        objStep.AUTOTRANSFLG = AutomaticTransitionFlag.None
                        objStep.AUTOTRANSDAYS = CShort(0)
                        objStep.AUTOTRANSINDEXES = ""
                        objStep.AUTOTRANSINDEXVAL = ""
                        objStep.AUTOTRANSINDEXCONDITION = AutomaticTransitionCondition.Equal
                        objStep.AUTOTRANSMODE = AutomaticTransitionMode.RemoveAllParticipantsAndStay
                        objStep.AUTOTRANSTO = ""
                        objStep.ENABLEOVERDUENOTIFICATION = False
                        objStep.OVERDUEACTIONDAYS = CShort(0)
                        objStep.OVERDUENOTIFYTO = ""
                        objStep.OVERDUESUBJECT = ""
                        objStep.OVERDUEMESSAGE = ""
                        objStep.DUETIME = "00:00"
                        objStep.AFTERDUETIME = "00:00"
                        objStep.BEFOREDUETIME = "00:00"
                        objStep.NOACTIONDUETIME = "00:00"
                        objWF.Steps.Add(objStep)
                    End If
                End If
            Next
            ' After the loop the grid is rebound to objWF.Steps and the one-line panel is swapped
            ' for the step grid.
            FillStep()
            btnHide_Click(Nothing, Nothing)
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Switches from the one-line step creator to the step grid; Load in edit mode and
    ''' btnCreate_Click call it directly with Nothing arguments.
    ''' </summary>
    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        Try
            pnlOneLine.Visible = False
            pnlStep.Visible = True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The event arguments are cast to MouseEventArgs for the button and position. A right-button
    ''' double-click is ignored, and only a hit on a row cell or row indicator, compared by the
    ''' hit-test name, triggers btnEditStep.
    ''' </summary>
    Private Sub gdSteps_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gdSteps.DoubleClick
        Dim objinfo As New DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
        Try
            If DirectCast(e, MouseEventArgs).Button = MouseButtons.Right Then Return
            objinfo = gvSteps.CalcHitInfo(New Point(DirectCast(e, MouseEventArgs).X, DirectCast(e, MouseEventArgs).Y))
            If objinfo.HitTest.ToString = "RowCell" OrElse objinfo.HitTest.ToString = "RowIndicator" Then
                btnEditStep.PerformClick()
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub txtWFName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtWFName.KeyPress
        Try
            '' To restrict semicolon
            If e.KeyChar = CChar(";") Then
                ' Marking the key handled drops the typed semicolon, so it never reaches the name
                ' field.
                e.Handled = True
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Focus goes to the name field once the form is visible, with no text selected.
    ''' </summary>
    Private Sub frmNewWorkFlow_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Me.txtWFName.Focus()
        Me.txtWFName.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Keeps the trigger profile among the allowed profiles: when its ID is not found in
    ''' chkCmbProfile's comma list it is appended, with the editor's events locked around the
    ''' change. Example: allowed "P1" and trigger "P2" give "P1,P2". When chkCmbProfile holds
    ''' Nothing, nothing is appended.
    ''' </summary>
    Private Sub lkpProfile_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lkpProfile.EditValueChanged
        Try
            If Not lkpProfile.EditValue Is Nothing AndAlso Not chkCmbProfile.EditValue Is Nothing AndAlso Not chkCmbProfile.EditValue.ToString.Contains(CStr(lkpProfile.EditValue)) Then
                With chkCmbProfile.Properties
                    .LockEvents()
                    chkCmbProfile.SetEditValue(chkCmbProfile.EditValue.ToString & "," & lkpProfile.EditValue)
                    .UnLockEvents()
                End With
            End If
            blnDoneChanges = True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each time the profile dropdown opens, its checked list box is found and OnItemCheck is
    ''' attached; chkCmbProfile_CloseUp detaches it again, so the handler is attached once per
    ''' opening.
    ''' </summary>
    Private Sub chkCmbProfile_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCmbProfile.Popup
        Try
            ' The sender's PopupWindow is cast to CheckedPopupContainerForm, whose controls hold
            ' the list box searched for below.
            Dim popupForm = TryCast(TryCast(sender, IPopupControl).PopupWindow, CheckedPopupContainerForm)
            Dim listBox As DevExpress.XtraEditors.CheckedListBoxControl = Me.GetListBox(popupForm.Controls)
            If listBox Is Nothing Then
                Return
            End If
            AddHandler listBox.ItemCheck, New DevExpress.XtraEditors.Controls.ItemCheckEventHandler(AddressOf OnItemCheck)
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stops the user from unticking the profile that is chosen as trigger: that item is checked
    ''' again at once and a warning is shown. Only unchecks are inspected, and only while both
    ''' chkCmbProfile and lkpProfile hold values.
    ''' </summary>
    Private Sub OnItemCheck(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ItemCheckEventArgs)

        Try
            Dim ItemsListBox = TryCast(sender, DevExpress.XtraEditors.CheckedListBoxControl)
            If e.State = CheckState.Unchecked Then
                ' The item's value is compared as a string with the trigger profile's ID.
                If Not chkCmbProfile.EditValue Is Nothing AndAlso Not lkpProfile.EditValue Is Nothing AndAlso CType(ItemsListBox.Items(e.Index), DevExpress.XtraEditors.Controls.CheckedListBoxItem).Value.ToString = CStr(lkpProfile.EditValue.ToString) Then
                    ItemsListBox.Items(e.Index).CheckState = CheckState.Checked
                    XtraMessageBox.Show(Me, Message("W39"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub chkCmbProfile_CloseUp(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.CloseUpEventArgs) Handles chkCmbProfile.CloseUp
        Try
            Dim popupForm = TryCast(TryCast(sender, IPopupControl).PopupWindow, CheckedPopupContainerForm)
            Dim listBox As DevExpress.XtraEditors.CheckedListBoxControl = Me.GetListBox(popupForm.Controls)
            If listBox Is Nothing Then
                Return
            End If
            ' RemoveHandler with a new delegate to the same method detaches the one added in
            ' chkCmbProfile_Popup, since VB matches delegates by target and method.
            RemoveHandler listBox.ItemCheck, New DevExpress.XtraEditors.Controls.ItemCheckEventHandler(AddressOf OnItemCheck)
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Searches one level inside each PopupContainerControl and returns the first
    ''' CheckedListBoxControl found, or Nothing; after a logged exception the function also returns
    ''' Nothing.
    ''' </summary>
    Private Function GetListBox(ByVal controls As Control.ControlCollection) As DevExpress.XtraEditors.CheckedListBoxControl
        Try
            For Each c As Control In controls
                If TypeOf c Is PopupContainerControl Then
                    For Each cc As Control In c.Controls
                        If TypeOf cc Is CheckedListBoxControl Then
                            Return TryCast(cc, DevExpress.XtraEditors.CheckedListBoxControl)
                        End If
                    Next
                End If
            Next
            Return Nothing
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Function

    ''' <summary>
    ''' This picker handler and those below only mark the form as changed, which arms the close
    ''' prompt.
    ''' </summary>
    Private Sub dvAttachInitiator_ItemCountChanged(ByVal e As dvAttachment.dvAttachment.ItemInfo) Handles dvAttachInitiator.ItemCountChanged
        blnDoneChanges = True
    End Sub

    Private Sub dvAttachManager_ItemCountChanged(ByVal e As dvAttachment.dvAttachment.ItemInfo) Handles dvAttachManager.ItemCountChanged
        blnDoneChanges = True
    End Sub

    Private Sub dvAttachWatcher_ItemCountChanged(ByVal e As dvAttachment.dvAttachment.ItemInfo) Handles dvAttachWatcher.ItemCountChanged
        blnDoneChanges = True
    End Sub

    Private Sub chkAllowEditManagers_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowEditManagers.CheckedChanged
        blnDoneChanges = True
    End Sub

    Private Sub chkAllowEditWatchers_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowEditWatchers.CheckedChanged
        blnDoneChanges = True
    End Sub

    Private Sub chkHideDocument_CheckedChanged(sender As Object, e As EventArgs) Handles chkHideDocument.CheckedChanged
        blnDoneChanges = True
    End Sub

    Private Sub dvAttachFolders_ItemCountChanged(ByVal e As dvAttachment.dvAttachment.ItemInfo) Handles dvAttachFolders.ItemCountChanged
        blnDoneChanges = True
    End Sub

    ''' <summary>
    ''' Only records the Cancel click; when the form closes, frmNewWorkFlow_FormClosing uses this
    ''' flag together with blnDoneChanges to decide whether to ask.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        blnCancelClick = True
    End Sub

    Private Sub LabelControl6_Click(sender As Object, e As EventArgs) Handles LabelControl6.Click

    End Sub
End Class
