<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmNewWFStep
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewWFStep))
        Me.cmdCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdSave = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.tcMain = New DevExpress.XtraTab.XtraTabControl()
        Me.tpGeneral = New DevExpress.XtraTab.XtraTabPage()
        Me.chkAllowEditParticipants = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl17 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl()
        Me.tmDue = New DevExpress.XtraEditors.TimeEdit()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl13 = New DevExpress.XtraEditors.LabelControl()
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
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl18 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.btnNewStepTrans = New DevExpress.XtraEditors.SimpleButton()
        Me.imgWF = New DevExpress.Utils.ImageCollection()
        Me.cmdDown = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdUp = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDelStepTrans = New DevExpress.XtraEditors.SimpleButton()
        Me.btnEditStepTrans = New DevExpress.XtraEditors.SimpleButton()
        Me.gdTransition = New DevExpress.XtraGrid.GridControl()
        Me.gvTransition = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tpAutomaticAction = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControl5 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl22 = New DevExpress.XtraEditors.LabelControl()
        Me.pnlAutoTransition = New System.Windows.Forms.Panel()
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
        Me.LabelControl28 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl27 = New DevExpress.XtraEditors.LabelControl()
        Me.tmBeforedue = New DevExpress.XtraEditors.TimeEdit()
        Me.LabelControl23 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl24 = New DevExpress.XtraEditors.LabelControl()
        Me.tmAfterdue = New DevExpress.XtraEditors.TimeEdit()
        Me.PanelControl4 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl21 = New DevExpress.XtraEditors.LabelControl()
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
        CType(Me.chkAllowEditParticipants.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmDue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.chkPreventDelegate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinDueBy.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInstructions.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStepName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpTransition.SuspendLayout()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl3.SuspendLayout()
        CType(Me.imgWF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdTransition, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvTransition, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpAutomaticAction.SuspendLayout()
        CType(Me.PanelControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl5.SuspendLayout()
        Me.pnlAutoTransition.SuspendLayout()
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
        CType(Me.tmBeforedue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmAfterdue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl4.SuspendLayout()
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
        Me.tpGeneral.Controls.Add(Me.chkAllowEditParticipants)
        Me.tpGeneral.Controls.Add(Me.LabelControl17)
        Me.tpGeneral.Controls.Add(Me.LabelControl12)
        Me.tpGeneral.Controls.Add(Me.tmDue)
        Me.tpGeneral.Controls.Add(Me.PanelControl2)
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
        'PanelControl2
        '
        Me.PanelControl2.Appearance.BackColor = CType(resources.GetObject("PanelControl2.Appearance.BackColor"), System.Drawing.Color)
        Me.PanelControl2.Appearance.BackColor2 = CType(resources.GetObject("PanelControl2.Appearance.BackColor2"), System.Drawing.Color)
        Me.PanelControl2.Appearance.GradientMode = CType(resources.GetObject("PanelControl2.Appearance.GradientMode"), System.Drawing.Drawing2D.LinearGradientMode)
        Me.PanelControl2.Appearance.Options.UseBackColor = True
        Me.PanelControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl2.Controls.Add(Me.LabelControl13)
        resources.ApplyResources(Me.PanelControl2, "PanelControl2")
        Me.PanelControl2.Name = "PanelControl2"
        '
        'LabelControl13
        '
        Me.LabelControl13.Appearance.Font = CType(resources.GetObject("LabelControl13.Appearance.Font"), System.Drawing.Font)
        resources.ApplyResources(Me.LabelControl13, "LabelControl13")
        Me.LabelControl13.Name = "LabelControl13"
        '
        'dvAttachParticipants
        '
        resources.ApplyResources(Me.dvAttachParticipants, "dvAttachParticipants")
        Me.dvAttachParticipants.AllowDelete = True
        Me.dvAttachParticipants.BorderStyle = CType(7, System.Windows.Forms.BorderStyle)
        Me.dvAttachParticipants.ConnectionString = ""
        Me.dvAttachParticipants.ControlUseAt = dvAttachment.dvAttachment.UseAt.MiscDVFunction
        Me.dvAttachParticipants.IsTriggeredByUser = False
        Me.dvAttachParticipants.Name = "dvAttachParticipants"
        Me.dvAttachParticipants.ShowItemBorder = True
        Me.dvAttachParticipants.ShowLinkButton = True
        Me.dvAttachParticipants.ShowOnlyInitiator = True
        Me.dvAttachParticipants.ShowWorkflowUser = True
        Me.dvAttachParticipants.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        Me.dvAttachParticipants.UserID = Nothing
        Me.dvAttachParticipants.WorkflowID = ""
        '
        'dvAttachRefDoc
        '
        resources.ApplyResources(Me.dvAttachRefDoc, "dvAttachRefDoc")
        Me.dvAttachRefDoc.AllowDelete = True
        Me.dvAttachRefDoc.BorderStyle = CType(7, System.Windows.Forms.BorderStyle)
        Me.dvAttachRefDoc.ConnectionString = ""
        Me.dvAttachRefDoc.ControlUseAt = dvAttachment.dvAttachment.UseAt.MiscDVFunction
        Me.dvAttachRefDoc.IsTriggeredByUser = False
        Me.dvAttachRefDoc.Name = "dvAttachRefDoc"
        Me.dvAttachRefDoc.ShowItemBorder = True
        Me.dvAttachRefDoc.ShowLinkButton = True
        Me.dvAttachRefDoc.ShowOnlyInitiator = False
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
        Me.tpTransition.Controls.Add(Me.PanelControl3)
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
        'PanelControl3
        '
        Me.PanelControl3.Appearance.BackColor = CType(resources.GetObject("PanelControl3.Appearance.BackColor"), System.Drawing.Color)
        Me.PanelControl3.Appearance.BackColor2 = CType(resources.GetObject("PanelControl3.Appearance.BackColor2"), System.Drawing.Color)
        Me.PanelControl3.Appearance.GradientMode = CType(resources.GetObject("PanelControl3.Appearance.GradientMode"), System.Drawing.Drawing2D.LinearGradientMode)
        Me.PanelControl3.Appearance.Options.UseBackColor = True
        Me.PanelControl3.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl3.Controls.Add(Me.LabelControl18)
        resources.ApplyResources(Me.PanelControl3, "PanelControl3")
        Me.PanelControl3.Name = "PanelControl3"
        '
        'LabelControl18
        '
        Me.LabelControl18.Appearance.Font = CType(resources.GetObject("LabelControl18.Appearance.Font"), System.Drawing.Font)
        resources.ApplyResources(Me.LabelControl18, "LabelControl18")
        Me.LabelControl18.Name = "LabelControl18"
        '
        'LabelControl10
        '
        Me.LabelControl10.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        resources.ApplyResources(Me.LabelControl10, "LabelControl10")
        Me.LabelControl10.Name = "LabelControl10"
        Me.LabelControl10.Tag = ""
        '
        'btnNewStepTrans
        '
        Me.btnNewStepTrans.Appearance.ForeColor = CType(resources.GetObject("btnNewStepTrans.Appearance.ForeColor"), System.Drawing.Color)
        Me.btnNewStepTrans.Appearance.Options.UseForeColor = True
        Me.btnNewStepTrans.ImageIndex = 0
        Me.btnNewStepTrans.ImageList = Me.imgWF
        Me.btnNewStepTrans.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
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
        Me.cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), System.Drawing.Image)
        resources.ApplyResources(Me.cmdDown, "cmdDown")
        Me.cmdDown.Name = "cmdDown"
        '
        'cmdUp
        '
        Me.cmdUp.Image = CType(resources.GetObject("cmdUp.Image"), System.Drawing.Image)
        resources.ApplyResources(Me.cmdUp, "cmdUp")
        Me.cmdUp.Name = "cmdUp"
        '
        'btnDelStepTrans
        '
        Me.btnDelStepTrans.Appearance.ForeColor = CType(resources.GetObject("btnDelStepTrans.Appearance.ForeColor"), System.Drawing.Color)
        Me.btnDelStepTrans.Appearance.Options.UseForeColor = True
        Me.btnDelStepTrans.ImageIndex = 2
        Me.btnDelStepTrans.ImageList = Me.imgWF
        Me.btnDelStepTrans.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        resources.ApplyResources(Me.btnDelStepTrans, "btnDelStepTrans")
        Me.btnDelStepTrans.Name = "btnDelStepTrans"
        '
        'btnEditStepTrans
        '
        Me.btnEditStepTrans.Appearance.ForeColor = CType(resources.GetObject("btnEditStepTrans.Appearance.ForeColor"), System.Drawing.Color)
        Me.btnEditStepTrans.Appearance.Options.UseForeColor = True
        Me.btnEditStepTrans.ImageIndex = 1
        Me.btnEditStepTrans.ImageList = Me.imgWF
        Me.btnEditStepTrans.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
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
        Me.gvTransition.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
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
        Me.tpAutomaticAction.Controls.Add(Me.PanelControl5)
        Me.tpAutomaticAction.Controls.Add(Me.pnlAutoTransition)
        Me.tpAutomaticAction.Controls.Add(Me.chkEnableAutomaicTransition)
        Me.tpAutomaticAction.Name = "tpAutomaticAction"
        resources.ApplyResources(Me.tpAutomaticAction, "tpAutomaticAction")
        Me.tpAutomaticAction.Tag = "AUTOACTION"
        '
        'PanelControl5
        '
        Me.PanelControl5.Appearance.BackColor = CType(resources.GetObject("PanelControl5.Appearance.BackColor"), System.Drawing.Color)
        Me.PanelControl5.Appearance.BackColor2 = CType(resources.GetObject("PanelControl5.Appearance.BackColor2"), System.Drawing.Color)
        Me.PanelControl5.Appearance.GradientMode = CType(resources.GetObject("PanelControl5.Appearance.GradientMode"), System.Drawing.Drawing2D.LinearGradientMode)
        Me.PanelControl5.Appearance.Options.UseBackColor = True
        Me.PanelControl5.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl5.Controls.Add(Me.LabelControl22)
        resources.ApplyResources(Me.PanelControl5, "PanelControl5")
        Me.PanelControl5.Name = "PanelControl5"
        '
        'LabelControl22
        '
        Me.LabelControl22.Appearance.Font = CType(resources.GetObject("LabelControl22.Appearance.Font"), System.Drawing.Font)
        resources.ApplyResources(Me.LabelControl22, "LabelControl22")
        Me.LabelControl22.Name = "LabelControl22"
        '
        'pnlAutoTransition
        '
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
        Me.LabelControl7.Appearance.BackColor = CType(resources.GetObject("LabelControl7.Appearance.BackColor"), System.Drawing.Color)
        Me.LabelControl7.Appearance.BackColor2 = CType(resources.GetObject("LabelControl7.Appearance.BackColor2"), System.Drawing.Color)
        Me.LabelControl7.Appearance.Font = CType(resources.GetObject("LabelControl7.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl7.Appearance.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.tpNotification.Controls.Add(Me.LabelControl28)
        Me.tpNotification.Controls.Add(Me.LabelControl27)
        Me.tpNotification.Controls.Add(Me.tmBeforedue)
        Me.tpNotification.Controls.Add(Me.LabelControl23)
        Me.tpNotification.Controls.Add(Me.LabelControl24)
        Me.tpNotification.Controls.Add(Me.tmAfterdue)
        Me.tpNotification.Controls.Add(Me.PanelControl4)
        Me.tpNotification.Controls.Add(Me.pnlNotification)
        Me.tpNotification.Controls.Add(Me.chkEnableNotification)
        Me.tpNotification.Controls.Add(Me.spinRemindBefore)
        Me.tpNotification.Controls.Add(Me.chkEnableOVerdue)
        Me.tpNotification.Controls.Add(Me.spinODDays)
        Me.tpNotification.Controls.Add(Me.pnlOverDue)
        Me.tpNotification.Name = "tpNotification"
        resources.ApplyResources(Me.tpNotification, "tpNotification")
        '
        'LabelControl28
        '
        Me.LabelControl28.Appearance.Font = CType(resources.GetObject("LabelControl28.Appearance.Font"), System.Drawing.Font)
        resources.ApplyResources(Me.LabelControl28, "LabelControl28")
        Me.LabelControl28.Name = "LabelControl28"
        '
        'LabelControl27
        '
        Me.LabelControl27.Appearance.Font = CType(resources.GetObject("LabelControl27.Appearance.Font"), System.Drawing.Font)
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
        resources.ApplyResources(Me.LabelControl23, "LabelControl23")
        Me.LabelControl23.Name = "LabelControl23"
        '
        'LabelControl24
        '
        Me.LabelControl24.Appearance.Font = CType(resources.GetObject("LabelControl24.Appearance.Font"), System.Drawing.Font)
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
        'PanelControl4
        '
        Me.PanelControl4.Appearance.BackColor = CType(resources.GetObject("PanelControl4.Appearance.BackColor"), System.Drawing.Color)
        Me.PanelControl4.Appearance.BackColor2 = CType(resources.GetObject("PanelControl4.Appearance.BackColor2"), System.Drawing.Color)
        Me.PanelControl4.Appearance.GradientMode = CType(resources.GetObject("PanelControl4.Appearance.GradientMode"), System.Drawing.Drawing2D.LinearGradientMode)
        Me.PanelControl4.Appearance.Options.UseBackColor = True
        Me.PanelControl4.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl4.Controls.Add(Me.LabelControl21)
        resources.ApplyResources(Me.PanelControl4, "PanelControl4")
        Me.PanelControl4.Name = "PanelControl4"
        '
        'LabelControl21
        '
        Me.LabelControl21.Appearance.Font = CType(resources.GetObject("LabelControl21.Appearance.Font"), System.Drawing.Font)
        resources.ApplyResources(Me.LabelControl21, "LabelControl21")
        Me.LabelControl21.Name = "LabelControl21"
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
        Me.dvAttachReminderTo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dvAttachReminderTo.ConnectionString = ""
        Me.dvAttachReminderTo.ControlUseAt = dvAttachment.dvAttachment.UseAt.MiscDVFunction
        Me.dvAttachReminderTo.IsTriggeredByUser = False
        Me.dvAttachReminderTo.Name = "dvAttachReminderTo"
        Me.dvAttachReminderTo.ShowItemBorder = True
        Me.dvAttachReminderTo.ShowLinkButton = True
        Me.dvAttachReminderTo.ShowOnlyInitiator = False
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
        Me.dvAttachODTo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dvAttachODTo.ConnectionString = ""
        Me.dvAttachODTo.ControlUseAt = dvAttachment.dvAttachment.UseAt.MiscDVFunction
        Me.dvAttachODTo.IsTriggeredByUser = False
        Me.dvAttachODTo.Name = "dvAttachODTo"
        Me.dvAttachODTo.ShowItemBorder = True
        Me.dvAttachODTo.ShowLinkButton = True
        Me.dvAttachODTo.ShowOnlyInitiator = False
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
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.cmdPrev)
        Me.Controls.Add(Me.LabelControl19)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmbRemindUnit)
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
        CType(Me.chkAllowEditParticipants.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmDue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        Me.PanelControl2.PerformLayout()
        CType(Me.chkPreventDelegate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinDueBy.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInstructions.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStepName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpTransition.ResumeLayout(False)
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl3.ResumeLayout(False)
        Me.PanelControl3.PerformLayout()
        CType(Me.imgWF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gdTransition, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvTransition, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpAutomaticAction.ResumeLayout(False)
        CType(Me.PanelControl5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl5.ResumeLayout(False)
        Me.PanelControl5.PerformLayout()
        Me.pnlAutoTransition.ResumeLayout(False)
        Me.pnlAutoTransition.PerformLayout()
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
        CType(Me.tmBeforedue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmAfterdue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl4.ResumeLayout(False)
        Me.PanelControl4.PerformLayout()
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
    Friend WithEvents cmdCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tcMain As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tpGeneral As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpTransition As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpAutomaticAction As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents txtInstructions As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtStepName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents spinDueBy As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkPreventDelegate As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnNewStepTrans As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdDown As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdUp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDelStepTrans As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnEditStepTrans As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents gdTransition As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvTransition As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents spinAutoTransDays As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents rdAutoTransFlg As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents chkEnableAutomaicTransition As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents tpNotification As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents txtRemiderSubject As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtReminderMessage As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents cmbRemindUnit As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents spinRemindBefore As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkEnableNotification As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtODSubject As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl14 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl15 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtODMessage As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LabelControl16 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents spinODDays As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents rdAutoTransMode As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents pnlAutoTransition As System.Windows.Forms.Panel
    Friend WithEvents pnlNotification As System.Windows.Forms.Panel
    Friend WithEvents dvAttachParticipants As dvAttachment.dvAttachment
    Friend WithEvents dvAttachRefDoc As dvAttachment.dvAttachment
    Friend WithEvents dvAttachODTo As dvAttachment.dvAttachment
    Friend WithEvents dvAttachReminderTo As dvAttachment.dvAttachment
    Friend WithEvents txtIndexValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl20 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl11 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lkpIndex As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lkpAutoTransTo As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl19 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents imgWF As DevExpress.Utils.ImageCollection
    Friend WithEvents cmdPrev As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl13 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl18 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PanelControl4 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl21 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PanelControl5 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl22 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbCondition As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents chkEnableOVerdue As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents pnlOverDue As System.Windows.Forms.Panel
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tmDue As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents LabelControl12 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl17 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tmBeforedue As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents LabelControl23 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl24 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tmAfterdue As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents LabelControl25 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl26 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tmNoAction As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents LabelControl28 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl27 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkAllowEditParticipants As DevExpress.XtraEditors.CheckEdit

End Class
