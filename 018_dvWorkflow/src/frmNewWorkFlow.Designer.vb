<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewWorkFlow
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewWorkFlow))
        Me.cmdCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdSave = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.tcMain = New DevExpress.XtraTab.XtraTabControl()
        Me.tpGeneral = New DevExpress.XtraTab.XtraTabPage()
        Me.pnlOneLine = New System.Windows.Forms.Panel()
        Me.LabelControl17 = New DevExpress.XtraEditors.LabelControl()
        Me.btnCreate = New DevExpress.XtraEditors.SimpleButton()
        Me.btnHide = New DevExpress.XtraEditors.SimpleButton()
        Me.txtOneLineSteps = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl16 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl15 = New DevExpress.XtraEditors.LabelControl()
        Me.pnlStep = New System.Windows.Forms.Panel()
        Me.chkAppendComments = New DevExpress.XtraEditors.CheckEdit()
        Me.btnNewStep = New DevExpress.XtraEditors.SimpleButton()
        Me.imgWF = New DevExpress.Utils.ImageCollection(Me.components)
        Me.btnDelStep = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdDown = New DevExpress.XtraEditors.SimpleButton()
        Me.btnEditStep = New DevExpress.XtraEditors.SimpleButton()
        Me.gdSteps = New DevExpress.XtraGrid.GridControl()
        Me.gvSteps = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.cmdUp = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl14 = New DevExpress.XtraEditors.LabelControl()
        Me.txtWFDesc = New DevExpress.XtraEditors.MemoEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.txtWFName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.tpPermissions = New DevExpress.XtraTab.XtraTabPage()
        Me.chkDONOTSENDEMAIL = New DevExpress.XtraEditors.CheckEdit()
        Me.chkHideDocument = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl18 = New DevExpress.XtraEditors.LabelControl()
        Me.chkCmbProfile = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.dvAttachWatcher = New dvAttachment.dvAttachment()
        Me.dvAttachManager = New dvAttachment.dvAttachment()
        Me.dvAttachInitiator = New dvAttachment.dvAttachment()
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl11 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.chkAllowEditWatchers = New DevExpress.XtraEditors.CheckEdit()
        Me.chkAllowEditManagers = New DevExpress.XtraEditors.CheckEdit()
        Me.tpInitialActions = New DevExpress.XtraTab.XtraTabPage()
        Me.LabelControl20 = New DevExpress.XtraEditors.LabelControl()
        Me.dvTransCancelAction = New dvWFTransitionActions.dvWFTransitionActions()
        Me.dvTransInitialAction = New dvWFTransitionActions.dvWFTransitionActions()
        Me.LabelControl13 = New DevExpress.XtraEditors.LabelControl()
        Me.tpTrigger = New DevExpress.XtraTab.XtraTabPage()
        Me.lkpProfile = New DevExpress.XtraEditors.LookUpEdit()
        Me.dvAttachFolders = New dvAttachment.dvAttachment()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.chkProfileTrigger = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.chkFolderTrigger = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl19 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.tcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcMain.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.pnlOneLine.SuspendLayout()
        CType(Me.txtOneLineSteps.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStep.SuspendLayout()
        CType(Me.chkAppendComments.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgWF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdSteps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvSteps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWFDesc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWFName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpPermissions.SuspendLayout()
        CType(Me.chkDONOTSENDEMAIL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkHideDocument.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCmbProfile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAllowEditWatchers.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAllowEditManagers.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpInitialActions.SuspendLayout()
        Me.tpTrigger.SuspendLayout()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkProfileTrigger.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFolderTrigger.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdSave
        '
        resources.ApplyResources(Me.cmdSave, "cmdSave")
        Me.cmdSave.Name = "cmdSave"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.tcMain)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'tcMain
        '
        resources.ApplyResources(Me.tcMain, "tcMain")
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedTabPage = Me.tpGeneral
        Me.tcMain.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpGeneral, Me.tpPermissions, Me.tpInitialActions, Me.tpTrigger})
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.pnlOneLine)
        Me.tpGeneral.Controls.Add(Me.pnlStep)
        Me.tpGeneral.Controls.Add(Me.LabelControl14)
        Me.tpGeneral.Controls.Add(Me.txtWFDesc)
        Me.tpGeneral.Controls.Add(Me.LabelControl4)
        Me.tpGeneral.Controls.Add(Me.txtWFName)
        Me.tpGeneral.Controls.Add(Me.LabelControl1)
        Me.tpGeneral.Name = "tpGeneral"
        resources.ApplyResources(Me.tpGeneral, "tpGeneral")
        '
        'pnlOneLine
        '
        Me.pnlOneLine.Controls.Add(Me.LabelControl17)
        Me.pnlOneLine.Controls.Add(Me.btnCreate)
        Me.pnlOneLine.Controls.Add(Me.btnHide)
        Me.pnlOneLine.Controls.Add(Me.txtOneLineSteps)
        Me.pnlOneLine.Controls.Add(Me.LabelControl16)
        Me.pnlOneLine.Controls.Add(Me.LabelControl15)
        resources.ApplyResources(Me.pnlOneLine, "pnlOneLine")
        Me.pnlOneLine.Name = "pnlOneLine"
        '
        'LabelControl17
        '
        resources.ApplyResources(Me.LabelControl17, "LabelControl17")
        Me.LabelControl17.Name = "LabelControl17"
        '
        'btnCreate
        '
        Me.btnCreate.Appearance.ForeColor = System.Drawing.Color.Black
        Me.btnCreate.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.btnCreate, "btnCreate")
        Me.btnCreate.Name = "btnCreate"
        '
        'btnHide
        '
        Me.btnHide.Appearance.ForeColor = System.Drawing.Color.Black
        Me.btnHide.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.btnHide, "btnHide")
        Me.btnHide.Name = "btnHide"
        '
        'txtOneLineSteps
        '
        resources.ApplyResources(Me.txtOneLineSteps, "txtOneLineSteps")
        Me.txtOneLineSteps.Name = "txtOneLineSteps"
        '
        'LabelControl16
        '
        resources.ApplyResources(Me.LabelControl16, "LabelControl16")
        Me.LabelControl16.Name = "LabelControl16"
        '
        'LabelControl15
        '
        Me.LabelControl15.Appearance.Options.UseTextOptions = True
        Me.LabelControl15.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LabelControl15.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        resources.ApplyResources(Me.LabelControl15, "LabelControl15")
        Me.LabelControl15.Name = "LabelControl15"
        '
        'pnlStep
        '
        Me.pnlStep.Controls.Add(Me.chkAppendComments)
        Me.pnlStep.Controls.Add(Me.btnNewStep)
        Me.pnlStep.Controls.Add(Me.btnDelStep)
        Me.pnlStep.Controls.Add(Me.cmdDown)
        Me.pnlStep.Controls.Add(Me.btnEditStep)
        Me.pnlStep.Controls.Add(Me.gdSteps)
        Me.pnlStep.Controls.Add(Me.cmdUp)
        resources.ApplyResources(Me.pnlStep, "pnlStep")
        Me.pnlStep.Name = "pnlStep"
        '
        'chkAppendComments
        '
        resources.ApplyResources(Me.chkAppendComments, "chkAppendComments")
        Me.chkAppendComments.Name = "chkAppendComments"
        Me.chkAppendComments.Properties.Caption = resources.GetString("chkAppendComments.Properties.Caption")
        '
        'btnNewStep
        '
        Me.btnNewStep.Appearance.ForeColor = System.Drawing.Color.Black
        Me.btnNewStep.Appearance.Options.UseForeColor = True
        Me.btnNewStep.ImageOptions.ImageIndex = CType(resources.GetObject("btnNewStep.ImageOptions.ImageIndex"), Integer)
        Me.btnNewStep.ImageOptions.ImageList = Me.imgWF
        Me.btnNewStep.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        resources.ApplyResources(Me.btnNewStep, "btnNewStep")
        Me.btnNewStep.Name = "btnNewStep"
        '
        'imgWF
        '
        Me.imgWF.ImageStream = CType(resources.GetObject("imgWF.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imgWF.Images.SetKeyName(0, "plus.png")
        Me.imgWF.Images.SetKeyName(1, "editProfile.png")
        Me.imgWF.Images.SetKeyName(2, "Delete.png")
        '
        'btnDelStep
        '
        Me.btnDelStep.Appearance.ForeColor = System.Drawing.Color.Black
        Me.btnDelStep.Appearance.Options.UseForeColor = True
        Me.btnDelStep.ImageOptions.ImageIndex = CType(resources.GetObject("btnDelStep.ImageOptions.ImageIndex"), Integer)
        Me.btnDelStep.ImageOptions.ImageList = Me.imgWF
        Me.btnDelStep.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        resources.ApplyResources(Me.btnDelStep, "btnDelStep")
        Me.btnDelStep.Name = "btnDelStep"
        '
        'cmdDown
        '
        Me.cmdDown.ImageOptions.Image = CType(resources.GetObject("cmdDown.ImageOptions.Image"), System.Drawing.Image)
        resources.ApplyResources(Me.cmdDown, "cmdDown")
        Me.cmdDown.Name = "cmdDown"
        '
        'btnEditStep
        '
        Me.btnEditStep.Appearance.ForeColor = System.Drawing.Color.Black
        Me.btnEditStep.Appearance.Options.UseForeColor = True
        Me.btnEditStep.ImageOptions.ImageIndex = CType(resources.GetObject("btnEditStep.ImageOptions.ImageIndex"), Integer)
        Me.btnEditStep.ImageOptions.ImageList = Me.imgWF
        Me.btnEditStep.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        resources.ApplyResources(Me.btnEditStep, "btnEditStep")
        Me.btnEditStep.Name = "btnEditStep"
        '
        'gdSteps
        '
        resources.ApplyResources(Me.gdSteps, "gdSteps")
        Me.gdSteps.MainView = Me.gvSteps
        Me.gdSteps.Name = "gdSteps"
        Me.gdSteps.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvSteps})
        '
        'gvSteps
        '
        Me.gvSteps.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvSteps.GridControl = Me.gdSteps
        Me.gvSteps.Name = "gvSteps"
        Me.gvSteps.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvSteps.OptionsBehavior.Editable = False
        Me.gvSteps.OptionsCustomization.AllowColumnMoving = False
        Me.gvSteps.OptionsCustomization.AllowFilter = False
        Me.gvSteps.OptionsCustomization.AllowGroup = False
        Me.gvSteps.OptionsCustomization.AllowSort = False
        Me.gvSteps.OptionsMenu.EnableColumnMenu = False
        Me.gvSteps.OptionsNavigation.UseTabKey = False
        Me.gvSteps.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvSteps.OptionsView.ColumnAutoWidth = False
        Me.gvSteps.OptionsView.ShowDetailButtons = False
        Me.gvSteps.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvSteps.OptionsView.ShowGroupPanel = False
        Me.gvSteps.OptionsView.ShowIndicator = False
        '
        'cmdUp
        '
        Me.cmdUp.ImageOptions.Image = CType(resources.GetObject("cmdUp.ImageOptions.Image"), System.Drawing.Image)
        resources.ApplyResources(Me.cmdUp, "cmdUp")
        Me.cmdUp.Name = "cmdUp"
        '
        'LabelControl14
        '
        Me.LabelControl14.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl14, "LabelControl14")
        Me.LabelControl14.Name = "LabelControl14"
        '
        'txtWFDesc
        '
        resources.ApplyResources(Me.txtWFDesc, "txtWFDesc")
        Me.txtWFDesc.Name = "txtWFDesc"
        Me.txtWFDesc.Properties.MaxLength = 999
        '
        'LabelControl4
        '
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Name = "LabelControl4"
        '
        'txtWFName
        '
        resources.ApplyResources(Me.txtWFName, "txtWFName")
        Me.txtWFName.Name = "txtWFName"
        Me.txtWFName.Properties.MaxLength = 255
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'tpPermissions
        '
        Me.tpPermissions.Controls.Add(Me.chkDONOTSENDEMAIL)
        Me.tpPermissions.Controls.Add(Me.chkHideDocument)
        Me.tpPermissions.Controls.Add(Me.LabelControl18)
        Me.tpPermissions.Controls.Add(Me.chkCmbProfile)
        Me.tpPermissions.Controls.Add(Me.dvAttachWatcher)
        Me.tpPermissions.Controls.Add(Me.dvAttachManager)
        Me.tpPermissions.Controls.Add(Me.dvAttachInitiator)
        Me.tpPermissions.Controls.Add(Me.LabelControl12)
        Me.tpPermissions.Controls.Add(Me.LabelControl11)
        Me.tpPermissions.Controls.Add(Me.LabelControl10)
        Me.tpPermissions.Controls.Add(Me.LabelControl8)
        Me.tpPermissions.Controls.Add(Me.LabelControl7)
        Me.tpPermissions.Controls.Add(Me.LabelControl3)
        Me.tpPermissions.Controls.Add(Me.chkAllowEditWatchers)
        Me.tpPermissions.Controls.Add(Me.chkAllowEditManagers)
        Me.tpPermissions.Name = "tpPermissions"
        resources.ApplyResources(Me.tpPermissions, "tpPermissions")
        '
        'chkDONOTSENDEMAIL
        '
        resources.ApplyResources(Me.chkDONOTSENDEMAIL, "chkDONOTSENDEMAIL")
        Me.chkDONOTSENDEMAIL.Name = "chkDONOTSENDEMAIL"
        Me.chkDONOTSENDEMAIL.Properties.Caption = resources.GetString("chkDONOTSENDEMAIL.Properties.Caption")
        '
        'chkHideDocument
        '
        resources.ApplyResources(Me.chkHideDocument, "chkHideDocument")
        Me.chkHideDocument.Name = "chkHideDocument"
        Me.chkHideDocument.Properties.Caption = resources.GetString("chkHideDocument.Properties.Caption")
        '
        'LabelControl18
        '
        resources.ApplyResources(Me.LabelControl18, "LabelControl18")
        Me.LabelControl18.Name = "LabelControl18"
        '
        'chkCmbProfile
        '
        resources.ApplyResources(Me.chkCmbProfile, "chkCmbProfile")
        Me.chkCmbProfile.Name = "chkCmbProfile"
        Me.chkCmbProfile.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.chkCmbProfile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("chkCmbProfile.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.chkCmbProfile.Properties.NullText = resources.GetString("chkCmbProfile.Properties.NullText")
        Me.chkCmbProfile.Properties.SelectAllItemCaption = resources.GetString("chkCmbProfile.Properties.SelectAllItemCaption")
        '
        'dvAttachWatcher
        '
        resources.ApplyResources(Me.dvAttachWatcher, "dvAttachWatcher")
        Me.dvAttachWatcher.AllowDelete = True
        Me.dvAttachWatcher.ConnectionString = ""
        Me.dvAttachWatcher.ControlUseAt = dvAttachment.dvAttachment.UseAt.Client
        Me.dvAttachWatcher.InnerBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.dvAttachWatcher.InstanceID = 0
        Me.dvAttachWatcher.IsAllowExternalUser = False
        Me.dvAttachWatcher.IsAllowReadOnlyUser = False
        Me.dvAttachWatcher.IsTriggeredByUser = False
        Me.dvAttachWatcher.Name = "dvAttachWatcher"
        Me.dvAttachWatcher.ShowDynamicIndexUser = True
        Me.dvAttachWatcher.ShowItemBorder = True
        Me.dvAttachWatcher.ShowItemList = True
        Me.dvAttachWatcher.ShowLinkButton = True
        Me.dvAttachWatcher.ShowOnlyInitiator = False
        Me.dvAttachWatcher.ShowSelectAll = False
        Me.dvAttachWatcher.ShowWorkflowUser = True
        Me.dvAttachWatcher.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        Me.dvAttachWatcher.UserID = Nothing
        Me.dvAttachWatcher.WorkflowID = ""
        '
        'dvAttachManager
        '
        resources.ApplyResources(Me.dvAttachManager, "dvAttachManager")
        Me.dvAttachManager.AllowDelete = True
        Me.dvAttachManager.ConnectionString = ""
        Me.dvAttachManager.ControlUseAt = dvAttachment.dvAttachment.UseAt.Client
        Me.dvAttachManager.InnerBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.dvAttachManager.InstanceID = 0
        Me.dvAttachManager.IsAllowExternalUser = False
        Me.dvAttachManager.IsAllowReadOnlyUser = False
        Me.dvAttachManager.IsTriggeredByUser = False
        Me.dvAttachManager.Name = "dvAttachManager"
        Me.dvAttachManager.ShowDynamicIndexUser = True
        Me.dvAttachManager.ShowItemBorder = True
        Me.dvAttachManager.ShowItemList = True
        Me.dvAttachManager.ShowLinkButton = True
        Me.dvAttachManager.ShowOnlyInitiator = False
        Me.dvAttachManager.ShowSelectAll = False
        Me.dvAttachManager.ShowWorkflowUser = True
        Me.dvAttachManager.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        Me.dvAttachManager.UserID = Nothing
        Me.dvAttachManager.WorkflowID = ""
        '
        'dvAttachInitiator
        '
        resources.ApplyResources(Me.dvAttachInitiator, "dvAttachInitiator")
        Me.dvAttachInitiator.AllowDelete = True
        Me.dvAttachInitiator.BackColor = System.Drawing.Color.Transparent
        Me.dvAttachInitiator.ConnectionString = ""
        Me.dvAttachInitiator.ControlUseAt = dvAttachment.dvAttachment.UseAt.Client
        Me.dvAttachInitiator.InnerBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.dvAttachInitiator.InstanceID = 0
        Me.dvAttachInitiator.IsAllowExternalUser = False
        Me.dvAttachInitiator.IsAllowReadOnlyUser = False
        Me.dvAttachInitiator.IsTriggeredByUser = False
        Me.dvAttachInitiator.Name = "dvAttachInitiator"
        Me.dvAttachInitiator.ShowDynamicIndexUser = True
        Me.dvAttachInitiator.ShowItemBorder = True
        Me.dvAttachInitiator.ShowItemList = True
        Me.dvAttachInitiator.ShowLinkButton = True
        Me.dvAttachInitiator.ShowOnlyInitiator = False
        Me.dvAttachInitiator.ShowSelectAll = False
        Me.dvAttachInitiator.ShowWorkflowUser = True
        Me.dvAttachInitiator.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        Me.dvAttachInitiator.UserID = Nothing
        Me.dvAttachInitiator.WorkflowID = ""
        '
        'LabelControl12
        '
        resources.ApplyResources(Me.LabelControl12, "LabelControl12")
        Me.LabelControl12.Name = "LabelControl12"
        '
        'LabelControl11
        '
        resources.ApplyResources(Me.LabelControl11, "LabelControl11")
        Me.LabelControl11.Name = "LabelControl11"
        '
        'LabelControl10
        '
        resources.ApplyResources(Me.LabelControl10, "LabelControl10")
        Me.LabelControl10.Name = "LabelControl10"
        '
        'LabelControl8
        '
        resources.ApplyResources(Me.LabelControl8, "LabelControl8")
        Me.LabelControl8.Name = "LabelControl8"
        '
        'LabelControl7
        '
        resources.ApplyResources(Me.LabelControl7, "LabelControl7")
        Me.LabelControl7.Name = "LabelControl7"
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'chkAllowEditWatchers
        '
        resources.ApplyResources(Me.chkAllowEditWatchers, "chkAllowEditWatchers")
        Me.chkAllowEditWatchers.Name = "chkAllowEditWatchers"
        Me.chkAllowEditWatchers.Properties.Caption = resources.GetString("chkAllowEditWatchers.Properties.Caption")
        '
        'chkAllowEditManagers
        '
        resources.ApplyResources(Me.chkAllowEditManagers, "chkAllowEditManagers")
        Me.chkAllowEditManagers.Name = "chkAllowEditManagers"
        Me.chkAllowEditManagers.Properties.Caption = resources.GetString("chkAllowEditManagers.Properties.Caption")
        '
        'tpInitialActions
        '
        Me.tpInitialActions.Controls.Add(Me.LabelControl20)
        Me.tpInitialActions.Controls.Add(Me.dvTransCancelAction)
        Me.tpInitialActions.Controls.Add(Me.dvTransInitialAction)
        Me.tpInitialActions.Controls.Add(Me.LabelControl13)
        Me.tpInitialActions.Name = "tpInitialActions"
        resources.ApplyResources(Me.tpInitialActions, "tpInitialActions")
        '
        'LabelControl20
        '
        resources.ApplyResources(Me.LabelControl20, "LabelControl20")
        Me.LabelControl20.Name = "LabelControl20"
        '
        'dvTransCancelAction
        '
        Me.dvTransCancelAction.ConnectionString = ""
        Me.dvTransCancelAction.ControlUseAt = dvWFTransitionActions.mainModule.UseAt.Client
        resources.ApplyResources(Me.dvTransCancelAction, "dvTransCancelAction")
        Me.dvTransCancelAction.Name = "dvTransCancelAction"
        Me.dvTransCancelAction.PropertyList = Nothing
        Me.dvTransCancelAction.UserID = Nothing
        '
        'dvTransInitialAction
        '
        Me.dvTransInitialAction.ConnectionString = ""
        Me.dvTransInitialAction.ControlUseAt = dvWFTransitionActions.mainModule.UseAt.Client
        resources.ApplyResources(Me.dvTransInitialAction, "dvTransInitialAction")
        Me.dvTransInitialAction.Name = "dvTransInitialAction"
        Me.dvTransInitialAction.PropertyList = Nothing
        Me.dvTransInitialAction.UserID = Nothing
        '
        'LabelControl13
        '
        resources.ApplyResources(Me.LabelControl13, "LabelControl13")
        Me.LabelControl13.Name = "LabelControl13"
        '
        'tpTrigger
        '
        Me.tpTrigger.Controls.Add(Me.lkpProfile)
        Me.tpTrigger.Controls.Add(Me.dvAttachFolders)
        Me.tpTrigger.Controls.Add(Me.LabelControl6)
        Me.tpTrigger.Controls.Add(Me.LabelControl5)
        Me.tpTrigger.Controls.Add(Me.chkProfileTrigger)
        Me.tpTrigger.Controls.Add(Me.LabelControl2)
        Me.tpTrigger.Controls.Add(Me.chkFolderTrigger)
        Me.tpTrigger.Name = "tpTrigger"
        resources.ApplyResources(Me.tpTrigger, "tpTrigger")
        '
        'lkpProfile
        '
        resources.ApplyResources(Me.lkpProfile, "lkpProfile")
        Me.lkpProfile.Name = "lkpProfile"
        Me.lkpProfile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpProfile.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpProfile.Properties.NullText = resources.GetString("lkpProfile.Properties.NullText")
        '
        'dvAttachFolders
        '
        resources.ApplyResources(Me.dvAttachFolders, "dvAttachFolders")
        Me.dvAttachFolders.AllowDelete = True
        Me.dvAttachFolders.ConnectionString = ""
        Me.dvAttachFolders.ControlUseAt = dvAttachment.dvAttachment.UseAt.Client
        Me.dvAttachFolders.InnerBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.dvAttachFolders.InstanceID = 0
        Me.dvAttachFolders.IsAllowExternalUser = False
        Me.dvAttachFolders.IsAllowReadOnlyUser = False
        Me.dvAttachFolders.IsTriggeredByUser = False
        Me.dvAttachFolders.Name = "dvAttachFolders"
        Me.dvAttachFolders.ShowDynamicIndexUser = True
        Me.dvAttachFolders.ShowItemBorder = True
        Me.dvAttachFolders.ShowItemList = True
        Me.dvAttachFolders.ShowLinkButton = True
        Me.dvAttachFolders.ShowOnlyInitiator = False
        Me.dvAttachFolders.ShowSelectAll = False
        Me.dvAttachFolders.ShowWorkflowUser = True
        Me.dvAttachFolders.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Folders
        Me.dvAttachFolders.UserID = Nothing
        Me.dvAttachFolders.WorkflowID = ""
        '
        'LabelControl6
        '
        Me.LabelControl6.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl6, "LabelControl6")
        Me.LabelControl6.Name = "LabelControl6"
        '
        'LabelControl5
        '
        resources.ApplyResources(Me.LabelControl5, "LabelControl5")
        Me.LabelControl5.Name = "LabelControl5"
        '
        'chkProfileTrigger
        '
        resources.ApplyResources(Me.chkProfileTrigger, "chkProfileTrigger")
        Me.chkProfileTrigger.Name = "chkProfileTrigger"
        Me.chkProfileTrigger.Properties.Caption = resources.GetString("chkProfileTrigger.Properties.Caption")
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'chkFolderTrigger
        '
        resources.ApplyResources(Me.chkFolderTrigger, "chkFolderTrigger")
        Me.chkFolderTrigger.Name = "chkFolderTrigger"
        Me.chkFolderTrigger.Properties.Caption = resources.GetString("chkFolderTrigger.Properties.Caption")
        '
        'LabelControl19
        '
        Me.LabelControl19.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl19, "LabelControl19")
        Me.LabelControl19.Name = "LabelControl19"
        '
        'frmNewWorkFlow
        '
        Me.AcceptButton = Me.cmdSave
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.LabelControl19)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewWorkFlow"
        Me.ShowInTaskbar = False
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.tcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcMain.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.pnlOneLine.ResumeLayout(False)
        Me.pnlOneLine.PerformLayout()
        CType(Me.txtOneLineSteps.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStep.ResumeLayout(False)
        CType(Me.chkAppendComments.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgWF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gdSteps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvSteps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWFDesc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWFName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpPermissions.ResumeLayout(False)
        Me.tpPermissions.PerformLayout()
        CType(Me.chkDONOTSENDEMAIL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHideDocument.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCmbProfile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAllowEditWatchers.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAllowEditManagers.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpInitialActions.ResumeLayout(False)
        Me.tpInitialActions.PerformLayout()
        Me.tpTrigger.ResumeLayout(False)
        Me.tpTrigger.PerformLayout()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkProfileTrigger.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFolderTrigger.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tcMain As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tpGeneral As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents txtWFDesc As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtWFName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tpPermissions As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpInitialActions As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents btnNewStep As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdDown As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdUp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDelStep As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnEditStep As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents gdSteps As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvSteps As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents chkAllowEditWatchers As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkAllowEditManagers As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl12 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl11 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl13 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl14 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents dvAttachWatcher As dvAttachment.dvAttachment
    Friend WithEvents dvAttachManager As dvAttachment.dvAttachment
    Friend WithEvents dvAttachInitiator As dvAttachment.dvAttachment
    Friend WithEvents tpTrigger As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents dvAttachFolders As dvAttachment.dvAttachment
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkProfileTrigger As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkFolderTrigger As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents pnlStep As System.Windows.Forms.Panel
    Friend WithEvents pnlOneLine As System.Windows.Forms.Panel
    Friend WithEvents btnCreate As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnHide As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtOneLineSteps As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl16 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl15 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl17 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkHideDocument As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl18 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkCmbProfile As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents lkpProfile As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents dvTransInitialAction As dvWFTransitionActions.dvWFTransitionActions
    Friend WithEvents LabelControl19 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents imgWF As DevExpress.Utils.ImageCollection
    Friend WithEvents dvTransCancelAction As dvWFTransitionActions.dvWFTransitionActions
    Friend WithEvents LabelControl20 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkAppendComments As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkDONOTSENDEMAIL As DevExpress.XtraEditors.CheckEdit
End Class
