Partial Class obveFen
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tpEmailSetup = New DevExpress.XtraTab.XtraTabControl()
        Me.tpRuleConfig = New DevExpress.XtraTab.XtraTabPage()
        Me.tpTemplateConfig = New DevExpress.XtraTab.XtraTabPage()
        Me.picEdit1 = New DevExpress.XtraEditors.PictureEdit()
        Me.lblStepConfig = New DevExpress.XtraEditors.LabelControl()
        Me.pnlScope = New DevExpress.XtraEditors.PanelControl()
        Me.lblJobName = New DevExpress.XtraEditors.LabelControl()
        Me.txtJobName = New DevExpress.XtraEditors.TextEdit()
        Me.grpScope = New DevExpress.XtraEditors.GroupControl()
        Me.lblScopeDescription = New System.Windows.Forms.Label()
        Me.gdFolderList = New DevExpress.XtraGrid.GridControl()
        Me.gvFolderList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnAddFolder = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDeleteRow = New DevExpress.XtraEditors.SimpleButton()
        Me.lblApplyTo = New DevExpress.XtraEditors.LabelControl()
        Me.cmbApplyToFolder = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblRuleForProfile = New DevExpress.XtraEditors.LabelControl()
        Me.cmbRuleProfile = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblRuleIndex = New DevExpress.XtraEditors.LabelControl()
        Me.cmbRuleIndex = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblSendEmail = New DevExpress.XtraEditors.LabelControl()
        Me.cmbExactlyUpto = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.spCount = New DevExpress.XtraEditors.SpinEdit()
        Me.cmbInterval = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbSendEmail = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblSpecified = New DevExpress.XtraEditors.LabelControl()
        Me.ckbAdditional = New DevExpress.XtraEditors.CheckEdit()
        Me.lkpAddIndexes = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbISorISnot = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtAddValue = New DevExpress.XtraEditors.LookUpEdit()
        Me.chkExtraAdditionalCriteria = New DevExpress.XtraEditors.CheckEdit()
        Me.lkpExtraAddIndexes = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbExtraISorISnot = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtExtraAddValue = New DevExpress.XtraEditors.LookUpEdit()
        Me.grpSetschedule = New DevExpress.XtraEditors.GroupControl()
        Me.lblRunJob = New DevExpress.XtraEditors.LabelControl()
        Me.cmbRunat = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblOn = New DevExpress.XtraEditors.LabelControl()
        Me.cmbWeekDay = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbMonthDay = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblAt = New DevExpress.XtraEditors.LabelControl()
        Me.tmTime = New DevExpress.XtraEditors.TimeEdit()
        Me.cmbAmPm = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblJobRun = New DevExpress.XtraEditors.LabelControl()
        Me.btnSetSchedule = New DevExpress.XtraEditors.SimpleButton()
        Me.btnNext = New DevExpress.XtraEditors.SimpleButton()
        Me.picStep2 = New DevExpress.XtraEditors.PictureEdit()
        Me.lblTemplate = New DevExpress.XtraEditors.LabelControl()
        Me.pnlTemplate = New DevExpress.XtraEditors.PanelControl()
        Me.lblFromName = New DevExpress.XtraEditors.LabelControl()
        Me.txtFromName = New DevExpress.XtraEditors.TextEdit()
        Me.lblFromEmail = New DevExpress.XtraEditors.LabelControl()
        Me.txtFromEmail = New DevExpress.XtraEditors.TextEdit()
        Me.lblTo = New DevExpress.XtraEditors.LabelControl()
        Me.txtTo = New DevExpress.XtraEditors.TextEdit()
        Me.lblCc = New DevExpress.XtraEditors.LabelControl()
        Me.txtCc = New DevExpress.XtraEditors.TextEdit()
        Me.lblBcc = New DevExpress.XtraEditors.LabelControl()
        Me.txtBcc = New DevExpress.XtraEditors.TextEdit()
        Me.lblSubject = New DevExpress.XtraEditors.LabelControl()
        Me.txtSubject = New DevExpress.XtraEditors.TextEdit()
        Me.dvUsers = New dvAttachment.dvAttachment()
        Me.lblBody = New DevExpress.XtraEditors.LabelControl()
        Me.hlEmailBody = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.rcMessage = New DevExpress.XtraRichEdit.RichEditControl()
        Me.chkIsConsolidateEmail = New DevExpress.XtraEditors.CheckEdit()
        Me.lblAttachment = New DevExpress.XtraEditors.LabelControl()
        Me.chkAttachments = New DevExpress.XtraEditors.CheckEdit()
        Me.klAttachOther = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.gdIcon = New DevExpress.XtraGrid.GridControl()
        Me.layoutIcon = New DevExpress.XtraGrid.Views.Layout.LayoutView()
        Me.layoutIconCard = New DevExpress.XtraGrid.Views.Layout.LayoutViewCard()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.lblDynamicFields = New DevExpress.XtraEditors.LabelControl()
        Me.lbProperties = New DevExpress.XtraEditors.ListBoxControl()
        Me.btnInsert = New DevExpress.XtraEditors.SimpleButton()
        Me.btnPrevious = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem4 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem5 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem6 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem7 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem8 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem9 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem10 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem()
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem2 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem3 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem()
        Me.BarEditItem2 = New DevExpress.XtraBars.BarEditItem()
        Me.BarEditItem3 = New DevExpress.XtraBars.BarEditItem()
        Me.BarEditItem4 = New DevExpress.XtraBars.BarEditItem()
        Me.BarLinkContainerItem1 = New DevExpress.XtraBars.BarLinkContainerItem()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemColorEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
        Me.RepositoryItemFontEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemFontEdit()
        Me.barRemove = New DevExpress.XtraBars.BarButtonItem()
        Me.removePopUp = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.imglstMain = New DevExpress.Utils.ImageCollection(Me.components)
        Me.imgChkOut = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.tpEmailSetup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpEmailSetup.SuspendLayout()
        Me.tpRuleConfig.SuspendLayout()
        Me.tpTemplateConfig.SuspendLayout()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imglstMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgChkOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tpEmailSetup: two wizard pages, moved between by Next and Previous
        '
        Me.tpEmailSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tpEmailSetup.Name = "tpEmailSetup"
        Me.tpEmailSetup.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False
        Me.tpEmailSetup.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpRuleConfig, Me.tpTemplateConfig})
        Me.tpEmailSetup.SelectedTabPage = Me.tpRuleConfig
        '
        'tpRuleConfig
        '
        Me.tpRuleConfig.Controls.Add(Me.picEdit1)
        Me.tpRuleConfig.Controls.Add(Me.lblStepConfig)
        Me.tpRuleConfig.Controls.Add(Me.pnlScope)
        Me.tpRuleConfig.Controls.Add(Me.btnNext)
        Me.tpRuleConfig.Name = "tpRuleConfig"
        Me.tpRuleConfig.Text = "Rules"
        Me.picEdit1.Location = New System.Drawing.Point(8, 6)
        Me.picEdit1.Name = "picEdit1"
        Me.picEdit1.Size = New System.Drawing.Size(32, 32)
        Me.lblStepConfig.Location = New System.Drawing.Point(46, 14)
        Me.lblStepConfig.Name = "lblStepConfig"
        Me.lblStepConfig.Text = "Step 1 of 2: choose the folders, the rule that picks their documents and the schedule"
        '
        'pnlScope
        '
        Me.pnlScope.Controls.Add(Me.lblJobName)
        Me.pnlScope.Controls.Add(Me.txtJobName)
        Me.pnlScope.Controls.Add(Me.grpScope)
        Me.pnlScope.Controls.Add(Me.grpSetschedule)
        Me.pnlScope.Location = New System.Drawing.Point(8, 44)
        Me.pnlScope.Name = "pnlScope"
        Me.pnlScope.Size = New System.Drawing.Size(740, 468)
        Me.lblJobName.Location = New System.Drawing.Point(10, 12)
        Me.lblJobName.Name = "lblJobName"
        Me.lblJobName.Text = "Job name:"
        Me.txtJobName.Location = New System.Drawing.Point(120, 9)
        Me.txtJobName.Name = "txtJobName"
        Me.txtJobName.Properties.MaxLength = 50
        Me.txtJobName.Size = New System.Drawing.Size(300, 20)
        Me.txtJobName.TabIndex = 0
        '
        'grpScope
        '
        Me.grpScope.Controls.Add(Me.lblScopeDescription)
        Me.grpScope.Controls.Add(Me.gdFolderList)
        Me.grpScope.Controls.Add(Me.btnAddFolder)
        Me.grpScope.Controls.Add(Me.btnDeleteRow)
        Me.grpScope.Controls.Add(Me.lblApplyTo)
        Me.grpScope.Controls.Add(Me.cmbApplyToFolder)
        Me.grpScope.Controls.Add(Me.lblRuleForProfile)
        Me.grpScope.Controls.Add(Me.cmbRuleProfile)
        Me.grpScope.Controls.Add(Me.lblRuleIndex)
        Me.grpScope.Controls.Add(Me.cmbRuleIndex)
        Me.grpScope.Controls.Add(Me.lblSendEmail)
        Me.grpScope.Controls.Add(Me.cmbExactlyUpto)
        Me.grpScope.Controls.Add(Me.spCount)
        Me.grpScope.Controls.Add(Me.cmbInterval)
        Me.grpScope.Controls.Add(Me.cmbSendEmail)
        Me.grpScope.Controls.Add(Me.lblSpecified)
        Me.grpScope.Controls.Add(Me.ckbAdditional)
        Me.grpScope.Controls.Add(Me.lkpAddIndexes)
        Me.grpScope.Controls.Add(Me.cmbISorISnot)
        Me.grpScope.Controls.Add(Me.txtAddValue)
        Me.grpScope.Controls.Add(Me.chkExtraAdditionalCriteria)
        Me.grpScope.Controls.Add(Me.lkpExtraAddIndexes)
        Me.grpScope.Controls.Add(Me.cmbExtraISorISnot)
        Me.grpScope.Controls.Add(Me.txtExtraAddValue)
        Me.grpScope.Location = New System.Drawing.Point(8, 38)
        Me.grpScope.Name = "grpScope"
        Me.grpScope.Size = New System.Drawing.Size(724, 318)
        Me.grpScope.Text = "Scope and rule"
        Me.lblScopeDescription.Location = New System.Drawing.Point(10, 26)
        Me.lblScopeDescription.Name = "lblScopeDescription"
        Me.lblScopeDescription.Size = New System.Drawing.Size(600, 16)
        Me.lblScopeDescription.Text = "Documents in these folders are e-mailed when their date index falls due:"
        Me.gdFolderList.Location = New System.Drawing.Point(10, 46)
        Me.gdFolderList.MainView = Me.gvFolderList
        Me.gdFolderList.Name = "gdFolderList"
        Me.gdFolderList.Size = New System.Drawing.Size(600, 96)
        Me.gdFolderList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvFolderList})
        Me.gvFolderList.GridControl = Me.gdFolderList
        Me.gvFolderList.Name = "gvFolderList"
        Me.gvFolderList.OptionsBehavior.Editable = False
        Me.gvFolderList.OptionsView.ShowGroupPanel = False
        Me.gvFolderList.OptionsView.ShowColumnHeaders = False
        Me.btnAddFolder.Location = New System.Drawing.Point(618, 46)
        Me.btnAddFolder.Name = "btnAddFolder"
        Me.btnAddFolder.Size = New System.Drawing.Size(96, 23)
        Me.btnAddFolder.Text = "Add folder..."
        Me.btnDeleteRow.Location = New System.Drawing.Point(618, 75)
        Me.btnDeleteRow.Name = "btnDeleteRow"
        Me.btnDeleteRow.Size = New System.Drawing.Size(96, 23)
        Me.btnDeleteRow.Text = "Remove"
        Me.lblApplyTo.Location = New System.Drawing.Point(10, 155)
        Me.lblApplyTo.Name = "lblApplyTo"
        Me.lblApplyTo.Text = "Apply to:"
        Me.cmbApplyToFolder.Enabled = False
        Me.cmbApplyToFolder.Location = New System.Drawing.Point(120, 152)
        Me.cmbApplyToFolder.Name = "cmbApplyToFolder"
        Me.cmbApplyToFolder.Properties.Items.AddRange(New Object() {"Files only", "Folders only", "Files and folders"})
        Me.cmbApplyToFolder.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbApplyToFolder.Size = New System.Drawing.Size(180, 20)
        Me.lblRuleForProfile.Location = New System.Drawing.Point(320, 155)
        Me.lblRuleForProfile.Name = "lblRuleForProfile"
        Me.lblRuleForProfile.Text = "Rule for profile:"
        Me.cmbRuleProfile.Enabled = False
        Me.cmbRuleProfile.Location = New System.Drawing.Point(420, 152)
        Me.cmbRuleProfile.Name = "cmbRuleProfile"
        Me.cmbRuleProfile.Properties.NullText = ""
        Me.cmbRuleProfile.Size = New System.Drawing.Size(190, 20)
        Me.lblRuleIndex.Location = New System.Drawing.Point(10, 183)
        Me.lblRuleIndex.Name = "lblRuleIndex"
        Me.lblRuleIndex.Text = "Date index:"
        Me.cmbRuleIndex.Enabled = False
        Me.cmbRuleIndex.Location = New System.Drawing.Point(120, 180)
        Me.cmbRuleIndex.Name = "cmbRuleIndex"
        Me.cmbRuleIndex.Properties.NullText = ""
        Me.cmbRuleIndex.Size = New System.Drawing.Size(180, 20)
        Me.lblSendEmail.Location = New System.Drawing.Point(10, 211)
        Me.lblSendEmail.Name = "lblSendEmail"
        Me.lblSendEmail.Text = "Send e-mail:"
        Me.cmbExactlyUpto.Enabled = False
        Me.cmbExactlyUpto.Location = New System.Drawing.Point(120, 208)
        Me.cmbExactlyUpto.Name = "cmbExactlyUpto"
        Me.cmbExactlyUpto.Properties.Items.AddRange(New Object() {"Up to", "Exactly"})
        Me.cmbExactlyUpto.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbExactlyUpto.Size = New System.Drawing.Size(80, 20)
        Me.spCount.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spCount.Enabled = False
        Me.spCount.Location = New System.Drawing.Point(206, 208)
        Me.spCount.Name = "spCount"
        Me.spCount.Properties.MaxValue = New Decimal(New Integer() {365, 0, 0, 0})
        Me.spCount.Size = New System.Drawing.Size(60, 20)
        Me.cmbInterval.Enabled = False
        Me.cmbInterval.Location = New System.Drawing.Point(272, 208)
        Me.cmbInterval.Name = "cmbInterval"
        Me.cmbInterval.Properties.Items.AddRange(New Object() {"Days", "Weeks", "Months"})
        Me.cmbInterval.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbInterval.Size = New System.Drawing.Size(80, 20)
        Me.cmbSendEmail.Enabled = False
        Me.cmbSendEmail.Location = New System.Drawing.Point(358, 208)
        Me.cmbSendEmail.Name = "cmbSendEmail"
        Me.cmbSendEmail.Properties.Items.AddRange(New Object() {"Before", "After"})
        Me.cmbSendEmail.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbSendEmail.Size = New System.Drawing.Size(80, 20)
        Me.lblSpecified.Location = New System.Drawing.Point(444, 211)
        Me.lblSpecified.Name = "lblSpecified"
        Me.lblSpecified.Text = "the date in the specified index"
        Me.ckbAdditional.Enabled = False
        Me.ckbAdditional.Location = New System.Drawing.Point(10, 244)
        Me.ckbAdditional.Name = "ckbAdditional"
        Me.ckbAdditional.Properties.Caption = "And index"
        Me.ckbAdditional.Size = New System.Drawing.Size(104, 19)
        Me.lkpAddIndexes.Enabled = False
        Me.lkpAddIndexes.Location = New System.Drawing.Point(120, 243)
        Me.lkpAddIndexes.Name = "lkpAddIndexes"
        Me.lkpAddIndexes.Properties.NullText = ""
        Me.lkpAddIndexes.Size = New System.Drawing.Size(180, 20)
        Me.cmbISorISnot.Enabled = False
        Me.cmbISorISnot.Location = New System.Drawing.Point(306, 243)
        Me.cmbISorISnot.Name = "cmbISorISnot"
        Me.cmbISorISnot.Properties.Items.AddRange(New Object() {"is", "is not"})
        Me.cmbISorISnot.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbISorISnot.Size = New System.Drawing.Size(80, 20)
        Me.txtAddValue.Enabled = False
        Me.txtAddValue.Location = New System.Drawing.Point(392, 243)
        Me.txtAddValue.Name = "txtAddValue"
        Me.txtAddValue.Properties.NullText = ""
        Me.txtAddValue.Size = New System.Drawing.Size(218, 20)
        Me.chkExtraAdditionalCriteria.Enabled = False
        Me.chkExtraAdditionalCriteria.Location = New System.Drawing.Point(10, 274)
        Me.chkExtraAdditionalCriteria.Name = "chkExtraAdditionalCriteria"
        Me.chkExtraAdditionalCriteria.Properties.Caption = "And index"
        Me.chkExtraAdditionalCriteria.Size = New System.Drawing.Size(104, 19)
        Me.lkpExtraAddIndexes.Enabled = False
        Me.lkpExtraAddIndexes.Location = New System.Drawing.Point(120, 273)
        Me.lkpExtraAddIndexes.Name = "lkpExtraAddIndexes"
        Me.lkpExtraAddIndexes.Properties.NullText = ""
        Me.lkpExtraAddIndexes.Size = New System.Drawing.Size(180, 20)
        Me.cmbExtraISorISnot.Enabled = False
        Me.cmbExtraISorISnot.Location = New System.Drawing.Point(306, 273)
        Me.cmbExtraISorISnot.Name = "cmbExtraISorISnot"
        Me.cmbExtraISorISnot.Properties.Items.AddRange(New Object() {"is", "is not"})
        Me.cmbExtraISorISnot.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbExtraISorISnot.Size = New System.Drawing.Size(80, 20)
        Me.txtExtraAddValue.Enabled = False
        Me.txtExtraAddValue.Location = New System.Drawing.Point(392, 273)
        Me.txtExtraAddValue.Name = "txtExtraAddValue"
        Me.txtExtraAddValue.Properties.NullText = ""
        Me.txtExtraAddValue.Size = New System.Drawing.Size(218, 20)
        '
        'grpSetschedule
        '
        Me.grpSetschedule.Controls.Add(Me.lblRunJob)
        Me.grpSetschedule.Controls.Add(Me.cmbRunat)
        Me.grpSetschedule.Controls.Add(Me.lblOn)
        Me.grpSetschedule.Controls.Add(Me.cmbWeekDay)
        Me.grpSetschedule.Controls.Add(Me.cmbMonthDay)
        Me.grpSetschedule.Controls.Add(Me.lblAt)
        Me.grpSetschedule.Controls.Add(Me.tmTime)
        Me.grpSetschedule.Controls.Add(Me.cmbAmPm)
        Me.grpSetschedule.Controls.Add(Me.lblJobRun)
        Me.grpSetschedule.Controls.Add(Me.btnSetSchedule)
        Me.grpSetschedule.Enabled = False
        Me.grpSetschedule.Location = New System.Drawing.Point(8, 362)
        Me.grpSetschedule.Name = "grpSetschedule"
        Me.grpSetschedule.Size = New System.Drawing.Size(724, 98)
        Me.grpSetschedule.Text = "Schedule"
        Me.lblRunJob.Location = New System.Drawing.Point(10, 33)
        Me.lblRunJob.Name = "lblRunJob"
        Me.lblRunJob.Text = "Run the job:"
        Me.cmbRunat.Enabled = False
        Me.cmbRunat.Location = New System.Drawing.Point(120, 30)
        Me.cmbRunat.Name = "cmbRunat"
        Me.cmbRunat.Properties.Items.AddRange(New Object() {"Daily", "Weekly", "Monthly"})
        Me.cmbRunat.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbRunat.Size = New System.Drawing.Size(100, 20)
        Me.lblOn.Enabled = False
        Me.lblOn.Location = New System.Drawing.Point(232, 33)
        Me.lblOn.Name = "lblOn"
        Me.lblOn.Text = "on"
        Me.cmbWeekDay.Enabled = False
        Me.cmbWeekDay.Location = New System.Drawing.Point(254, 30)
        Me.cmbWeekDay.Name = "cmbWeekDay"
        Me.cmbWeekDay.Properties.Items.AddRange(New Object() {"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
        Me.cmbWeekDay.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbWeekDay.Size = New System.Drawing.Size(100, 20)
        Me.cmbMonthDay.Enabled = False
        Me.cmbMonthDay.Location = New System.Drawing.Point(254, 30)
        Me.cmbMonthDay.Name = "cmbMonthDay"
        Me.cmbMonthDay.Properties.Items.AddRange(Enumerable.Range(1, 31).Cast(Of Object).ToArray())
        Me.cmbMonthDay.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbMonthDay.Size = New System.Drawing.Size(100, 20)
        Me.cmbMonthDay.Visible = False
        Me.lblAt.Location = New System.Drawing.Point(366, 33)
        Me.lblAt.Name = "lblAt"
        Me.lblAt.Text = "at"
        Me.tmTime.Enabled = False
        Me.tmTime.EditValue = New Date(2000, 1, 1, 9, 0, 0)
        Me.tmTime.Location = New System.Drawing.Point(386, 30)
        Me.tmTime.Name = "tmTime"
        Me.tmTime.Properties.Mask.EditMask = "hh:mm"
        Me.tmTime.Size = New System.Drawing.Size(90, 20)
        Me.cmbAmPm.Enabled = False
        Me.cmbAmPm.Location = New System.Drawing.Point(482, 30)
        Me.cmbAmPm.Name = "cmbAmPm"
        Me.cmbAmPm.Properties.Items.AddRange(New Object() {"AM", "PM"})
        Me.cmbAmPm.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbAmPm.Size = New System.Drawing.Size(60, 20)
        Me.lblJobRun.Location = New System.Drawing.Point(10, 64)
        Me.lblJobRun.Name = "lblJobRun"
        Me.lblJobRun.Text = "The job runs as a Windows scheduled task on this server."
        Me.btnSetSchedule.Location = New System.Drawing.Point(618, 29)
        Me.btnSetSchedule.Name = "btnSetSchedule"
        Me.btnSetSchedule.Size = New System.Drawing.Size(96, 23)
        Me.btnSetSchedule.Text = "Schedule"
        Me.btnSetSchedule.Visible = False
        Me.btnNext.Location = New System.Drawing.Point(668, 520)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(80, 23)
        Me.btnNext.Text = "Next >"
        '
        'tpTemplateConfig
        '
        Me.tpTemplateConfig.Controls.Add(Me.picStep2)
        Me.tpTemplateConfig.Controls.Add(Me.lblTemplate)
        Me.tpTemplateConfig.Controls.Add(Me.pnlTemplate)
        Me.tpTemplateConfig.Controls.Add(Me.btnPrevious)
        Me.tpTemplateConfig.Controls.Add(Me.btnSave)
        Me.tpTemplateConfig.Name = "tpTemplateConfig"
        Me.tpTemplateConfig.Text = "Template"
        Me.picStep2.Location = New System.Drawing.Point(8, 6)
        Me.picStep2.Name = "picStep2"
        Me.picStep2.Size = New System.Drawing.Size(32, 32)
        Me.lblTemplate.Location = New System.Drawing.Point(46, 14)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Text = "Step 2 of 2: write the e-mail; index fields in << >> are filled from each document"
        '
        'pnlTemplate
        '
        Me.pnlTemplate.Controls.Add(Me.lblFromName)
        Me.pnlTemplate.Controls.Add(Me.txtFromName)
        Me.pnlTemplate.Controls.Add(Me.lblFromEmail)
        Me.pnlTemplate.Controls.Add(Me.txtFromEmail)
        Me.pnlTemplate.Controls.Add(Me.lblTo)
        Me.pnlTemplate.Controls.Add(Me.txtTo)
        Me.pnlTemplate.Controls.Add(Me.lblCc)
        Me.pnlTemplate.Controls.Add(Me.txtCc)
        Me.pnlTemplate.Controls.Add(Me.lblBcc)
        Me.pnlTemplate.Controls.Add(Me.txtBcc)
        Me.pnlTemplate.Controls.Add(Me.lblSubject)
        Me.pnlTemplate.Controls.Add(Me.txtSubject)
        Me.pnlTemplate.Controls.Add(Me.dvUsers)
        Me.pnlTemplate.Controls.Add(Me.lblBody)
        Me.pnlTemplate.Controls.Add(Me.hlEmailBody)
        Me.pnlTemplate.Controls.Add(Me.rcMessage)
        Me.pnlTemplate.Controls.Add(Me.chkIsConsolidateEmail)
        Me.pnlTemplate.Controls.Add(Me.lblAttachment)
        Me.pnlTemplate.Controls.Add(Me.chkAttachments)
        Me.pnlTemplate.Controls.Add(Me.klAttachOther)
        Me.pnlTemplate.Controls.Add(Me.gdIcon)
        Me.pnlTemplate.Controls.Add(Me.PanelControl1)
        Me.pnlTemplate.Location = New System.Drawing.Point(8, 44)
        Me.pnlTemplate.Name = "pnlTemplate"
        Me.pnlTemplate.Size = New System.Drawing.Size(740, 468)
        Me.lblFromName.Location = New System.Drawing.Point(10, 12)
        Me.lblFromName.Name = "lblFromName"
        Me.lblFromName.Text = "From name:"
        Me.txtFromName.AllowDrop = True
        Me.txtFromName.Location = New System.Drawing.Point(90, 9)
        Me.txtFromName.Name = "txtFromName"
        Me.txtFromName.Size = New System.Drawing.Size(440, 20)
        Me.lblFromEmail.Location = New System.Drawing.Point(10, 38)
        Me.lblFromEmail.Name = "lblFromEmail"
        Me.lblFromEmail.Text = "From e-mail:"
        Me.txtFromEmail.AllowDrop = True
        Me.txtFromEmail.Location = New System.Drawing.Point(90, 35)
        Me.txtFromEmail.Name = "txtFromEmail"
        Me.txtFromEmail.Size = New System.Drawing.Size(440, 20)
        Me.lblTo.Location = New System.Drawing.Point(10, 64)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Text = "To:"
        Me.txtTo.AllowDrop = True
        Me.txtTo.Location = New System.Drawing.Point(90, 61)
        Me.txtTo.Name = "txtTo"
        Me.txtTo.Size = New System.Drawing.Size(440, 20)
        Me.lblCc.Location = New System.Drawing.Point(10, 90)
        Me.lblCc.Name = "lblCc"
        Me.lblCc.Text = "Cc:"
        Me.txtCc.AllowDrop = True
        Me.txtCc.Location = New System.Drawing.Point(90, 87)
        Me.txtCc.Name = "txtCc"
        Me.txtCc.Size = New System.Drawing.Size(440, 20)
        Me.lblBcc.Location = New System.Drawing.Point(10, 116)
        Me.lblBcc.Name = "lblBcc"
        Me.lblBcc.Text = "Bcc:"
        Me.txtBcc.AllowDrop = True
        Me.txtBcc.Location = New System.Drawing.Point(90, 113)
        Me.txtBcc.Name = "txtBcc"
        Me.txtBcc.Size = New System.Drawing.Size(440, 20)
        Me.lblSubject.Location = New System.Drawing.Point(10, 142)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Text = "Subject:"
        Me.txtSubject.AllowDrop = True
        Me.txtSubject.Location = New System.Drawing.Point(90, 139)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(440, 20)
        Me.dvUsers.Location = New System.Drawing.Point(10, 166)
        Me.dvUsers.Name = "dvUsers"
        Me.dvUsers.Size = New System.Drawing.Size(520, 60)
        Me.lblBody.Location = New System.Drawing.Point(10, 236)
        Me.lblBody.Name = "lblBody"
        Me.lblBody.Text = "Body:"
        Me.hlEmailBody.EditValue = "Edit the body..."
        Me.hlEmailBody.Location = New System.Drawing.Point(90, 233)
        Me.hlEmailBody.Name = "hlEmailBody"
        Me.hlEmailBody.Size = New System.Drawing.Size(160, 20)
        Me.rcMessage.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        Me.rcMessage.Location = New System.Drawing.Point(90, 258)
        Me.rcMessage.Name = "rcMessage"
        Me.rcMessage.ReadOnly = True
        Me.rcMessage.Size = New System.Drawing.Size(440, 110)
        Me.chkIsConsolidateEmail.Location = New System.Drawing.Point(88, 372)
        Me.chkIsConsolidateEmail.Name = "chkIsConsolidateEmail"
        Me.chkIsConsolidateEmail.Properties.Caption = "Send one consolidated e-mail for all due documents"
        Me.chkIsConsolidateEmail.Size = New System.Drawing.Size(440, 19)
        Me.lblAttachment.Location = New System.Drawing.Point(10, 400)
        Me.lblAttachment.Name = "lblAttachment"
        Me.lblAttachment.Text = "Attachments:"
        Me.chkAttachments.Location = New System.Drawing.Point(88, 397)
        Me.chkAttachments.Name = "chkAttachments"
        Me.chkAttachments.Properties.Caption = "Attach the document"
        Me.chkAttachments.Size = New System.Drawing.Size(180, 19)
        Me.klAttachOther.EditValue = "Attach other documents..."
        Me.klAttachOther.Location = New System.Drawing.Point(300, 397)
        Me.klAttachOther.Name = "klAttachOther"
        Me.klAttachOther.Size = New System.Drawing.Size(200, 20)
        '
        'gdIcon / layoutIcon: one small card per attachment
        '
        Me.gdIcon.Location = New System.Drawing.Point(90, 420)
        Me.gdIcon.MainView = Me.layoutIcon
        Me.gdIcon.Name = "gdIcon"
        Me.gdIcon.Size = New System.Drawing.Size(440, 42)
        Me.gdIcon.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.layoutIcon})
        Me.layoutIcon.GridControl = Me.gdIcon
        Me.layoutIcon.Name = "layoutIcon"
        Me.layoutIcon.TemplateCard = Me.layoutIconCard
        Me.layoutIconCard.Name = "layoutIconCard"
        '
        'PanelControl1: the index fields that can be put into the template
        '
        Me.PanelControl1.Controls.Add(Me.lblDynamicFields)
        Me.PanelControl1.Controls.Add(Me.lbProperties)
        Me.PanelControl1.Controls.Add(Me.btnInsert)
        Me.PanelControl1.Location = New System.Drawing.Point(540, 9)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(190, 359)
        Me.lblDynamicFields.Location = New System.Drawing.Point(6, 6)
        Me.lblDynamicFields.Name = "lblDynamicFields"
        Me.lblDynamicFields.Text = "Index fields:"
        Me.lbProperties.Location = New System.Drawing.Point(6, 24)
        Me.lbProperties.Name = "lbProperties"
        Me.lbProperties.Size = New System.Drawing.Size(178, 298)
        Me.btnInsert.Location = New System.Drawing.Point(6, 328)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.Size = New System.Drawing.Size(178, 23)
        Me.btnInsert.Text = "Insert"
        Me.btnPrevious.Location = New System.Drawing.Point(582, 520)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(80, 23)
        Me.btnPrevious.Text = "< Previous"
        Me.btnSave.Location = New System.Drawing.Point(668, 520)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(80, 23)
        Me.btnSave.Text = "Save"
        '
        'BarManager1 (its items serve the attachment pop-up menu)
        '
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItem1, Me.BarButtonItem2, Me.BarButtonItem3, Me.BarButtonItem4, Me.BarButtonItem5, Me.BarSubItem1, Me.BarStaticItem1, Me.BarStaticItem2, Me.BarStaticItem3, Me.BarEditItem1, Me.BarEditItem2, Me.BarLinkContainerItem1, Me.BarEditItem3, Me.BarEditItem4, Me.BarButtonItem7, Me.BarButtonItem8, Me.BarButtonItem9, Me.BarButtonItem10, Me.BarButtonItem6, Me.barRemove})
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1, Me.RepositoryItemTextEdit2, Me.RepositoryItemTextEdit3, Me.RepositoryItemColorEdit1, Me.RepositoryItemFontEdit1})
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Manager = Me.BarManager1
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Manager = Me.BarManager1
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Manager = Me.BarManager1
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Manager = Me.BarManager1
        Me.BarSubItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem2), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem3)})
        Me.BarEditItem1.Edit = Me.RepositoryItemTextEdit2
        Me.BarEditItem2.Edit = Me.RepositoryItemTextEdit3
        Me.BarEditItem3.Edit = Me.RepositoryItemColorEdit1
        Me.BarEditItem4.Edit = Me.RepositoryItemFontEdit1
        Me.barRemove.Caption = "Remove"
        Me.barRemove.Name = "barRemove"
        Me.removePopUp.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.barRemove)})
        Me.removePopUp.Manager = Me.BarManager1
        Me.removePopUp.Name = "removePopUp"
        '
        'imgChkOut: the checked-out markers drawn over file icons (by me, by others)
        '
        Me.imgChkOut.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgChkOut.Images.Add(New System.Drawing.Bitmap(16, 16))
        Me.imgChkOut.Images.Add(New System.Drawing.Bitmap(16, 16))
        '
        'obveFen
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tpEmailSetup)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "obveFen"
        Me.Size = New System.Drawing.Size(760, 580)
        CType(Me.imgChkOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imglstMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpTemplateConfig.ResumeLayout(False)
        Me.tpRuleConfig.ResumeLayout(False)
        CType(Me.tpEmailSetup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpEmailSetup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
