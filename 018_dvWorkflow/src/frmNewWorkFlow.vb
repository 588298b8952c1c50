' Edits a workflow definition in a dialog: its name and description, initiators, managers and
' watchers, available profiles, folder or profile triggers, the actions run on start and on
' cancel, and its ordered list of steps. Load fills the controls from objWorkflow, which is either
' loaded by WFID when opened from forms or handed in when opened from the designer. Every user
' change sets blnDoneChanges so that Cancel can ask before closing. Adding, editing, deleting and
' reordering steps change only objWorkflow.Steps and DeletedSteps in memory, and each step is
' tagged with a TRANSTYPE code. cmdSave_Click checks the input, copies the control values back
' into objWorkflow, and writes the workflow, its steps and their transitions inside a database
' transaction.
Imports DevExpress.Utils.Win
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Popup
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports JalraVex
Imports GalbeRio
Imports GalbeRio.ModMain

Public Class frmNewWorkFlow
    ''' <summary>
    ''' NewEntry starts an empty workflow, adds a default initiator and saves with SaveMode.Insert.
    ''' EditEntry fills every control from objWorkflow and saves with SaveMode.Update.
    ''' </summary>
    Public Enum OpenMode
        NewEntry = 0
        EditEntry = 1
    End Enum
    ''' <summary>
    ''' Set by the constructor that is used: Forms when only a WFID is given, Designer when a
    ''' Workflow object is passed in. With Designer, Load shows objWorkflow.Steps instead of the
    ''' list read from the database, and EditEntry skips GetWorkflowDetails.
    ''' </summary>
    Public Enum OpenFrom
        Forms = 0
        Designer = 1
    End Enum
    ''' <summary>
    ''' Read in LoadNewWorkflow to pick between rebinding to objWorkflow.Steps and loading the
    ''' workflow by its WFID.
    ''' </summary>
    Dim opFrom As OpenFrom
    ''' <summary>
    ''' Selects the Load branch and the SaveMode used by cmdSave_Click. Also, in
    ''' IsDuplicateWorkFlow, edit mode accepts the unchanged name.
    ''' </summary>
    Dim mOpMode As OpenMode
    Dim dtStep As New DataTable
    ''' <summary>
    ''' The workflow being edited. Every handler reads or writes it, and cmdSave_Click saves from
    ''' it. With the designer constructor it is the caller's own object, so changes made here are
    ''' also visible to the caller.
    ''' </summary>
    Dim objWorkflow As New JalraVex.MelranexWorkflow.Workflow
    ''' <summary>
    ''' Set by the change handlers and by step edits. LoadNewWorkflow clears it in its Finally
    ''' block, because filling the controls raises those same handlers.
    ''' </summary>
    Dim blnDoneChanges As Boolean = False
    ''' <summary>
    ''' Set by cmdCancel_Click and read once by frmNewWorkFlow_FormClosing. A close that does not
    ''' start from Cancel therefore never asks about unsaved changes.
    ''' </summary>
    Dim blnCancelClick As Boolean = False
    ''' <summary>
    ''' Opens the form from a plain list of workflows. WFID defaults to "-1" for a new entry. In
    ''' EditEntry mode, Load fetches the workflow details by this ID. USEDESIGNER is set False on
    ''' the form's own new Workflow object.
    ''' </summary>
    Public Sub New(ByVal opmode As frmNewWorkFlow.OpenMode, Optional ByVal WFID As String = "-1")
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        mOpMode = opmode
        opFrom = OpenFrom.Forms
        objWorkflow.WFID = WFID
        objWorkflow.USEDESIGNER = False

        ' Runs after InitializeComponent, because it configures the controls that the designer
        ' code creates.
        InitUserControls()
    End Sub

    ''' <summary>
    ''' Designer entry point. The form works directly on the passed Workflow and marks it
    ''' USEDESIGNER, which makes Load disable btnNewStep.
    ''' </summary>
    Public Sub New(ByVal opmode As frmNewWorkFlow.OpenMode, ByRef objwf As JalraVex.MelranexWorkflow.Workflow)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        mOpMode = opmode
        opFrom = OpenFrom.Designer
        objWorkflow = objwf
        objwf.USEDESIGNER = True
        InitUserControls()
    End Sub
    ''' <summary>
    ''' Gives the four attachment lists the shared connection string, user ID and use location, and
    ''' allows items to be removed. The initiator, manager and watcher lists browse users and hide
    ''' the workflow-user entries. The folder list browses folders. Both transition-action controls
    ''' get only the use location here; Load sets their user and connection just before
    ''' PopulateControl.
    ''' </summary>
    Private Sub InitUserControls()
        Try
            Dim lControlUseAt As mainmodule.UseAt = _controlUseAt
            dvAttachInitiator.ConnectionString = _ConString
            dvAttachInitiator.UserID = _UserId
            dvAttachInitiator.AllowDelete = True
            dvAttachInitiator.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
            dvAttachInitiator.ControlUseAt = lControlUseAt
            dvAttachInitiator.ShowWorkflowUser = False
            dvAttachManager.ConnectionString = _ConString
            dvAttachManager.UserID = _UserId
            dvAttachManager.AllowDelete = True
            dvAttachManager.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
            dvAttachManager.ControlUseAt = lControlUseAt
            dvAttachManager.ShowWorkflowUser = False
            dvAttachWatcher.ConnectionString = _ConString
            dvAttachWatcher.UserID = _UserId
            dvAttachWatcher.AllowDelete = True
            dvAttachWatcher.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
            dvAttachWatcher.ControlUseAt = lControlUseAt
            dvAttachWatcher.ShowWorkflowUser = False
            dvAttachFolders.ConnectionString = _ConString
            dvAttachFolders.UserID = _UserId
            dvAttachFolders.AllowDelete = True
            dvAttachFolders.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Folders
            dvAttachFolders.ControlUseAt = lControlUseAt
            dvTransInitialAction.ControlUseAt = lControlUseAt
            dvTransCancelAction.ControlUseAt = lControlUseAt
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Asks before discarding work, but only when Cancel started the close and something was
    ''' changed since Load.
    ''' </summary>
    Private Sub frmNewWorkFlow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Both flags must be set. A close from the title bar, or after a successful save,
            ' leaves blnCancelClick False and closes without asking. The flag is reset first, so
            ' that a later close attempt is not treated as Cancel again.
            If blnDoneChanges = True And blnCancelClick = True Then
                blnCancelClick = False
                ' The second button (No) is the default, so pressing Enter keeps the form open.
                ' Answering No cancels the close and leaves every edit in place.
                If XtraMessageBox.Show(Me, mainmodule.Message("W40"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub frmNewWorkFlow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' All loading is done in LoadNewWorkflow, which has its own error handling. This Catch
            ' only covers what escapes it.
            LoadNewWorkflow()
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Fills the controls in a fixed order: first the action controls and profile lists, then the
    ''' step grid, then the mode-specific values. A wait dialog is shown while this runs and is
    ''' disposed in Finally.
    ''' </summary>
    Public Sub LoadNewWorkflow()
        Dim wfs As DevExpress.Utils.WaitDialogForm
        Try
            wfs = New DevExpress.Utils.WaitDialogForm("", My.Resources.App_PleaseWait, New System.Drawing.Size(150, 50))
            wfs.Show()
            ' Selecting each tab page in turn brings every page up once before the controls on it
            ' are filled. The first page is then selected again so the form opens on it.
            For Each xtp As DevExpress.XtraTab.XtraTabPage In tcMain.TabPages
                tcMain.SelectedTabPage = xtp
            Next
            tcMain.SelectedTabPageIndex = 0
            LoadApplicationIcon(Me)

            ' The user and connection are set before PopulateControl. PopulateControl runs before
            ' any SetActionValue call further down, and the same order is used for the
            ' cancel-action control.
            dvTransInitialAction.UserID = _UserId
            dvTransInitialAction.ConnectionString = _ConString
            dvTransInitialAction.PopulateControl()

            dvTransCancelAction.UserID = _UserId
            dvTransCancelAction.ConnectionString = _ConString
            dvTransCancelAction.PopulateControl()
            ' FillProfile runs before the edit branch calls chkCmbProfile.SetEditValue and sets
            ' lkpProfile.EditValue, so both controls already have their profile tables bound when
            ' values are put into them.
            FillProfile()
            ' The database list is bound first. The designer branches below then rebind the grid
            ' to objWorkflow.Steps.
            FillStepFromDB()
            Select Case mOpMode
                Case OpenMode.NewEntry
                    Me.Text = String.Format(My.Resources.CreateWF, My.Resources.Workflow)

                    ' A new workflow coming from the designer may already carry steps, so they are
                    ' shown and the one-line entry panel is hidden. On the forms path, the panels
                    ' stay as they are.
                    If opFrom = OpenFrom.Designer Then
                        FillStep()
                        btnHide_Click(Nothing, Nothing)
                    End If
                    If gvSteps.RowCount = 0 Then
                        btnEditStep.Enabled = False
                        btnDelStep.Enabled = False
                    End If
                    ' A new workflow starts with no available profiles, so both action controls
                    ' get an empty property list.
                    dvTransInitialAction.PropertyList = ""
                    dvTransCancelAction.PropertyList = ""
                    Dim val As String = ""
                    ' The group with ID GR0000 is added as the default initiator, shown by its
                    ' GROUPNAME. cmdSave_Click requires at least one initiator.
                    val = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='GR0000'", False)
                    dvAttachInitiator.AddListItem(val, "GR0000", "")
                Case OpenMode.EditEntry
                    Me.Text = String.Format(My.Resources.EditWF, My.Resources.Workflow)
                    ' The designer's object is already filled. On the forms path,
                    ' GetWorkflowDetails loads the stored workflow into objWorkflow by its WFID
                    ' before any field is read below.
                    If opFrom = OpenFrom.Designer Then
                        FillStep()
                    Else
                        If opFrom = OpenFrom.Forms Then
                            objWorkflow.GetWorkflowDetails(objWorkflow.WFID)
                        End If
                    End If
                    ' Edit mode always shows the step panel and hides the one-line entry panel.
                    btnHide_Click(Nothing, Nothing)
                    txtWFName.Text = objWorkflow.WFName
                    txtWFDesc.Text = objWorkflow.WFDesc
                    chkAppendComments.Checked = objWorkflow.APPENDCOMMENTS
                    chkDONOTSENDEMAIL.Checked = objWorkflow.DONOTSENDEMAIL
                    Dim strAppendName As String = ""
                    ' Initiators is a comma-separated list of IDs. The two-letter prefix of each
                    ' ID decides how its display name is found: UR reads USERMASTER.FULLNAME, GR
                    ' reads GROUPMASTER.GROUPNAME, WR calls GetWFUserGroupName and PR calls
                    ' GetUserFromUserIndex. For PR, an empty name drops the entry. For example,
                    ' "URa,GRb" adds two items, each pairing its looked-up name with its ID.
                    If objWorkflow.Initiators <> "" Then
                        For Each str As String In objWorkflow.Initiators.Split(",").ToList
                            If str.StartsWith("UR") Then
                                ' Single quotes in the ID are doubled, so the ID stays inside one
                                ' SQL string literal.
                                strAppendName = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & Replace(str, "'", "''") & "'", False)
                            ElseIf str.StartsWith("GR") Then
                                strAppendName = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & Replace(str, "'", "''") & "'", False)
                            ElseIf str.StartsWith("WR") Then
                                strAppendName = GetWFUserGroupName(str)
                            ElseIf str.StartsWith("PR") Then
                                strAppendName = GetUserFromUserIndex(str)
                                If strAppendName = "" Then Continue For
                            End If
                            dvAttachInitiator.AddListItem(strAppendName, str, "")
                        Next
                    End If
                    ' Managers use the same prefix rules as the initiators and fill the manager
                    ' list.
                    If objWorkflow.Managers <> "" Then
                        For Each str As String In objWorkflow.Managers.Split(",").ToList
                            If str.StartsWith("UR") Then
                                strAppendName = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & Replace(str, "'", "''") & "'", False)
                            ElseIf str.StartsWith("GR") Then
                                strAppendName = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & Replace(str, "'", "''") & "'", False)
                            ElseIf str.StartsWith("WR") Then
                                strAppendName = GetWFUserGroupName(str)
                            ElseIf str.StartsWith("PR") Then
                                strAppendName = GetUserFromUserIndex(str)
                                If strAppendName = "" Then Continue For
                            End If
                            dvAttachManager.AddListItem(strAppendName, str, "")
                        Next
                    End If
                    ' Watchers use the same prefix rules again and fill the watcher list.
                    If objWorkflow.Watchers <> "" Then
                        For Each str As String In objWorkflow.Watchers.Split(",").ToList
                            If str.StartsWith("UR") Then
                                strAppendName = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & Replace(str, "'", "''") & "'", False)
                            ElseIf str.StartsWith("GR") Then
                                strAppendName = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & Replace(str, "'", "''") & "'", False)
                            ElseIf str.StartsWith("WR") Then
                                strAppendName = GetWFUserGroupName(str)
                            ElseIf str.StartsWith("PR") Then
                                strAppendName = GetUserFromUserIndex(str)
                                If strAppendName = "" Then Continue For
                            End If
                            dvAttachWatcher.AddListItem(strAppendName, str, "")
                        Next
                    End If
                    ' AvailableProfiles is used twice: as the checked value of the profile combo,
                    ' and as the property list that both action controls offer.
                    chkCmbProfile.SetEditValue(objWorkflow.AvailableProfiles)
                    dvTransInitialAction.PropertyList = objWorkflow.AvailableProfiles
                    dvTransCancelAction.PropertyList = objWorkflow.AvailableProfiles
                    chkAllowEditManagers.Checked = objWorkflow.AllowEditManager
                    chkAllowEditWatchers.Checked = objWorkflow.AllowEditWatcher
                    chkHideDocument.Checked = objWorkflow.HideDocument
                    ' Each SetActionValue call restores one start action from its stored value.
                    ' The third argument is the second value; it is Nothing for the flag and
                    ' rename actions. For SetIndex, the index IDs and their values are passed as
                    ' two separate strings.
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetFlag, objWorkflow.TransFlagID, Nothing)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.CopyFile, objWorkflow.TransCopyLoc, objWorkflow.TransCopyLoc)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.MoveFile, objWorkflow.TransMoveLoc, objWorkflow.TransMoveLoc)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetExportTo, objWorkflow.TRANSEXPORT, objWorkflow.TRANSEXPORT)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetDocNotes, objWorkflow.TransDocNotes, objWorkflow.TransDocNotes)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetIndex, objWorkflow.TransIndexIDs, objWorkflow.TransIndexValues)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetSection, objWorkflow.TransSectionID, objWorkflow.TransSectionID)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetSecurity, objWorkflow.TransSecTempID, objWorkflow.TransSecTempID)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetLink, objWorkflow.TransLinkLoc, objWorkflow.TransLinkLoc)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetRelation, objWorkflow.TransRelateTo, objWorkflow.TransRelateTo)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.RenameFile, objWorkflow.TransRenameFile, Nothing)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.EmailTemplate, objWorkflow.TransEmailTemplate, objWorkflow.TransEmailTemplate)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetDescription, objWorkflow.TransDesc, objWorkflow.TransDesc)
                    dvTransInitialAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.CONVERTTOPDF, objWorkflow.TRANSCONVERTTOPDF, objWorkflow.TRANSCONVERTTOPDF)

                    ' The cancel actions are restored the same way, from the C-prefixed properties
                    ' of objWorkflow.
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetFlag, objWorkflow.CTransFlagID, Nothing)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.CopyFile, objWorkflow.CTransCopyLoc, objWorkflow.CTransCopyLoc)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.MoveFile, objWorkflow.CTransMoveLoc, objWorkflow.CTransMoveLoc)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetExportTo, objWorkflow.CTRANSEXPORT, objWorkflow.CTRANSEXPORT)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetDocNotes, objWorkflow.CTransDocNotes, objWorkflow.CTransDocNotes)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetIndex, objWorkflow.CTransIndexIDs, objWorkflow.CTransIndexValues)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetSection, objWorkflow.CTransSectionID, objWorkflow.CTransSectionID)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetSecurity, objWorkflow.CTransSecTempID, objWorkflow.CTransSecTempID)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetLink, objWorkflow.CTransLinkLoc, objWorkflow.CTransLinkLoc)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetRelation, objWorkflow.CTransRelateTo, objWorkflow.CTransRelateTo)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.RenameFile, objWorkflow.CTransRenameFile, Nothing)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.EmailTemplate, objWorkflow.CTransEmailTemplate, objWorkflow.CTransEmailTemplate)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetDescription, objWorkflow.CTransDesc, objWorkflow.CTransDesc)
                    dvTransCancelAction.SetActionValue(dvWFTransitionActions.dvWFTransitionActions.ActionType.CONVERTTOPDF, objWorkflow.CTRANSCONVERTTOPDF, objWorkflow.CTRANSCONVERTTOPDF)

                    ' FolderTrigger is a comma-separated list of folder IDs. Each ID is shown by
                    ' the path DBO.NAMEPATH returns, and an ID whose lookup gives "-1" is left out
                    ' of the list. Checking chkFolderTrigger here raises its CheckedChanged
                    ' handler, which can uncheck it again.
                    If objWorkflow.FolderTrigger <> "" Then
                        chkFolderTrigger.Checked = True
                        For Each str As String In objWorkflow.FolderTrigger.Split(",").ToList
                            strAppendName = objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FOLDERID,'X') AS  FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID='" & Replace(str, "'", "''") & "'", False)
                            If strAppendName <> "-1" Then
                                dvAttachFolders.AddListItem(strAppendName, str, "")
                            End If
                        Next
                    Else
                        chkFolderTrigger.Checked = False
                    End If
                    ' Checking chkProfileTrigger raises its handler, which enables the lookup
                    ' before the stored trigger profile is selected in it. It also raises
                    ' lkpProfile_EditValueChanged, which can add that profile to the available
                    ' list.
                    If objWorkflow.ProfileTrigger <> "" Then
                        chkProfileTrigger.Checked = True
                        lkpProfile.EditValue = objWorkflow.ProfileTrigger
                    Else
                        chkProfileTrigger.Checked = False
                    End If
            End Select
            ' A workflow flagged USEDESIGNER, as the designer constructor always sets, cannot get
            ' new steps from this form. Editing, deleting and reordering steps remain available.
            If objWorkflow.USEDESIGNER Then
                btnNewStep.Enabled = False
            End If
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
            ' Return still runs the Finally block, so on failure the wait dialog is also closed
            ' and blnDoneChanges cleared.
            Return
        Finally
            If wfs IsNot Nothing Then wfs.Dispose()
            OptimizeMemory()
            ' Cleared last, because setting the checkboxes, lists and lookups above raised the
            ' change handlers that set it.
            blnDoneChanges = False
        End Try

    End Sub
    ''' <summary>
    ''' Reads the saved steps for objWorkflow.WFID through WFSteps.GetWFSteps, binds the list to the
    ''' grid and lays out the columns. The column setup done here stays in place when FillStep later
    ''' rebinds the grid.
    ''' </summary>
    Private Sub FillStepFromDB()
        Try
            Dim objS As New JalraVex.MelranexWorkflow.WFSteps
            Dim lstStep As New List(Of JalraVex.MelranexWorkflow.WFSteps)
            lstStep = objS.GetWFSteps(objWorkflow.WFID, Nothing)
            gdSteps.DataSource = lstStep
            ' PopulateColumns creates one column per step property. All of them are hidden first,
            ' so that only the four chosen below are shown.
            gvSteps.PopulateColumns()
            For Each gc As GridColumn In gvSteps.Columns
                gc.Visible = False
                gc.VisibleIndex = -1
            Next
            gvSteps.Columns("STEPNAME").Visible = True
            gvSteps.Columns("STEPINSTRUCTIONS").Visible = True
            gvSteps.Columns("DUEBY").Visible = True
            gvSteps.Columns("STEPNAME").VisibleIndex = 0
            gvSteps.Columns("STEPINSTRUCTIONS").VisibleIndex = 1
            gvSteps.Columns("DUEBY").VisibleIndex = 2
            ' PARTICIPANTSLIST is never set Visible, but giving a grid column a VisibleIndex of 0
            ' or more shows it, so it appears as the fourth column.
            gvSteps.Columns("PARTICIPANTSLIST").VisibleIndex = 3
            gvSteps.Columns("STEPNAME").Width = 120
            gvSteps.Columns("DUEBY").Width = 70
            ' The instructions column takes the width that is left. With an 800-pixel grid, for
            ' example, it gets 800 - 333 = 467, beside 120 + 70 + 140 = 330 for the other three
            ' columns.
            gvSteps.Columns("STEPINSTRUCTIONS").Width = gdSteps.Width - 333
            gvSteps.Columns("PARTICIPANTSLIST").Width = 140
            gvSteps.Columns("STEPNAME").Caption = My.Resources.WFCap_StepName
            gvSteps.Columns("STEPINSTRUCTIONS").Caption = My.Resources.WFCap_Instructions
            gvSteps.Columns("DUEBY").Caption = My.Resources.WFCap_Dueby
            gvSteps.Columns("PARTICIPANTSLIST").Caption = My.Resources.WFCap_Participants
            gvSteps.Columns("DUEBY").AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            gvSteps.Columns("DUEBY").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            ' Sorting on the hidden ORDERNO column makes grid rows follow step order, which can
            ' differ from list order. This is why the step handlers convert row handles with
            ' ViewRowHandleToDataSourceIndex before indexing the list.
            gvSteps.Columns("ORDERNO").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

            ' Every header, visible or hidden, gets an italic 8.25-point font in its existing font
            ' family.
            For Each gc As GridColumn In gvSteps.Columns
                gc.AppearanceHeader.Font = New System.Drawing.Font(gc.AppearanceHeader.Font.FontFamily, 8.25F, FontStyle.Italic)
            Next
            EnableDisableButton()
            objS.Dispose()
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Rebinds the grid to objWorkflow.Steps. DataSource is cleared first, so the grid lets go of
    ''' its old rows even when the same list object is bound again after changes in place.
    ''' </summary>
    Private Sub FillStep()
        Try
            gdSteps.DataSource = Nothing
            gdSteps.DataSource = objWorkflow.Steps
            EnableDisableButton()
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Edit and delete need at least one row. The up and down buttons are not touched here and
    ''' check the row count themselves.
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
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Binds all profiles from Profile.GetAllProfiles to two controls: the checked combo of
    ''' available profiles, and the single-choice trigger lookup. Both show PROFILENAME and store
    ''' PROFILEID.
    ''' </summary>
    Private Sub FillProfile()
        Try
            Dim objP As New JalraVex.ProfileIndex.Profile
            Dim dtp As New DataTable
            dtp = objP.GetAllProfiles
            With chkCmbProfile.Properties
                .DataSource = dtp
                .DisplayMember = "PROFILENAME"
                .ValueMember = "PROFILEID"
            End With

            With lkpProfile
                Dim dtnew As New DataTable
                ' The lookup gets a copy of the table, so the blank row added below does not also
                ' appear in the checked profile list.
                dtnew = dtp.Copy
                Dim dr As DataRow
                dr = dtnew.NewRow
                dr.Item("PROFILEID") = ""
                dr.Item("PROFILENAME") = ""
                ' The blank first row, with an empty ID and name, lets the user clear the trigger
                ' profile.
                dtnew.Rows.InsertAt(dr, 0)
                .Properties.DataSource = dtnew
                .Properties.Columns.Add(New LookUpColumnInfo("PROFILEID"))
                .Properties.Columns.Add(New LookUpColumnInfo("PROFILENAME"))
                .Properties.DisplayMember = "PROFILENAME"
                .Properties.ValueMember = "PROFILEID"
                ' Only the profile name shows in the drop-down, without a header row.
                .Properties.Columns("PROFILEID").Visible = False
                .Properties.ShowHeader = False
            End With

            objP.Dispose()
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Checks the input in the order of the tabs and stops at the first problem, showing a message
    ''' and switching to the tab that holds it. It then copies every control into objWorkflow and
    ''' writes the workflow, its steps and its transitions.
    ''' </summary>
    Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' True only when this method opened the transaction itself. Otherwise commit and rollback
        ' are left to whoever opened it, and the form is not closed.
        Dim TRAN As Boolean
        Try
            If txtWFName.Text.Trim = "" Then
                XtraMessageBox.Show(Me, mainmodule.Message("W2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                tcMain.SelectedTabPageIndex = 0
                txtWFName.Focus()
                Exit Sub
            End If
            ' The duplicate check goes to the name tab. IsDuplicateWorkFlow also returns True when
            ' its query fails, so a failed check blocks the save with the same message.
            If IsDuplicateWorkFlow() = True Then
                XtraMessageBox.Show(Me, String.Format(mainmodule.Message("W1"), My.Resources.Workflow), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                tcMain.SelectedTabPageIndex = 0
                txtWFName.Focus()
                Exit Sub
            End If
            ' A workflow needs at least one initiator; the initiator list is on tab 1.
            If dvAttachInitiator.ItemCount = 0 Then
                XtraMessageBox.Show(Me, mainmodule.Message("W3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                tcMain.SelectedTabPageIndex = 1
                Exit Sub
            End If
            ' With the folder trigger on, at least one folder must be listed. Each listed folder
            ' is then checked against the other workflows.
            If chkFolderTrigger.Checked = True Then
                If dvAttachFolders.ItemCount = 0 Then
                    XtraMessageBox.Show(Me, mainmodule.Message("W4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    tcMain.SelectedTabPageIndex = 3
                    Exit Sub
                Else
                    ' Counts the position in the folder list, so the message can name the folder
                    ' that clashes.
                    Dim intCount As Short = 0
                    For Each str As String In dvAttachFolders.GetItemList.Split(",").ToList

                        ' A folder may trigger only one workflow. Any other WFMASTER row whose
                        ' FOLDERTRIGGER text contains this ID as a substring stops the save. The
                        ' message takes the name at the same position in the ♠-separated name
                        ' list.
                        If objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WFMASTER WHERE WFID<>'" & Replace(objWorkflow.WFID, "'", "''") & "' AND FOLDERTRIGGER LIKE '%" & Replace(str, "'", "''") & "%'", False) > 0 Then
                            XtraMessageBox.Show(Me, String.Format(mainmodule.Message("W35"), dvAttachFolders.GetItemnNameList.Split("♠").ToList.Item(intCount)), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            tcMain.SelectedTabPageIndex = 3
                            Exit Sub
                        End If
                        intCount += 1
                    Next
                End If
            End If
            If chkProfileTrigger.Checked = True Then
                ' An empty lookup value counts as no profile chosen, because comparing EditValue
                ' with Nothing treats an empty string as equal.
                If lkpProfile.EditValue = Nothing Then
                    XtraMessageBox.Show(Me, mainmodule.Message("W5"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    tcMain.SelectedTabPageIndex = 3
                    Exit Sub
                Else
                    ' The trigger profile is checked against other workflows the same way, by
                    ' substring match on PROFILETRIGGER, and the lookup text names it in the
                    ' message.
                    If objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WFMASTER WHERE WFID<>'" & Replace(objWorkflow.WFID, "'", "''") & "' AND PROFILETRIGGER LIKE '%" & Replace(Convert.ToString(lkpProfile.EditValue), "'", "''") & "%'", False) > 0 Then
                        XtraMessageBox.Show(Me, String.Format(mainmodule.Message("W35A"), lkpProfile.Text), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        tcMain.SelectedTabPageIndex = 3
                        Exit Sub
                    End If
                End If
            End If
            ' A start action that points at a location shown as the LocationDeleted resource text
            ' blocks the save with W32. Copy, move and link compare the whole value. Relation uses
            ' Contains, so one such entry anywhere in its text is enough.
            If dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.CopyFile).Item("TOVALUE").ToString = My.Resources.LocationDeleted Then
                XtraMessageBox.Show(Me, mainmodule.Message("W32"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.MoveFile).Item("TOVALUE").ToString = My.Resources.LocationDeleted Then
                XtraMessageBox.Show(Me, mainmodule.Message("W32"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetLink).Item("TOVALUE").ToString = My.Resources.LocationDeleted Then
                XtraMessageBox.Show(Me, mainmodule.Message("W32"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetRelation).Item("TOVALUE").ToString.Contains(My.Resources.LocationDeleted) Then
                XtraMessageBox.Show(Me, mainmodule.Message("W32"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The cancel actions go through the same four deleted-location checks as the start
            ' actions.
            If dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.CopyFile).Item("TOVALUE").ToString = My.Resources.LocationDeleted Then
                XtraMessageBox.Show(Me, mainmodule.Message("W32"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.MoveFile).Item("TOVALUE").ToString = My.Resources.LocationDeleted Then
                XtraMessageBox.Show(Me, mainmodule.Message("W32"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetLink).Item("TOVALUE").ToString = My.Resources.LocationDeleted Then
                XtraMessageBox.Show(Me, mainmodule.Message("W32"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetRelation).Item("TOVALUE").ToString.Contains(My.Resources.LocationDeleted) Then
                XtraMessageBox.Show(Me, mainmodule.Message("W32"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            objWorkflow.WFName = txtWFName.Text.Trim
            objWorkflow.WFDesc = txtWFDesc.Text.Trim
            ' Or does not short-circuit, so EditValue = "" is also evaluated when EditValue is
            ' Nothing. VB treats Nothing as equal to "", so both cases store Nothing.
            If chkCmbProfile.EditValue Is Nothing Or chkCmbProfile.EditValue = "" Then
                objWorkflow.AvailableProfiles = Nothing
            Else
                objWorkflow.AvailableProfiles = chkCmbProfile.EditValue.ToString()
            End If

            ' With the trigger off, any folders still listed are not saved.
            If chkFolderTrigger.Checked = True Then
                objWorkflow.FolderTrigger = dvAttachFolders.GetItemList
            Else
                objWorkflow.FolderTrigger = Nothing
            End If
            ' An empty trigger profile is stored as an empty string, unlike AvailableProfiles and
            ' FolderTrigger, which become Nothing.
            If lkpProfile.EditValue Is Nothing Or lkpProfile.EditValue = "" Then
                objWorkflow.ProfileTrigger = ""
            Else
                objWorkflow.ProfileTrigger = lkpProfile.EditValue
            End If
            objWorkflow.HideDocument = chkHideDocument.Checked
            objWorkflow.CreatedBy = _UserId

            '''''''''''''''''Populate Transition Object'''''''''''''''
            If dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetFlag).Item("TOVALUE").ToString = "" Then
                ' An empty flag value is stored as 0. Otherwise the TOVALUE is converted to a
                ' 16-bit integer; a value outside that range throws and is logged by the Catch,
                ' before any transaction has been opened.
                objWorkflow.TransFlagID = 0
            Else
                objWorkflow.TransFlagID = Convert.ToInt16(dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetFlag).Item("TOVALUE"))
            End If
            ' The copy, move, export, link and relation actions are read from TOVALUE1. Notes,
            ' description, section and rename come from TOVALUE.
            objWorkflow.TransCopyLoc = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.CopyFile).Item("TOVALUE1").ToString
            objWorkflow.TransMoveLoc = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.MoveFile).Item("TOVALUE1").ToString
            objWorkflow.TRANSEXPORT = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetExportTo).Item("TOVALUE1").ToString
            objWorkflow.TransDocNotes = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetDocNotes).Item("TOVALUE").ToString
            objWorkflow.TransDesc = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetDescription).Item("TOVALUE").ToString

            ' An empty index action clears both properties. Otherwise the index IDs come from
            ' TOVALUE1 and their values from TOVALUE2.
            If dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetIndex).Item("TOVALUE").ToString = "" Then
                objWorkflow.TransIndexIDs = Nothing
                objWorkflow.TransIndexValues = Nothing
            Else
                objWorkflow.TransIndexIDs = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetIndex).Item("TOVALUE1").ToString
                objWorkflow.TransIndexValues = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetIndex).Item("TOVALUE2").ToString
            End If

            objWorkflow.TransSectionID = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetSection).Item("TOVALUE").ToString
            ' An empty security value is stored as Nothing rather than an empty string. The email
            ' template below follows the same rule.
            If dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetSecurity).Item("TOVALUE").ToString = "" Then
                objWorkflow.TransSecTempID = Nothing
            Else
                objWorkflow.TransSecTempID = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetSecurity).Item("TOVALUE").ToString
            End If
            objWorkflow.TransLinkLoc = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetLink).Item("TOVALUE1").ToString
            objWorkflow.TransRelateTo = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetRelation).Item("TOVALUE1").ToString
            objWorkflow.TransRenameFile = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.RenameFile).Item("TOVALUE").ToString
            If dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.EmailTemplate).Item("TOVALUE").ToString = "" Then
                objWorkflow.TransEmailTemplate = Nothing
            Else
                objWorkflow.TransEmailTemplate = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.EmailTemplate).Item("TOVALUE").ToString
            End If

            ' The cancel actions repeat the start-action rules and are written to the C-prefixed
            ' properties.
            If dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetFlag).Item("TOVALUE").ToString = "" Then
                objWorkflow.CTransFlagID = 0
            Else
                objWorkflow.CTransFlagID = Convert.ToInt16(dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetFlag).Item("TOVALUE"))
            End If
            objWorkflow.CTransCopyLoc = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.CopyFile).Item("TOVALUE1").ToString
            objWorkflow.CTransMoveLoc = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.MoveFile).Item("TOVALUE1").ToString
            objWorkflow.CTRANSEXPORT = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetExportTo).Item("TOVALUE1").ToString
            objWorkflow.CTransDocNotes = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetDocNotes).Item("TOVALUE").ToString
            objWorkflow.CTransDesc = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetDescription).Item("TOVALUE").ToString
            If dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetIndex).Item("TOVALUE").ToString = "" Then
                objWorkflow.CTransIndexIDs = Nothing
                objWorkflow.CTransIndexValues = Nothing
            Else
                objWorkflow.CTransIndexIDs = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetIndex).Item("TOVALUE1").ToString
                objWorkflow.CTransIndexValues = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetIndex).Item("TOVALUE2").ToString
            End If
            objWorkflow.CTransSectionID = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetSection).Item("TOVALUE").ToString
            If dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetSecurity).Item("TOVALUE").ToString = "" Then
                objWorkflow.CTransSecTempID = Nothing
            Else
                objWorkflow.CTransSecTempID = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetSecurity).Item("TOVALUE").ToString
            End If
            objWorkflow.CTransLinkLoc = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetLink).Item("TOVALUE1").ToString
            objWorkflow.CTransRelateTo = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.SetRelation).Item("TOVALUE1").ToString
            objWorkflow.CTransRenameFile = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.RenameFile).Item("TOVALUE").ToString
            If dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.EmailTemplate).Item("TOVALUE").ToString = "" Then
                objWorkflow.CTransEmailTemplate = Nothing
            Else
                objWorkflow.CTransEmailTemplate = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.EmailTemplate).Item("TOVALUE").ToString
            End If
            ' The convert-to-PDF settings are assigned directly from TOVALUE for both action sets,
            ' without ToString.
            objWorkflow.TRANSCONVERTTOPDF = dvTransInitialAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.CONVERTTOPDF).Item("TOVALUE")
            objWorkflow.CTRANSCONVERTTOPDF = dvTransCancelAction.GetItemDetails(dvWFTransitionActions.dvWFTransitionActions.ActionType.CONVERTTOPDF).Item("TOVALUE")
            ' Participant lists go back as comma-separated IDs. For initiators and managers, the
            ' name lists replace the ♠ separator with commas.
            objWorkflow.Initiators = dvAttachInitiator.GetItemList
            objWorkflow.Managers = dvAttachManager.GetItemList
            objWorkflow.Watchers = dvAttachWatcher.GetItemList
            objWorkflow.InitiatorsNameList = dvAttachInitiator.GetItemnNameList.Replace("♠", ",")
            objWorkflow.ManagersNameList = dvAttachManager.GetItemnNameList.Replace("♠", ",")
            objWorkflow.AllowEditManager = chkAllowEditManagers.Checked
            objWorkflow.AllowEditWatcher = chkAllowEditWatchers.Checked
            objWorkflow.APPENDCOMMENTS = chkAppendComments.Checked
            objWorkflow.DONOTSENDEMAIL = chkDONOTSENDEMAIL.Checked
            ' IsValid is reset before validation, so that only a fresh "save anyway" answer below
            ' marks the workflow invalid.
            objWorkflow.IsValid = True
            Dim sCType As String = ""
            ' ValidateWorkFlow fills sCType with a code that selects the message text: SI, WF, IV
            ' or CW followed by ♠.
            If objWorkflow.ValidateWorkFlow(sCType) = False Then
                Dim s As DialogResult
                Dim sMessage As String = ""
                ' Substring(3) removes the two-letter code and the ♠, so for example "SI♠Review"
                ' puts "Review" into the W23A text.
                If sCType.StartsWith("SI♠") Then
                    sMessage = mainmodule.Message("W23") & vbNewLine & vbNewLine & "- " & String.Format(mainmodule.Message("W23A"), sCType.Substring(3)) & vbNewLine & vbNewLine & mainmodule.Message("W24")
                ElseIf sCType.StartsWith("WF♠") Then
                    sMessage = mainmodule.Message("W23") & vbNewLine & vbNewLine & "- " & mainmodule.Message("W23B") & vbNewLine & vbNewLine & mainmodule.Message("W24")
                ElseIf sCType.StartsWith("IV♠") Then
                    sMessage = mainmodule.Message("W23") & vbNewLine & vbNewLine & "- " & String.Format(mainmodule.Message("W23C"), sCType.Substring(3), vbNewLine) & vbNewLine & vbNewLine & mainmodule.Message("W24")
                ElseIf sCType.StartsWith("CW♠") Then
                    sMessage = mainmodule.Message("W23") & vbNewLine & vbNewLine & "- " & mainmodule.Message("W23D") & vbNewLine & vbNewLine & mainmodule.Message("W24")
                End If

                ' Yes saves anyway with IsValid set to False. No asks W36, and a Yes there closes
                ' the form as cancelled without saving. Cancel returns to editing.
                s = XtraMessageBox.Show(Me, sMessage, strDVTitleServer, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If s = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                ElseIf s = Windows.Forms.DialogResult.No Then
                    If XtraMessageBox.Show(Me, String.Format(mainmodule.Message("W36"), vbNewLine, vbNewLine & vbNewLine), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    End If
                    Exit Sub
                Else
                    objWorkflow.IsValid = False
                End If
            End If
            ' A new transaction is opened only when none is already open. TRAN records that this
            ' method owns it.
            If objDB.blnTran = False Then
                objDB.BeginTran()
                TRAN = True
            End If
            ' The flags start True, so a workflow with no steps or no transitions still counts as
            ' saved.
            Dim WFStepsFlag As Boolean = True
            Dim WFTranFlag As Boolean = True
            Dim flag As Boolean = False
            Select Case mOpMode
                Case OpenMode.NewEntry
                    ' SaveWorkflow receives objWorkflow itself. The steps below read
                    ' objWorkflow.WFID after this call.
                    flag = objWorkflow.SaveWorkflow(JalraVex.SaveMode.Insert, objWorkflow)
                Case OpenMode.EditEntry
                    flag = objWorkflow.SaveWorkflow(JalraVex.SaveMode.Update, objWorkflow)
            End Select
            If flag = True Then
                For Each wfstp As JalraVex.MelranexWorkflow.WFSteps In objWorkflow.Steps
                    ' Each step gets the workflow's WFID as it stands after SaveWorkflow.
                    wfstp.WFID = objWorkflow.WFID
                    ' TRANSTYPE drives the write: N inserts and E updates. Any other code, such as
                    ' X, which the edit, move and delete handlers turn into E when they touch a
                    ' step, leaves the step unwritten and WFStepsFlag unchanged.
                    If wfstp.TRANSTYPE = "N" Then
                        WFStepsFlag = wfstp.SaveSteps(JalraVex.SaveMode.Insert, wfstp)
                    ElseIf wfstp.TRANSTYPE = "E" Then
                        WFStepsFlag = wfstp.SaveSteps(JalraVex.SaveMode.Update, wfstp)
                    End If
                    If WFStepsFlag = False Then
                        Exit For
                    End If
                    ' Each transition takes its step's STEPID before it is written, then N
                    ' inserts, E updates and D deletes it.
                    For Each stepTran As JalraVex.MelranexWorkflow.WFStepTransitions In wfstp.STEPTRANSITIONS
                        stepTran.STEPID = wfstp.STEPID
                        If stepTran.TRANSTYPE = "N" Then
                            WFTranFlag = stepTran.SaveTransitions(JalraVex.SaveMode.Insert, stepTran)
                        ElseIf stepTran.TRANSTYPE = "E" Then
                            WFTranFlag = stepTran.SaveTransitions(JalraVex.SaveMode.Update, stepTran)
                        ElseIf stepTran.TRANSTYPE = "D" Then
                            WFTranFlag = stepTran.SaveTransitions(JalraVex.SaveMode.Delete, stepTran)
                        End If
                        ' Exit For leaves only the transition loop. The check that follows also
                        ' leaves the step loop.
                        If WFTranFlag = False Then
                            Exit For
                        End If
                    Next
                    If WFTranFlag = False Then
                        Exit For
                    End If
                    ' Transitions removed from a step are deleted after that step's remaining
                    ' transitions have been written.
                    For Each deletedTran As JalraVex.MelranexWorkflow.WFStepTransitions In wfstp.DELETEDSTEPTRANSITIONS
                        WFTranFlag = deletedTran.SaveTransitions(JalraVex.SaveMode.Delete, deletedTran)
                        If WFTranFlag = False Then
                            Exit For
                        End If
                    Next
                    If WFTranFlag = False Then
                        Exit For
                    End If
                Next
                ' Deleted steps are written last, after every remaining step and transition, and
                ' only if every step write succeeded.
                If WFStepsFlag = True Then
                    For Each stp As JalraVex.MelranexWorkflow.WFSteps In objWorkflow.DeletedSteps
                        WFStepsFlag = stp.SaveSteps(JalraVex.SaveMode.Delete, stp)
                        If WFStepsFlag = False Then
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Commits only when all three flags are True. DialogResult OK then closes the modal
            ' form, and blnCancelClick is cleared so the close does not ask.
            If flag = True And WFStepsFlag = True And WFTranFlag = True Then
                If TRAN = True And objDB.blnTran = True Then
                    objDB.CommitTran()
                    blnCancelClick = False
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            Else
                ' Any failed write rolls back everything written in this transaction, and the form
                ' stays open.
                If TRAN = True And objDB.blnTran = True Then
                    objDB.RollbackTran()
                End If
            End If
        Catch ex As Exception
            ' An exception thrown after BeginTran also rolls back, but only when this method
            ' opened the transaction.
            If TRAN = True And objDB.blnTran = True Then
                objDB.RollbackTran()
            End If
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub
    ''' <summary>
    ''' In edit mode, keeping the current name (compared case-insensitively with Cl_En) is not a
    ''' duplicate. Otherwise, any WFMASTER row whose upper-cased WFNAME equals the trimmed,
    ''' upper-cased name counts as one. The N prefix makes the name a Unicode literal.
    ''' </summary>
    Private Function IsDuplicateWorkFlow() As Boolean
        Try
            If mOpMode = OpenMode.EditEntry AndAlso txtWFName.Text.Trim.ToUpper(Cl_En) = objWorkflow.WFName.ToUpper(Cl_En) Then
                Return False
            End If
            If objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WFMASTER WHERE UPPER(WFNAME) = N'" & txtWFName.Text.Trim.ToUpper.Replace("'", "''") & "'", False) > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
            ' A failed check returns True, so the caller stops the save rather than risking a
            ' second workflow with the same name.
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Opens frmNewWFStep for a new step. Only an OK result adds the step to objWorkflow.Steps; it
    ''' is saved later by cmdSave_Click.
    ''' </summary>
    Private Sub btnNewStep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewStep.Click
        Try
            Dim ws As New JalraVex.MelranexWorkflow.WFSteps
            ws.WFID = objWorkflow.WFID
            ' The trigger settings are pushed into objWorkflow before the dialog opens, because
            ' the dialog is given objWorkflow along with the step.
            If chkFolderTrigger.Checked = True Then
                objWorkflow.FolderTrigger = dvAttachFolders.GetItemList
            Else
                objWorkflow.FolderTrigger = Nothing
            End If
            If lkpProfile.EditValue Is Nothing Or lkpProfile.EditValue = "" Then
                objWorkflow.ProfileTrigger = ""
            Else
                objWorkflow.ProfileTrigger = lkpProfile.EditValue
            End If
            Dim dlg As New frmNewWFStep(frmNewWFStep.OpenMode.NewEntry, ws, objWorkflow)
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' The step ID comes from GetMaxtStepID, and TRANSTYPE N makes cmdSave_Click insert
                ' it.
                ws.STEPID = ws.GetMaxtStepID
                ws.TRANSTYPE = "N"
                ' With three steps, for example, the new one gets ORDERNO 4 and sorts last in the
                ' grid.
                ws.ORDERNO = objWorkflow.Steps.Count + 1
                objWorkflow.Steps.Add(ws)
                FillStep()
                blnDoneChanges = True
            End If
            dlg.Dispose()
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Opens the focused step in frmNewWFStep. On OK, the step is put back into objWorkflow.Steps
    ''' and the grid is rebound.
    ''' </summary>
    Private Sub btnEditStep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditStep.Click
        Try
            If gvSteps.SelectedRowsCount > 0 Then
                Dim lstStep As List(Of JalraVex.MelranexWorkflow.WFSteps) = TryCast(gdSteps.DataSource, List(Of JalraVex.MelranexWorkflow.WFSteps))
                ' The focused row handle is mapped to a list index because the grid sorts by
                ' ORDERNO. Handle 0 is the step with the lowest ORDERNO, which is not necessarily
                ' list item 0.
                Dim ws As JalraVex.MelranexWorkflow.WFSteps = lstStep(gvSteps.ViewRowHandleToDataSourceIndex(gvSteps.FocusedRowHandle))
                If chkFolderTrigger.Checked = True Then
                    objWorkflow.FolderTrigger = dvAttachFolders.GetItemList
                Else
                    objWorkflow.FolderTrigger = Nothing
                End If
                If lkpProfile.EditValue Is Nothing Or lkpProfile.EditValue = "" Then
                    objWorkflow.ProfileTrigger = ""
                Else
                    objWorkflow.ProfileTrigger = lkpProfile.EditValue
                End If
                Dim dlg As New frmNewWFStep(frmNewWFStep.OpenMode.EditEntry, ws, objWorkflow)
                If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' A step still marked X becomes E so cmdSave_Click updates it. N and E are
                    ' kept as they are.
                    If ws.TRANSTYPE = "X" Then ws.TRANSTYPE = "E"
                    ' The edited step takes its own place in Steps again.
                    objWorkflow.Steps(objWorkflow.Steps.FindIndex(Function(m As JalraVex.MelranexWorkflow.WFSteps) m.STEPID = ws.STEPID)) = ws
                    FillStep()
                    blnDoneChanges = True
                End If
                dlg.Dispose()
            End If
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the focused step in memory, if no transition leads to it and the user confirms. The
    ''' following steps are renumbered so that ORDERNO has no gap.
    ''' </summary>
    Private Sub btnDelStep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelStep.Click

        Try
            If gvSteps.SelectedRowsCount > 0 Then
                Dim lstStep As List(Of JalraVex.MelranexWorkflow.WFSteps) = TryCast(gdSteps.DataSource, List(Of JalraVex.MelranexWorkflow.WFSteps))
                Dim ws As JalraVex.MelranexWorkflow.WFSteps = lstStep(gvSteps.ViewRowHandleToDataSourceIndex(gvSteps.FocusedRowHandle))
                Dim blnFlg As Boolean
                ' A step that any step's transition moves to cannot be deleted. W30 is shown and
                ' nothing changes.
                For Each w As JalraVex.MelranexWorkflow.WFSteps In lstStep
                    For Each tra As JalraVex.MelranexWorkflow.WFStepTransitions In w.STEPTRANSITIONS
                        If tra.MOVESTOSTEP = ws.STEPID Then
                            XtraMessageBox.Show(Me, mainmodule.Message("W30"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                    Next
                Next
                ' If unfinished, uncancelled instances currently sit on this step, frmWFDel asks
                ' for confirmation; otherwise a plain yes/no question does.
                If (Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WFINSTANCEMASTER WHERE CURRENTSTEP='" & Replace(ws.STEPID, "'", "''") & "' AND COMPLETED=0 AND CANCELLED=0", False))) > 0 Then
                    Dim dlg As New frmWFDel(frmWFDel.DeleteType.Steps)
                    If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        blnFlg = True
                    End If
                    dlg.Dispose()
                ElseIf XtraMessageBox.Show(Me, String.Format(mainmodule.Message("W26"), My.Resources.StepName), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    blnFlg = True
                End If
                If blnFlg = True Then
                    ' The step is marked D and kept in DeletedSteps, so cmdSave_Click can delete
                    ' it after writing the remaining steps.
                    ws.TRANSTYPE = "D"
                    objWorkflow.DeletedSteps.Add(ws)
                    ' Every row below the deleted one moves up by one number. Deleting ORDERNO 2
                    ' out of 1 to 4, for example, renumbers the old 3 and 4 to 2 and 3 and marks X
                    ' steps as E.
                    Dim ln As Short = ws.ORDERNO
                    For i As Short = gvSteps.FocusedRowHandle + 1 To gvSteps.DataRowCount - 1
                        Dim ws1 As JalraVex.MelranexWorkflow.WFSteps = lstStep(gvSteps.ViewRowHandleToDataSourceIndex(i))
                        ws1.ORDERNO = ln
                        ws1.TRANSTYPE = IIf(ws1.TRANSTYPE = "X", "E", ws1.TRANSTYPE)
                        ln += 1
                    Next
                    ' The focused handle still points at the deleted step here, because the grid
                    ' has not been rebound yet.
                    lstStep.RemoveAt(gvSteps.ViewRowHandleToDataSourceIndex(gvSteps.FocusedRowHandle))
                    objWorkflow.Steps = lstStep
                    FillStep()
                    blnDoneChanges = True
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Enables the folder list when the folder trigger is on, unless a step rules it out.
    ''' </summary>
    Private Sub chkFolderTrigger_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFolderTrigger.CheckedChanged
        Try
            If chkFolderTrigger.Checked = True Then
                For Each stp As JalraVex.MelranexWorkflow.WFSteps In objWorkflow.Steps
                    ' Turning the trigger on is refused while any step's PARTICIPANTS text
                    ' contains WR0005. Setting Checked to False inside the handler raises it
                    ' again, and that second pass disables the folder list and sets
                    ' blnDoneChanges.
                    If stp.PARTICIPANTS.Contains("WR0005") Then
                        XtraMessageBox.Show(Me, mainmodule.Message("W44"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        chkFolderTrigger.Checked = False
                        dvAttachFolders.Enabled = False
                        Return
                    End If
                Next
            End If
            dvAttachFolders.Enabled = chkFolderTrigger.Checked
            blnDoneChanges = True
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Applies the same WR0005 rule to the profile trigger. Turning the trigger off also clears the
    ''' chosen profile and disables the lookup.
    ''' </summary>
    Private Sub chkProfileTrigger_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProfileTrigger.CheckedChanged
        Try
            If chkProfileTrigger.Checked = True Then
                For Each stp As JalraVex.MelranexWorkflow.WFSteps In objWorkflow.Steps
                    If stp.PARTICIPANTS.Contains("WR0005") Then
                        XtraMessageBox.Show(Me, mainmodule.Message("W44"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        chkProfileTrigger.Checked = False
                        lkpProfile.EditValue = ""
                        lkpProfile.Enabled = False
                        Return
                    End If
                Next
            End If
            If chkProfileTrigger.Checked = False Then
                lkpProfile.EditValue = ""
                lkpProfile.Enabled = False
            Else
                lkpProfile.Enabled = True
            End If
            blnDoneChanges = True
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' An empty selection is stored as Nothing. Both action controls then get an empty property
    ''' list; otherwise they get the checked profile IDs as one string.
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
                dvTransInitialAction.PropertyList = chkCmbProfile.EditValue.ToString()
                dvTransCancelAction.PropertyList = chkCmbProfile.EditValue.ToString()
            End If
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Moves the focused step one place up by swapping its ORDERNO and list position with the step
    ''' above. Changes reach the database only on save.
    ''' </summary>
    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        Try
            If gvSteps.SelectedRowsCount = 1 Then
                Dim row As Integer = gvSteps.FocusedRowHandle
                ' row <= 0 covers both the first row and negative handles, such as when no row is
                ' focused.
                If row <= 0 Then Exit Sub
                Dim lstStep As List(Of JalraVex.MelranexWorkflow.WFSteps) = TryCast(gdSteps.DataSource, List(Of JalraVex.MelranexWorkflow.WFSteps))
                Dim ws As JalraVex.MelranexWorkflow.WFSteps = lstStep(gvSteps.ViewRowHandleToDataSourceIndex(row))
                Dim ws1 As JalraVex.MelranexWorkflow.WFSteps = lstStep(gvSteps.ViewRowHandleToDataSourceIndex(row - 1))
                ' Example: the focused step at handle 2 has ORDERNO 3 and the one above has 2.
                ' After the swap the focused step has 2, the other has 3, the list entries trade
                ' places and focus follows the moved step.
                Dim wn As Object = ws.ORDERNO
                Dim wn1 As Object = ws1.ORDERNO
                ws.ORDERNO = CType(wn1, Short)
                ws.TRANSTYPE = IIf(ws.TRANSTYPE = "X", "E", ws.TRANSTYPE)
                ws1.ORDERNO = CType(wn, Short)
                ws1.TRANSTYPE = IIf(ws1.TRANSTYPE = "X", "E", ws1.TRANSTYPE)
                lstStep(gvSteps.ViewRowHandleToDataSourceIndex(row - 1)) = ws
                lstStep(gvSteps.ViewRowHandleToDataSourceIndex(row)) = ws1
                ' Steps is pointed at the grid's own list, so the reordering is what cmdSave_Click
                ' writes.
                objWorkflow.Steps = lstStep
                gvSteps.FocusedRowHandle = row - 1
            End If
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Moves the focused step one place down, with the same swap as cmdUp_Click done in the other
    ''' direction.
    ''' </summary>
    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        Try
            If gvSteps.SelectedRowsCount = 1 Then
                Dim row As Integer = gvSteps.FocusedRowHandle
                ' The last row cannot move down, because DataRowCount - 1 is its handle.
                If row >= gvSteps.DataRowCount - 1 Then Exit Sub
                Dim lstStep As List(Of JalraVex.MelranexWorkflow.WFSteps) = TryCast(gdSteps.DataSource, List(Of JalraVex.MelranexWorkflow.WFSteps))
                Dim ws As JalraVex.MelranexWorkflow.WFSteps = lstStep(gvSteps.ViewRowHandleToDataSourceIndex(row))
                Dim ws1 As JalraVex.MelranexWorkflow.WFSteps = lstStep(gvSteps.ViewRowHandleToDataSourceIndex(row + 1))
                Dim wn As Object = ws.ORDERNO
                Dim wn1 As Object = ws1.ORDERNO
                ws.ORDERNO = CType(wn1, Short)
                ws.TRANSTYPE = IIf(ws.TRANSTYPE = "X", "E", ws.TRANSTYPE)
                ws1.ORDERNO = CType(wn, Short)
                ws1.TRANSTYPE = IIf(ws1.TRANSTYPE = "X", "E", ws1.TRANSTYPE)
                lstStep(gvSteps.ViewRowHandleToDataSourceIndex(row + 1)) = ws
                lstStep(gvSteps.ViewRowHandleToDataSourceIndex(row)) = ws1
                objWorkflow.Steps = lstStep
                gvSteps.FocusedRowHandle = row + 1
            End If
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Builds steps from a comma-separated list of names, each with default settings. Any blank or
    ''' duplicate name clears objWorkflow.Steps entirely, including steps added earlier in the loop
    ''' and steps already present.
    ''' </summary>
    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        Try
            If txtOneLineSteps.Text.Trim = "" Then
                XtraMessageBox.Show(Me, String.Format(mainmodule.Message("W28"), vbNewLine, vbNewLine), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtOneLineSteps.Focus()
                Exit Sub
            End If
            Dim strStepname() As String = txtOneLineSteps.Text.Split(","c)
            Dim i As Integer
            For i = 0 To strStepname.Length - 1
                Dim stepname As String = strStepname(i)
                ' A blank entry, such as the one between two adjacent commas in "a,,b", stops the
                ' whole run.
                If stepname.Trim = "" Then
                    XtraMessageBox.Show(Me, mainmodule.Message("W38"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtOneLineSteps.Focus()
                    objWorkflow.Steps.Clear()
                    Exit Sub
                End If
                ' Names are compared after trimming and upper-casing with Cl_En, against every
                ' step including those added earlier in this loop. "Review,review" therefore fails
                ' on its second name.
                If objWorkflow.Steps.Find(Function(m As JalraVex.MelranexWorkflow.WFSteps) m.STEPNAME.ToUpper(Cl_En) = stepname.Trim.ToUpper(Cl_En)) IsNot Nothing Then
                    XtraMessageBox.Show(Me, mainmodule.Message("W37"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtOneLineSteps.Focus()
                    objWorkflow.Steps.Clear()
                    Exit Sub
                End If

                ' Each step gets a new ID and TRANSTYPE N, so it is inserted on save. ORDERNO
                ' follows the current count, so names keep their typed order.
                Dim ws As New JalraVex.MelranexWorkflow.WFSteps
                ws.WFID = objWorkflow.WFID
                ws.STEPID = ws.GetMaxtStepID
                ws.TRANSTYPE = "N"
                ws.ORDERNO = objWorkflow.Steps.Count + 1

                ws.STEPNAME = stepname.Trim
                ' The instructions default to the step name followed by the Instructions resource
                ' text.
                ws.STEPINSTRUCTIONS = stepname.Trim & " " & My.Resources.Instructions
                ws.REFDOCIDS = ""
                ws.REFDOCNAMES = ""
                ws.PARTICIPANTS = ""
                ws.PARTICIPANTSLIST = ""
                ' The defaults are: due in 2, with notifications, reminders, delegation blocking
                ' and automatic transitions all off; blank times are "00:00" and one reminder is
                ' set after one day.
                ws.DUEBY = 2
                ws.ALLOWEDITPARTICIPANTS = False
                ws.ALLOWEDITDUEDATE = False
                ws.ENABLENOTIFICATION = False
                ws.REMINDERTO = ""
                ws.REMINDERSUBJECT = ""
                ws.REMINDERMESSAGE = ""
                ws.REMINDBEFORE = 0
                ws.REMINDUNIT = JalraVex.ReminderUnit.Hours
                ws.PREVENTDELEGATE = False
                ws.ENABLEAUTOTRANSITION = False
                ws.AUTOTRANSFLG = JalraVex.AutomaticTransitionFlag.NoActionTaken
                ws.AUTOTRANSDAYS = 0
                ws.AUTOTRANSINDEXES = ""
                ws.AUTOTRANSINDEXVAL = ""
                ws.AUTOTRANSINDEXCONDITION = JalraVex.AutomaticTransitionCondition.EqualTo
                ws.AUTOTRANSMODE = JalraVex.AutomaticTransitionMode.NextTransition
                ws.AUTOTRANSTO = ""
                ws.AUTOTRANSELSE = ""
                ws.ENABLEOVERDUENOTIFICATION = False
                ws.OVERDUEACTIONDAYS = 0
                ws.OVERDUENOTIFYTO = ""
                ws.OVERDUESUBJECT = ""
                ws.OVERDUEMESSAGE = ""
                ws.DUETIME = "00:00"
                ws.AFTERDUETIME = "00:00"
                ws.BEFOREDUETIME = "00:00"
                ws.NOACTIONDUETIME = "00:00"
                ws.BLOCKNOTIFICATION = False
                ws.DUEREMINDERNOOFDAYS = 1
                ws.DUEREMINDERNOOFTIMES = 1

                objWorkflow.Steps.Add(ws)
            Next i
            ' The new steps are shown in the grid and the one-line panel is hidden. These steps
            ' are in memory only until cmdSave_Click.
            FillStep()
            btnHide_Click(Nothing, Nothing)
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Swaps the one-line entry panel for the step grid panel. Load and btnCreate_Click also call
    ''' it directly with Nothing arguments.
    ''' </summary>
    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        Try
            pnlOneLine.Visible = False
            pnlStep.Visible = True
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub gdSteps_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gdSteps.DoubleClick
        Dim hi As GridHitInfo
        hi = New GridHitInfo()
        Try
            ' The event args are cast to MouseEventArgs to read the button and the click position.
            ' A right-button double click does nothing.
            If CType(e, MouseEventArgs).Button = Windows.Forms.MouseButtons.Right Then Exit Sub
            hi = CType(CType(sender, GridControl).MainView, GridView).CalcHitInfo(New Point(CType(e,
                MouseEventArgs).X, CType(e, MouseEventArgs).Y))
            ' The hit type is compared by its enum name. A double click on a cell or a row
            ' indicator opens the step editor through the edit button.
            If hi.HitTest.ToString = "RowCell" OrElse hi.HitTest.ToString = "RowIndicator" Then
                btnEditStep.PerformClick()
            End If
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub txtWFName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtWFName.KeyPress
        Try
            ' Stops a semicolon from being typed into the workflow name.
            If e.KeyChar = ";" Then e.Handled = True
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try

    End Sub
    Private Sub frmNewWorkFlow_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Runs after the form is first displayed, so the name box can take focus. SelectionLength
        ' 0 leaves an existing name unselected.
        txtWFName.Focus()
        txtWFName.SelectionLength = 0
    End Sub
    ''' <summary>
    ''' Keeps the trigger profile among the available profiles.
    ''' </summary>
    Private Sub lkpProfile_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lkpProfile.EditValueChanged
        Try
            ' If the chosen trigger profile is not in the available list, it is appended: with
            ' "A,B" available and trigger "C", the list becomes "A,B,C". The test is a text
            ' Contains on the joined IDs, and nothing is appended while no profile is available at
            ' all.
            If lkpProfile.EditValue IsNot Nothing AndAlso chkCmbProfile.EditValue IsNot Nothing AndAlso Not chkCmbProfile.EditValue.ToString.Contains(lkpProfile.EditValue) Then
                ' LockEvents stops the append from raising chkCmbProfile_EditValueChanged, so the
                ' action controls' property lists stay as they were.
                chkCmbProfile.Properties.LockEvents()
                chkCmbProfile.SetEditValue(chkCmbProfile.EditValue.ToString & "," & lkpProfile.EditValue)
                chkCmbProfile.Properties.UnLockEvents()
            End If
            blnDoneChanges = True
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' While the profile drop-down is open, OnItemCheck watches its list box, so the trigger
    ''' profile cannot be unchecked there.
    ''' </summary>
    Private Sub chkCmbProfile_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCmbProfile.Popup
        Try
            Dim popupWindow As CheckedPopupContainerForm = TryCast(TryCast(sender, IPopupControl).PopupWindow, CheckedPopupContainerForm)
            Dim box As CheckedListBoxControl
            box = GetListBox(popupWindow.Controls)
            If box Is Nothing Then
                Exit Sub
            End If
            ' The handler is added on every popup and removed on close-up, so at most one copy is
            ' attached at a time.
            AddHandler box.ItemCheck, AddressOf OnItemCheck
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Refuses to uncheck the profile chosen as the trigger. The item is set back to checked and
    ''' W39 is shown.
    ''' </summary>
    Private Sub OnItemCheck(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ItemCheckEventArgs)
        Try
            Dim ch As CheckedListBoxControl = TryCast(sender, CheckedListBoxControl)
            If e.State = CheckState.Unchecked AndAlso chkCmbProfile.EditValue IsNot Nothing AndAlso lkpProfile.EditValue IsNot Nothing Then
                If ch.Items(e.Index).Value.ToString = lkpProfile.EditValue.ToString Then
                    ch.Items(e.Index).CheckState = CheckState.Checked
                    XtraMessageBox.Show(Me, mainmodule.Message("W39"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If


        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Removes OnItemCheck from the list box when the drop-down closes, pairing with
    ''' chkCmbProfile_Popup.
    ''' </summary>
    Private Sub chkCmbProfile_CloseUp(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.CloseUpEventArgs) Handles chkCmbProfile.CloseUp
        Try
            Dim popupWindow As CheckedPopupContainerForm = TryCast(TryCast(sender, IPopupControl).PopupWindow, CheckedPopupContainerForm)
            Dim box As CheckedListBoxControl
            box = GetListBox(popupWindow.Controls)
            If box Is Nothing Then
                Exit Sub
            End If
            RemoveHandler box.ItemCheck, AddressOf OnItemCheck
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Looks one level inside each PopupContainerControl of the popup window for the first
    ''' CheckedListBoxControl. Returns Nothing when there is none, or when an error occurs.
    ''' </summary>
    Private Function GetListBox(ByVal controls As Control.ControlCollection) As CheckedListBoxControl
        Try
            For Each control As Control In controls
                If TypeOf control Is PopupContainerControl Then
                    For Each ctrl As Control In control.Controls
                        If TypeOf ctrl Is CheckedListBoxControl Then
                            Return TryCast(ctrl, CheckedListBoxControl)
                        End If
                    Next
                End If
            Next
            Return Nothing
        Catch ex As Exception
            If _controlUseAt = mainmodule.UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = mainmodule.UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Function
    ''' <summary>
    ''' These handlers only set blnDoneChanges, so a change to any list or option makes Cancel ask
    ''' before closing.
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

    Private Sub chkAllowEditManagers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllowEditManagers.CheckedChanged
        blnDoneChanges = True
    End Sub

    Private Sub chkAllowEditWatchers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllowEditWatchers.CheckedChanged
        blnDoneChanges = True
    End Sub

    Private Sub chkHideDocument_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHideDocument.CheckedChanged
        blnDoneChanges = True
    End Sub

    Private Sub dvAttachFolders_ItemCountChanged(ByVal e As dvAttachment.dvAttachment.ItemInfo) Handles dvAttachFolders.ItemCountChanged
        blnDoneChanges = True
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Marks the coming close as started from Cancel, so frmNewWorkFlow_FormClosing can ask
        ' about unsaved changes.
        blnCancelClick = True
    End Sub

    Private Sub LabelControl6_Click(sender As System.Object, e As System.EventArgs) Handles LabelControl6.Click

    End Sub

End Class
