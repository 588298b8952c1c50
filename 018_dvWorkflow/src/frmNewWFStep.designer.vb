Partial Class frmNewWFStep
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewWFStep))
        Me.cmdCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdSave = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.tcMain = New DevExpress.XtraTab.XtraTabControl()
        Me.tpGeneral = New DevExpress.XtraTab.XtraTabPage()
        Me.chkAllowEditDueDt = New DevExpress.XtraEditors.CheckEdit()
        Me.chkAllowEditParticipants = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl17 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl()
        Me.tmDue = New DevExpress.XtraEditors.TimeEdit()
        Me.dvAttachParticipants = New dvAttachment.dvAttachment()
        Me.dvAttachRefDoc = New dvAttachment.dvAttachment()
        Me.chkPreventDelegate = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.spinDueBy = New DevExpress.XtraEditors.SpinEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.txtInstructions = New DevExpress.XtraEditors.MemoEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.txtStepName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.tpTransition = New DevExpress.XtraTab.XtraTabPage()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.btnNewStepTrans = New DevExpress.XtraEditors.SimpleButton()
        Me.imgWF = New DevExpress.Utils.ImageCollection(Me.components)
        Me.cmdDown = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdUp = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDelStepTrans = New DevExpress.XtraEditors.SimpleButton()
        Me.btnEditStepTrans = New DevExpress.XtraEditors.SimpleButton()
        Me.gdTransition = New DevExpress.XtraGrid.GridControl()
        Me.gvTransition = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tpAutomaticAction = New DevExpress.XtraTab.XtraTabPage()
        Me.pnlAutoTransition = New System.Windows.Forms.Panel()
        Me.LabelControl13 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl21 = New DevExpress.XtraEditors.LabelControl()
        Me.lkpAutoTransElse = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl18 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl25 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl26 = New DevExpress.XtraEditors.LabelControl()
        Me.tmNoAction = New DevExpress.XtraEditors.TimeEdit()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.cmbCondition = New DevExpress.XtraEditors.LookUpEdit()
        Me.lkpAutoTransTo = New DevExpress.XtraEditors.LookUpEdit()
        Me.lkpIndex = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl11 = New DevExpress.XtraEditors.LabelControl()
        Me.txtIndexValue = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl20 = New DevExpress.XtraEditors.LabelControl()
        Me.rdAutoTransMode = New DevExpress.XtraEditors.RadioGroup()
        Me.spinAutoTransDays = New DevExpress.XtraEditors.SpinEdit()
        Me.rdAutoTransFlg = New DevExpress.XtraEditors.RadioGroup()
        Me.chkEnableAutomaicTransition = New DevExpress.XtraEditors.CheckEdit()
        Me.tpNotification = New DevExpress.XtraTab.XtraTabPage()
        Me.chkSendReminder = New DevExpress.XtraEditors.CheckEdit()
        Me.spinNoOfDays = New DevExpress.XtraEditors.SpinEdit()
        Me.LabelControl30 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl29 = New DevExpress.XtraEditors.LabelControl()
        Me.spinNoOfTimes = New DevExpress.XtraEditors.SpinEdit()
        Me.LabelControl32 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl31 = New DevExpress.XtraEditors.LabelControl()
        Me.chkBlockNotification = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl28 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl27 = New DevExpress.XtraEditors.LabelControl()
        Me.tmBeforedue = New DevExpress.XtraEditors.TimeEdit()
        Me.LabelControl23 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl24 = New DevExpress.XtraEditors.LabelControl()
        Me.tmAfterdue = New DevExpress.XtraEditors.TimeEdit()
        Me.pnlNotification = New System.Windows.Forms.Panel()
        Me.dvAttachReminderTo = New dvAttachment.dvAttachment()
        Me.txtRemiderSubject = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.txtReminderMessage = New DevExpress.XtraEditors.MemoEdit()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.chkEnableNotification = New DevExpress.XtraEditors.CheckEdit()
        Me.spinRemindBefore = New DevExpress.XtraEditors.SpinEdit()
        Me.chkEnableOVerdue = New DevExpress.XtraEditors.CheckEdit()
        Me.spinODDays = New DevExpress.XtraEditors.SpinEdit()
        Me.pnlOverDue = New System.Windows.Forms.Panel()
        Me.dvAttachODTo = New dvAttachment.dvAttachment()
        Me.txtODSubject = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl14 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl15 = New DevExpress.XtraEditors.LabelControl()
        Me.txtODMessage = New DevExpress.XtraEditors.MemoEdit()
        Me.LabelControl16 = New DevExpress.XtraEditors.LabelControl()
        Me.cmbRemindUnit = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl19 = New DevExpress.XtraEditors.LabelControl()
        Me.cmdPrev = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.tcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcMain.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        CType(Me.chkAllowEditDueDt.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAllowEditParticipants.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmDue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPreventDelegate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinDueBy.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInstructions.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStepName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpTransition.SuspendLayout()
        CType(Me.imgWF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdTransition, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvTransition, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpAutomaticAction.SuspendLayout()
        Me.pnlAutoTransition.SuspendLayout()
        CType(Me.lkpAutoTransElse.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmNoAction.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbCondition.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpAutoTransTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpIndex.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIndexValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdAutoTransMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinAutoTransDays.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdAutoTransFlg.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkEnableAutomaicTransition.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpNotification.SuspendLayout()
        CType(Me.chkSendReminder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinNoOfDays.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinNoOfTimes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkBlockNotification.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmBeforedue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmAfterdue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNotification.SuspendLayout()
        CType(Me.txtRemiderSubject.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReminderMessage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkEnableNotification.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinRemindBefore.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkEnableOVerdue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinODDays.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOverDue.SuspendLayout()
        CType(Me.txtODSubject.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtODMessage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbRemindUnit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.tcMain.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpGeneral, Me.tpTransition, Me.tpAutomaticAction, Me.tpNotification})
        Me.tcMain.Tag = ""
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.chkAllowEditDueDt)
        Me.tpGeneral.Controls.Add(Me.chkAllowEditParticipants)
        Me.tpGeneral.Controls.Add(Me.LabelControl17)
        Me.tpGeneral.Controls.Add(Me.LabelControl12)
        Me.tpGeneral.Controls.Add(Me.tmDue)
        Me.tpGeneral.Controls.Add(Me.dvAttachParticipants)
        Me.tpGeneral.Controls.Add(Me.dvAttachRefDoc)
        Me.tpGeneral.Controls.Add(Me.chkPreventDelegate)
        Me.tpGeneral.Controls.Add(Me.LabelControl5)
        Me.tpGeneral.Controls.Add(Me.LabelControl3)
        Me.tpGeneral.Controls.Add(Me.spinDueBy)
        Me.tpGeneral.Controls.Add(Me.LabelControl2)
        Me.tpGeneral.Controls.Add(Me.txtInstructions)
        Me.tpGeneral.Controls.Add(Me.LabelControl4)
        Me.tpGeneral.Controls.Add(Me.txtStepName)
        Me.tpGeneral.Controls.Add(Me.LabelControl1)
        Me.tpGeneral.Name = "tpGeneral"
        resources.ApplyResources(Me.tpGeneral, "tpGeneral")
        '
        'chkAllowEditDueDt
        '
        resources.ApplyResources(Me.chkAllowEditDueDt, "chkAllowEditDueDt")
        Me.chkAllowEditDueDt.Name = "chkAllowEditDueDt"
        Me.chkAllowEditDueDt.Properties.Caption = resources.GetString("chkAllowEditDueDt.Properties.Caption")
        '
        'chkAllowEditParticipants
        '
        resources.ApplyResources(Me.chkAllowEditParticipants, "chkAllowEditParticipants")
        Me.chkAllowEditParticipants.Name = "chkAllowEditParticipants"
        Me.chkAllowEditParticipants.Properties.Caption = resources.GetString("chkAllowEditParticipants.Properties.Caption")
        '
        'LabelControl17
        '
        resources.ApplyResources(Me.LabelControl17, "LabelControl17")
        Me.LabelControl17.Name = "LabelControl17"
        '
        'LabelControl12
        '
        resources.ApplyResources(Me.LabelControl12, "LabelControl12")
        Me.LabelControl12.Name = "LabelControl12"
        '
        'tmDue
        '
        resources.ApplyResources(Me.tmDue, "tmDue")
        Me.tmDue.Name = "tmDue"
        Me.tmDue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.tmDue.Properties.Mask.EditMask = resources.GetString("tmDue.Properties.Mask.EditMask")
        '
        'dvAttachParticipants
        '
        resources.ApplyResources(Me.dvAttachParticipants, "dvAttachParticipants")
        Me.dvAttachParticipants.AllowDelete = True
        Me.dvAttachParticipants.ConnectionString = ""
        Me.dvAttachParticipants.ControlUseAt = dvAttachment.dvAttachment.UseAt.Server
        Me.dvAttachParticipants.InnerBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.dvAttachParticipants.InstanceID = 0
        Me.dvAttachParticipants.IsAllowExternalUser = False
        Me.dvAttachParticipants.IsAllowReadOnlyUser = False
        Me.dvAttachParticipants.IsTriggeredByUser = False
        Me.dvAttachParticipants.Name = "dvAttachParticipants"
        Me.dvAttachParticipants.ShowDynamicIndexUser = True
        Me.dvAttachParticipants.ShowItemBorder = True
        Me.dvAttachParticipants.ShowItemList = True
        Me.dvAttachParticipants.ShowLinkButton = True
        Me.dvAttachParticipants.ShowOnlyInitiator = True
        Me.dvAttachParticipants.ShowSelectAll = False
        Me.dvAttachParticipants.ShowWorkflowUser = True
        Me.dvAttachParticipants.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        Me.dvAttachParticipants.UserID = Nothing
        Me.dvAttachParticipants.WorkflowID = ""
        '
        'dvAttachRefDoc
        '
        resources.ApplyResources(Me.dvAttachRefDoc, "dvAttachRefDoc")
        Me.dvAttachRefDoc.AllowDelete = True
        Me.dvAttachRefDoc.ConnectionString = ""
        Me.dvAttachRefDoc.ControlUseAt = dvAttachment.dvAttachment.UseAt.Server
        Me.dvAttachRefDoc.InnerBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.dvAttachRefDoc.InstanceID = 0
        Me.dvAttachRefDoc.IsAllowExternalUser = False
        Me.dvAttachRefDoc.IsAllowReadOnlyUser = False
        Me.dvAttachRefDoc.IsTriggeredByUser = False
        Me.dvAttachRefDoc.Name = "dvAttachRefDoc"
        Me.dvAttachRefDoc.ShowDynamicIndexUser = True
        Me.dvAttachRefDoc.ShowItemBorder = True
        Me.dvAttachRefDoc.ShowItemList = True
        Me.dvAttachRefDoc.ShowLinkButton = True
        Me.dvAttachRefDoc.ShowOnlyInitiator = False
        Me.dvAttachRefDoc.ShowSelectAll = False
        Me.dvAttachRefDoc.ShowWorkflowUser = True
        Me.dvAttachRefDoc.UserControlMode = dvAttachment.dvAttachment.BrowseMode.FilesAndFolders
        Me.dvAttachRefDoc.UserID = Nothing
        Me.dvAttachRefDoc.WorkflowID = ""
        '
        'chkPreventDelegate
        '
        resources.ApplyResources(Me.chkPreventDelegate, "chkPreventDelegate")
        Me.chkPreventDelegate.Name = "chkPreventDelegate"
        Me.chkPreventDelegate.Properties.Caption = resources.GetString("chkPreventDelegate.Properties.Caption")
        '
        'LabelControl5
        '
        resources.ApplyResources(Me.LabelControl5, "LabelControl5")
        Me.LabelControl5.Name = "LabelControl5"
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'spinDueBy
        '
        resources.ApplyResources(Me.spinDueBy, "spinDueBy")
        Me.spinDueBy.Name = "spinDueBy"
        Me.spinDueBy.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spinDueBy.Properties.Mask.EditMask = resources.GetString("spinDueBy.Properties.Mask.EditMask")
        Me.spinDueBy.Properties.MaxValue = New Decimal(New Integer() {365, 0, 0, 0})
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'txtInstructions
        '
        resources.ApplyResources(Me.txtInstructions, "txtInstructions")
        Me.txtInstructions.Name = "txtInstructions"
        '
        'LabelControl4
        '
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Name = "LabelControl4"
        '
        'txtStepName
        '
        resources.ApplyResources(Me.txtStepName, "txtStepName")
        Me.txtStepName.Name = "txtStepName"
        Me.txtStepName.Properties.MaxLength = 255
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'tpTransition
        '
        Me.tpTransition.Controls.Add(Me.LabelControl10)
        Me.tpTransition.Controls.Add(Me.btnNewStepTrans)
        Me.tpTransition.Controls.Add(Me.cmdDown)
        Me.tpTransition.Controls.Add(Me.cmdUp)
        Me.tpTransition.Controls.Add(Me.btnDelStepTrans)
        Me.tpTransition.Controls.Add(Me.btnEditStepTrans)
        Me.tpTransition.Controls.Add(Me.gdTransition)
        Me.tpTransition.Name = "tpTransition"
        resources.ApplyResources(Me.tpTransition, "tpTransition")
        '
        'LabelControl10
        '
        Me.LabelControl10.Appearance.Options.UseTextOptions = True
        Me.LabelControl10.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        resources.ApplyResources(Me.LabelControl10, "LabelControl10")
        Me.LabelControl10.Name = "LabelControl10"
        Me.LabelControl10.Tag = ""
        '
        'btnNewStepTrans
        '
        Me.btnNewStepTrans.Appearance.ForeColor = System.Drawing.Color.Black
        Me.btnNewStepTrans.Appearance.Options.UseForeColor = True
        Me.btnNewStepTrans.ImageOptions.ImageIndex = CType(resources.GetObject("btnNewStepTrans.ImageOptions.ImageIndex"), Integer)
        Me.btnNewStepTrans.ImageOptions.ImageList = Me.imgWF
        Me.btnNewStepTrans.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.TopLeft
        resources.ApplyResources(Me.btnNewStepTrans, "btnNewStepTrans")
        Me.btnNewStepTrans.Name = "btnNewStepTrans"
        '
        'imgWF
        '
        Me.imgWF.ImageStream = CType(resources.GetObject("imgWF.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imgWF.Images.SetKeyName(0, "plus.png")
        Me.imgWF.Images.SetKeyName(1, "editProfile.png")
        Me.imgWF.Images.SetKeyName(2, "Delete.png")
        '
        'cmdDown
        '
        Me.cmdDown.ImageOptions.Image = CType(resources.GetObject("cmdDown.ImageOptions.Image"), System.Drawing.Image)
        resources.ApplyResources(Me.cmdDown, "cmdDown")
        Me.cmdDown.Name = "cmdDown"
        '
        'cmdUp
        '
        Me.cmdUp.ImageOptions.Image = CType(resources.GetObject("cmdUp.ImageOptions.Image"), System.Drawing.Image)
        resources.ApplyResources(Me.cmdUp, "cmdUp")
        Me.cmdUp.Name = "cmdUp"
        '
        'btnDelStepTrans
        '
        Me.btnDelStepTrans.Appearance.ForeColor = System.Drawing.Color.Black
        Me.btnDelStepTrans.Appearance.Options.UseForeColor = True
        Me.btnDelStepTrans.ImageOptions.ImageIndex = CType(resources.GetObject("btnDelStepTrans.ImageOptions.ImageIndex"), Integer)
        Me.btnDelStepTrans.ImageOptions.ImageList = Me.imgWF
        Me.btnDelStepTrans.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.TopLeft
        resources.ApplyResources(Me.btnDelStepTrans, "btnDelStepTrans")
        Me.btnDelStepTrans.Name = "btnDelStepTrans"
        '
        'btnEditStepTrans
        '
        Me.btnEditStepTrans.Appearance.ForeColor = System.Drawing.Color.Black
        Me.btnEditStepTrans.Appearance.Options.UseForeColor = True
        Me.btnEditStepTrans.ImageOptions.ImageIndex = CType(resources.GetObject("btnEditStepTrans.ImageOptions.ImageIndex"), Integer)
        Me.btnEditStepTrans.ImageOptions.ImageList = Me.imgWF
        Me.btnEditStepTrans.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.TopLeft
        resources.ApplyResources(Me.btnEditStepTrans, "btnEditStepTrans")
        Me.btnEditStepTrans.Name = "btnEditStepTrans"
        '
        'gdTransition
        '
        resources.ApplyResources(Me.gdTransition, "gdTransition")
        Me.gdTransition.MainView = Me.gvTransition
        Me.gdTransition.Name = "gdTransition"
        Me.gdTransition.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvTransition})
        '
        'gvTransition
        '
        Me.gvTransition.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.CellFocus
        Me.gvTransition.GridControl = Me.gdTransition
        Me.gvTransition.Name = "gvTransition"
        Me.gvTransition.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvTransition.OptionsBehavior.Editable = False
        Me.gvTransition.OptionsCustomization.AllowColumnMoving = False
        Me.gvTransition.OptionsCustomization.AllowFilter = False
        Me.gvTransition.OptionsCustomization.AllowGroup = False
        Me.gvTransition.OptionsCustomization.AllowSort = False
        Me.gvTransition.OptionsMenu.EnableColumnMenu = False
        Me.gvTransition.OptionsNavigation.UseTabKey = False
        Me.gvTransition.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvTransition.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvTransition.OptionsView.ShowGroupPanel = False
        Me.gvTransition.OptionsView.ShowIndicator = False
        '
        'tpAutomaticAction
        '
        Me.tpAutomaticAction.Controls.Add(Me.pnlAutoTransition)
        Me.tpAutomaticAction.Controls.Add(Me.chkEnableAutomaicTransition)
        Me.tpAutomaticAction.Name = "tpAutomaticAction"
        resources.ApplyResources(Me.tpAutomaticAction, "tpAutomaticAction")
        Me.tpAutomaticAction.Tag = "AUTOACTION"
        '
        'pnlAutoTransition
        '
        Me.pnlAutoTransition.Controls.Add(Me.LabelControl13)
        Me.pnlAutoTransition.Controls.Add(Me.LabelControl21)
        Me.pnlAutoTransition.Controls.Add(Me.lkpAutoTransElse)
        Me.pnlAutoTransition.Controls.Add(Me.LabelControl18)
        Me.pnlAutoTransition.Controls.Add(Me.LabelControl25)
        Me.pnlAutoTransition.Controls.Add(Me.LabelControl26)
        Me.pnlAutoTransition.Controls.Add(Me.tmNoAction)
        Me.pnlAutoTransition.Controls.Add(Me.LabelControl7)
        Me.pnlAutoTransition.Controls.Add(Me.cmbCondition)
        Me.pnlAutoTransition.Controls.Add(Me.lkpAutoTransTo)
        Me.pnlAutoTransition.Controls.Add(Me.lkpIndex)
        Me.pnlAutoTransition.Controls.Add(Me.LabelControl11)
        Me.pnlAutoTransition.Controls.Add(Me.txtIndexValue)
        Me.pnlAutoTransition.Controls.Add(Me.LabelControl20)
        Me.pnlAutoTransition.Controls.Add(Me.rdAutoTransMode)
        Me.pnlAutoTransition.Controls.Add(Me.spinAutoTransDays)
        Me.pnlAutoTransition.Controls.Add(Me.rdAutoTransFlg)
        resources.ApplyResources(Me.pnlAutoTransition, "pnlAutoTransition")
        Me.pnlAutoTransition.Name = "pnlAutoTransition"
        '
        'LabelControl13
        '
        resources.ApplyResources(Me.LabelControl13, "LabelControl13")
        Me.LabelControl13.Name = "LabelControl13"
        '
        'LabelControl21
        '
        resources.ApplyResources(Me.LabelControl21, "LabelControl21")
        Me.LabelControl21.Name = "LabelControl21"
        '
        'lkpAutoTransElse
        '
        resources.ApplyResources(Me.lkpAutoTransElse, "lkpAutoTransElse")
        Me.lkpAutoTransElse.Name = "lkpAutoTransElse"
        Me.lkpAutoTransElse.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpAutoTransElse.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpAutoTransElse.Properties.NullText = resources.GetString("lkpAutoTransElse.Properties.NullText")
        '
        'LabelControl18
        '
        resources.ApplyResources(Me.LabelControl18, "LabelControl18")
        Me.LabelControl18.Name = "LabelControl18"
        '
        'LabelControl25
        '
        resources.ApplyResources(Me.LabelControl25, "LabelControl25")
        Me.LabelControl25.Name = "LabelControl25"
        '
        'LabelControl26
        '
        resources.ApplyResources(Me.LabelControl26, "LabelControl26")
        Me.LabelControl26.Name = "LabelControl26"
        '
        'tmNoAction
        '
        resources.ApplyResources(Me.tmNoAction, "tmNoAction")
        Me.tmNoAction.Name = "tmNoAction"
        Me.tmNoAction.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.tmNoAction.Properties.Mask.EditMask = resources.GetString("tmNoAction.Properties.Mask.EditMask")
        '
        'LabelControl7
        '
        Me.LabelControl7.AllowHtmlString = True
        Me.LabelControl7.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl7.Appearance.BackColor2 = CType(resources.GetObject("LabelControl7.Appearance.BackColor2"), System.Drawing.Color)
        Me.LabelControl7.Appearance.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelControl7.Appearance.Options.UseBackColor = True
        Me.LabelControl7.Appearance.Options.UseImageAlign = True
        Me.LabelControl7.Appearance.Options.UseTextOptions = True
        Me.LabelControl7.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        resources.ApplyResources(Me.LabelControl7, "LabelControl7")
        Me.LabelControl7.Name = "LabelControl7"
        '
        'cmbCondition
        '
        resources.ApplyResources(Me.cmbCondition, "cmbCondition")
        Me.cmbCondition.Name = "cmbCondition"
        Me.cmbCondition.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbCondition.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbCondition.Properties.NullText = resources.GetString("cmbCondition.Properties.NullText")
        '
        'lkpAutoTransTo
        '
        resources.ApplyResources(Me.lkpAutoTransTo, "lkpAutoTransTo")
        Me.lkpAutoTransTo.Name = "lkpAutoTransTo"
        Me.lkpAutoTransTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpAutoTransTo.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpAutoTransTo.Properties.NullText = resources.GetString("lkpAutoTransTo.Properties.NullText")
        '
        'lkpIndex
        '
        resources.ApplyResources(Me.lkpIndex, "lkpIndex")
        Me.lkpIndex.Name = "lkpIndex"
        Me.lkpIndex.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpIndex.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpIndex.Properties.NullText = resources.GetString("lkpIndex.Properties.NullText")
        '
        'LabelControl11
        '
        resources.ApplyResources(Me.LabelControl11, "LabelControl11")
        Me.LabelControl11.Name = "LabelControl11"
        '
        'txtIndexValue
        '
        resources.ApplyResources(Me.txtIndexValue, "txtIndexValue")
        Me.txtIndexValue.Name = "txtIndexValue"
        '
        'LabelControl20
        '
        resources.ApplyResources(Me.LabelControl20, "LabelControl20")
        Me.LabelControl20.Name = "LabelControl20"
        '
        'rdAutoTransMode
        '
        resources.ApplyResources(Me.rdAutoTransMode, "rdAutoTransMode")
        Me.rdAutoTransMode.Name = "rdAutoTransMode"
        Me.rdAutoTransMode.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdAutoTransMode.Properties.Columns = 1
        Me.rdAutoTransMode.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdAutoTransMode.Properties.Items"), resources.GetString("rdAutoTransMode.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdAutoTransMode.Properties.Items2"), resources.GetString("rdAutoTransMode.Properties.Items3"))})
        '
        'spinAutoTransDays
        '
        resources.ApplyResources(Me.spinAutoTransDays, "spinAutoTransDays")
        Me.spinAutoTransDays.Name = "spinAutoTransDays"
        Me.spinAutoTransDays.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spinAutoTransDays.Properties.Mask.EditMask = resources.GetString("spinAutoTransDays.Properties.Mask.EditMask")
        Me.spinAutoTransDays.Properties.MaxValue = New Decimal(New Integer() {365, 0, 0, 0})
        '
        'rdAutoTransFlg
        '
        resources.ApplyResources(Me.rdAutoTransFlg, "rdAutoTransFlg")
        Me.rdAutoTransFlg.Name = "rdAutoTransFlg"
        Me.rdAutoTransFlg.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdAutoTransFlg.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdAutoTransFlg.Properties.Items"), resources.GetString("rdAutoTransFlg.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdAutoTransFlg.Properties.Items2"), resources.GetString("rdAutoTransFlg.Properties.Items3")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdAutoTransFlg.Properties.Items4"), resources.GetString("rdAutoTransFlg.Properties.Items5"))})
        '
        'chkEnableAutomaicTransition
        '
        resources.ApplyResources(Me.chkEnableAutomaicTransition, "chkEnableAutomaicTransition")
        Me.chkEnableAutomaicTransition.Name = "chkEnableAutomaicTransition"
        Me.chkEnableAutomaicTransition.Properties.Caption = resources.GetString("chkEnableAutomaicTransition.Properties.Caption")
        '
        'tpNotification
        '
        Me.tpNotification.Controls.Add(Me.chkSendReminder)
        Me.tpNotification.Controls.Add(Me.spinNoOfDays)
        Me.tpNotification.Controls.Add(Me.LabelControl30)
        Me.tpNotification.Controls.Add(Me.LabelControl29)
        Me.tpNotification.Controls.Add(Me.spinNoOfTimes)
        Me.tpNotification.Controls.Add(Me.LabelControl32)
        Me.tpNotification.Controls.Add(Me.LabelControl31)
        Me.tpNotification.Controls.Add(Me.chkBlockNotification)
        Me.tpNotification.Controls.Add(Me.LabelControl28)
        Me.tpNotification.Controls.Add(Me.LabelControl27)
        Me.tpNotification.Controls.Add(Me.tmBeforedue)
        Me.tpNotification.Controls.Add(Me.LabelControl23)
        Me.tpNotification.Controls.Add(Me.LabelControl24)
        Me.tpNotification.Controls.Add(Me.tmAfterdue)
        Me.tpNotification.Controls.Add(Me.pnlNotification)
        Me.tpNotification.Controls.Add(Me.chkEnableNotification)
        Me.tpNotification.Controls.Add(Me.spinRemindBefore)
        Me.tpNotification.Controls.Add(Me.chkEnableOVerdue)
        Me.tpNotification.Controls.Add(Me.spinODDays)
        Me.tpNotification.Controls.Add(Me.pnlOverDue)
        Me.tpNotification.Name = "tpNotification"
        resources.ApplyResources(Me.tpNotification, "tpNotification")
        '
        'chkSendReminder
        '
        resources.ApplyResources(Me.chkSendReminder, "chkSendReminder")
        Me.chkSendReminder.Name = "chkSendReminder"
        Me.chkSendReminder.Properties.AllowFocused = False
        Me.chkSendReminder.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.chkSendReminder.Properties.Caption = resources.GetString("chkSendReminder.Properties.Caption")
        Me.chkSendReminder.Tag = ""
        '
        'spinNoOfDays
        '
        resources.ApplyResources(Me.spinNoOfDays, "spinNoOfDays")
        Me.spinNoOfDays.Name = "spinNoOfDays"
        Me.spinNoOfDays.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spinNoOfDays.Properties.Mask.EditMask = resources.GetString("spinNoOfDays.Properties.Mask.EditMask")
        Me.spinNoOfDays.Properties.MaxValue = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'LabelControl30
        '
        resources.ApplyResources(Me.LabelControl30, "LabelControl30")
        Me.LabelControl30.Name = "LabelControl30"
        '
        'LabelControl29
        '
        resources.ApplyResources(Me.LabelControl29, "LabelControl29")
        Me.LabelControl29.Name = "LabelControl29"
        '
        'spinNoOfTimes
        '
        resources.ApplyResources(Me.spinNoOfTimes, "spinNoOfTimes")
        Me.spinNoOfTimes.Name = "spinNoOfTimes"
        Me.spinNoOfTimes.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spinNoOfTimes.Properties.Mask.EditMask = resources.GetString("spinNoOfTimes.Properties.Mask.EditMask")
        Me.spinNoOfTimes.Properties.MaxValue = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'LabelControl32
        '
        Me.LabelControl32.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl32, "LabelControl32")
        Me.LabelControl32.Name = "LabelControl32"
        '
        'LabelControl31
        '
        Me.LabelControl31.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl31, "LabelControl31")
        Me.LabelControl31.Name = "LabelControl31"
        '
        'chkBlockNotification
        '
        resources.ApplyResources(Me.chkBlockNotification, "chkBlockNotification")
        Me.chkBlockNotification.Name = "chkBlockNotification"
        Me.chkBlockNotification.Properties.AllowFocused = False
        Me.chkBlockNotification.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.chkBlockNotification.Properties.Caption = resources.GetString("chkBlockNotification.Properties.Caption")
        Me.chkBlockNotification.Tag = ""
        '
        'LabelControl28
        '
        Me.LabelControl28.Appearance.Font = CType(resources.GetObject("LabelControl28.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl28.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.LabelControl28, "LabelControl28")
        Me.LabelControl28.Name = "LabelControl28"
        '
        'LabelControl27
        '
        Me.LabelControl27.Appearance.Font = CType(resources.GetObject("LabelControl27.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl27.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.LabelControl27, "LabelControl27")
        Me.LabelControl27.Name = "LabelControl27"
        '
        'tmBeforedue
        '
        resources.ApplyResources(Me.tmBeforedue, "tmBeforedue")
        Me.tmBeforedue.Name = "tmBeforedue"
        Me.tmBeforedue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.tmBeforedue.Properties.Mask.EditMask = resources.GetString("tmBeforedue.Properties.Mask.EditMask")
        '
        'LabelControl23
        '
        Me.LabelControl23.Appearance.Font = CType(resources.GetObject("LabelControl23.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl23.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.LabelControl23, "LabelControl23")
        Me.LabelControl23.Name = "LabelControl23"
        '
        'LabelControl24
        '
        Me.LabelControl24.Appearance.Font = CType(resources.GetObject("LabelControl24.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl24.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.LabelControl24, "LabelControl24")
        Me.LabelControl24.Name = "LabelControl24"
        '
        'tmAfterdue
        '
        resources.ApplyResources(Me.tmAfterdue, "tmAfterdue")
        Me.tmAfterdue.Name = "tmAfterdue"
        Me.tmAfterdue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.tmAfterdue.Properties.Mask.EditMask = resources.GetString("tmAfterdue.Properties.Mask.EditMask")
        '
        'pnlNotification
        '
        Me.pnlNotification.Controls.Add(Me.dvAttachReminderTo)
        Me.pnlNotification.Controls.Add(Me.txtRemiderSubject)
        Me.pnlNotification.Controls.Add(Me.LabelControl9)
        Me.pnlNotification.Controls.Add(Me.txtReminderMessage)
        Me.pnlNotification.Controls.Add(Me.LabelControl6)
        Me.pnlNotification.Controls.Add(Me.LabelControl8)
        resources.ApplyResources(Me.pnlNotification, "pnlNotification")
        Me.pnlNotification.Name = "pnlNotification"
        '
        'dvAttachReminderTo
        '
        resources.ApplyResources(Me.dvAttachReminderTo, "dvAttachReminderTo")
        Me.dvAttachReminderTo.AllowDelete = True
        Me.dvAttachReminderTo.ConnectionString = ""
        Me.dvAttachReminderTo.ControlUseAt = dvAttachment.dvAttachment.UseAt.Server
        Me.dvAttachReminderTo.InnerBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.dvAttachReminderTo.InstanceID = 0
        Me.dvAttachReminderTo.IsAllowExternalUser = False
        Me.dvAttachReminderTo.IsAllowReadOnlyUser = False
        Me.dvAttachReminderTo.IsTriggeredByUser = False
        Me.dvAttachReminderTo.Name = "dvAttachReminderTo"
        Me.dvAttachReminderTo.ShowDynamicIndexUser = True
        Me.dvAttachReminderTo.ShowItemBorder = True
        Me.dvAttachReminderTo.ShowItemList = True
        Me.dvAttachReminderTo.ShowLinkButton = True
        Me.dvAttachReminderTo.ShowOnlyInitiator = False
        Me.dvAttachReminderTo.ShowSelectAll = False
        Me.dvAttachReminderTo.ShowWorkflowUser = True
        Me.dvAttachReminderTo.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        Me.dvAttachReminderTo.UserID = Nothing
        Me.dvAttachReminderTo.WorkflowID = ""
        '
        'txtRemiderSubject
        '
        resources.ApplyResources(Me.txtRemiderSubject, "txtRemiderSubject")
        Me.txtRemiderSubject.Name = "txtRemiderSubject"
        Me.txtRemiderSubject.Properties.MaxLength = 999
        '
        'LabelControl9
        '
        resources.ApplyResources(Me.LabelControl9, "LabelControl9")
        Me.LabelControl9.Name = "LabelControl9"
        '
        'txtReminderMessage
        '
        resources.ApplyResources(Me.txtReminderMessage, "txtReminderMessage")
        Me.txtReminderMessage.Name = "txtReminderMessage"
        '
        'LabelControl6
        '
        resources.ApplyResources(Me.LabelControl6, "LabelControl6")
        Me.LabelControl6.Name = "LabelControl6"
        '
        'LabelControl8
        '
        resources.ApplyResources(Me.LabelControl8, "LabelControl8")
        Me.LabelControl8.Name = "LabelControl8"
        '
        'chkEnableNotification
        '
        resources.ApplyResources(Me.chkEnableNotification, "chkEnableNotification")
        Me.chkEnableNotification.Name = "chkEnableNotification"
        Me.chkEnableNotification.Properties.AllowFocused = False
        Me.chkEnableNotification.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.chkEnableNotification.Properties.Caption = resources.GetString("chkEnableNotification.Properties.Caption")
        '
        'spinRemindBefore
        '
        resources.ApplyResources(Me.spinRemindBefore, "spinRemindBefore")
        Me.spinRemindBefore.Name = "spinRemindBefore"
        Me.spinRemindBefore.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spinRemindBefore.Properties.Mask.EditMask = resources.GetString("spinRemindBefore.Properties.Mask.EditMask")
        Me.spinRemindBefore.Properties.MaxValue = New Decimal(New Integer() {365, 0, 0, 0})
        '
        'chkEnableOVerdue
        '
        resources.ApplyResources(Me.chkEnableOVerdue, "chkEnableOVerdue")
        Me.chkEnableOVerdue.Name = "chkEnableOVerdue"
        Me.chkEnableOVerdue.Properties.AllowFocused = False
        Me.chkEnableOVerdue.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.chkEnableOVerdue.Properties.Caption = resources.GetString("chkEnableOVerdue.Properties.Caption")
        Me.chkEnableOVerdue.Tag = ""
        '
        'spinODDays
        '
        resources.ApplyResources(Me.spinODDays, "spinODDays")
        Me.spinODDays.Name = "spinODDays"
        Me.spinODDays.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spinODDays.Properties.Mask.EditMask = resources.GetString("spinODDays.Properties.Mask.EditMask")
        Me.spinODDays.Properties.MaxValue = New Decimal(New Integer() {365, 0, 0, 0})
        '
        'pnlOverDue
        '
        Me.pnlOverDue.Controls.Add(Me.dvAttachODTo)
        Me.pnlOverDue.Controls.Add(Me.txtODSubject)
        Me.pnlOverDue.Controls.Add(Me.LabelControl14)
        Me.pnlOverDue.Controls.Add(Me.LabelControl15)
        Me.pnlOverDue.Controls.Add(Me.txtODMessage)
        Me.pnlOverDue.Controls.Add(Me.LabelControl16)
        resources.ApplyResources(Me.pnlOverDue, "pnlOverDue")
        Me.pnlOverDue.Name = "pnlOverDue"
        '
        'dvAttachODTo
        '
        resources.ApplyResources(Me.dvAttachODTo, "dvAttachODTo")
        Me.dvAttachODTo.AllowDelete = True
        Me.dvAttachODTo.ConnectionString = ""
        Me.dvAttachODTo.ControlUseAt = dvAttachment.dvAttachment.UseAt.Server
        Me.dvAttachODTo.InnerBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.dvAttachODTo.InstanceID = 0
        Me.dvAttachODTo.IsAllowExternalUser = False
        Me.dvAttachODTo.IsAllowReadOnlyUser = False
        Me.dvAttachODTo.IsTriggeredByUser = False
        Me.dvAttachODTo.Name = "dvAttachODTo"
        Me.dvAttachODTo.ShowDynamicIndexUser = True
        Me.dvAttachODTo.ShowItemBorder = True
        Me.dvAttachODTo.ShowItemList = True
        Me.dvAttachODTo.ShowLinkButton = True
        Me.dvAttachODTo.ShowOnlyInitiator = False
        Me.dvAttachODTo.ShowSelectAll = False
        Me.dvAttachODTo.ShowWorkflowUser = True
        Me.dvAttachODTo.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        Me.dvAttachODTo.UserID = Nothing
        Me.dvAttachODTo.WorkflowID = ""
        '
        'txtODSubject
        '
        resources.ApplyResources(Me.txtODSubject, "txtODSubject")
        Me.txtODSubject.Name = "txtODSubject"
        Me.txtODSubject.Properties.MaxLength = 999
        '
        'LabelControl14
        '
        resources.ApplyResources(Me.LabelControl14, "LabelControl14")
        Me.LabelControl14.Name = "LabelControl14"
        '
        'LabelControl15
        '
        resources.ApplyResources(Me.LabelControl15, "LabelControl15")
        Me.LabelControl15.Name = "LabelControl15"
        '
        'txtODMessage
        '
        resources.ApplyResources(Me.txtODMessage, "txtODMessage")
        Me.txtODMessage.Name = "txtODMessage"
        '
        'LabelControl16
        '
        resources.ApplyResources(Me.LabelControl16, "LabelControl16")
        Me.LabelControl16.Name = "LabelControl16"
        '
        'cmbRemindUnit
        '
        resources.ApplyResources(Me.cmbRemindUnit, "cmbRemindUnit")
        Me.cmbRemindUnit.Name = "cmbRemindUnit"
        Me.cmbRemindUnit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbRemindUnit.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbRemindUnit.Properties.Items.AddRange(New Object() {resources.GetString("cmbRemindUnit.Properties.Items"), resources.GetString("cmbRemindUnit.Properties.Items1")})
        Me.cmbRemindUnit.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        '
        'LabelControl19
        '
        Me.LabelControl19.Appearance.Font = CType(resources.GetObject("LabelControl19.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl19.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.LabelControl19, "LabelControl19")
        Me.LabelControl19.Name = "LabelControl19"
        '
        'cmdPrev
        '
        resources.ApplyResources(Me.cmdPrev, "cmdPrev")
        Me.cmdPrev.Name = "cmdPrev"
        '
        'frmNewWFStep
        '
        Me.AcceptButton = Me.cmdSave
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.cmdPrev)
        Me.Controls.Add(Me.LabelControl19)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.tpNotification.Controls.Add(Me.cmbRemindUnit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewWFStep"
        Me.ShowInTaskbar = False
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.tcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcMain.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        CType(Me.chkAllowEditDueDt.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAllowEditParticipants.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmDue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPreventDelegate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinDueBy.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInstructions.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStepName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpTransition.ResumeLayout(False)
        CType(Me.imgWF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gdTransition, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvTransition, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpAutomaticAction.ResumeLayout(False)
        Me.pnlAutoTransition.ResumeLayout(False)
        Me.pnlAutoTransition.PerformLayout()
        CType(Me.lkpAutoTransElse.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmNoAction.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbCondition.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpAutoTransTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpIndex.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIndexValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdAutoTransMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinAutoTransDays.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdAutoTransFlg.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkEnableAutomaicTransition.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpNotification.ResumeLayout(False)
        Me.tpNotification.PerformLayout()
        CType(Me.chkSendReminder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinNoOfDays.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinNoOfTimes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkBlockNotification.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmBeforedue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmAfterdue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNotification.ResumeLayout(False)
        Me.pnlNotification.PerformLayout()
        CType(Me.txtRemiderSubject.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReminderMessage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkEnableNotification.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinRemindBefore.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkEnableOVerdue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinODDays.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOverDue.ResumeLayout(False)
        Me.pnlOverDue.PerformLayout()
        CType(Me.txtODSubject.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtODMessage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbRemindUnit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
