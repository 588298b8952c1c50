Partial Class frmEmailCaptureRules
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmailCaptureRules))
        Me.tcCaptureRules = New DevExpress.XtraTab.XtraTabControl()
        Me.tpRuleConfig = New DevExpress.XtraTab.XtraTabPage()
        Me.lblTime = New DevExpress.XtraEditors.LabelControl()
        Me.dtFetchOn = New DevExpress.XtraEditors.DateEdit()
        Me.lblfetchall = New DevExpress.XtraEditors.LabelControl()
        Me.lblDate = New DevExpress.XtraEditors.LabelControl()
        Me.lblStep1 = New DevExpress.XtraEditors.LabelControl()
        Me.PictureEdit1 = New DevExpress.XtraEditors.PictureEdit()
        Me.lblCapture = New DevExpress.XtraEditors.LabelControl()
        Me.pnlCaptureRules = New DevExpress.XtraEditors.PanelControl()
        Me.txtRuleDesc = New DevExpress.XtraEditors.TextEdit()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem()
        Me.BarStaticItem2 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem3 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem4 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem5 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem6 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem8 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem9 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem10 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarListItem1 = New DevExpress.XtraBars.BarListItem()
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem7 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarEditItem2 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.BarSubItem2 = New DevExpress.XtraBars.BarSubItem()
        Me.BarStaticItem11 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem13 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem14 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem15 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem16 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem17 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem18 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem12 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarSubItem3 = New DevExpress.XtraBars.BarSubItem()
        Me.barDate = New DevExpress.XtraBars.BarSubItem()
        Me.barDdMmYyyy = New DevExpress.XtraBars.BarButtonItem()
        Me.barMmDdYyyy = New DevExpress.XtraBars.BarButtonItem()
        Me.barYyyyMmDd = New DevExpress.XtraBars.BarButtonItem()
        Me.barDD = New DevExpress.XtraBars.BarButtonItem()
        Me.barDdd = New DevExpress.XtraBars.BarButtonItem()
        Me.barMm = New DevExpress.XtraBars.BarButtonItem()
        Me.barMmm = New DevExpress.XtraBars.BarButtonItem()
        Me.barYy = New DevExpress.XtraBars.BarButtonItem()
        Me.barYyyy = New DevExpress.XtraBars.BarButtonItem()
        Me.BarCheckItem1 = New DevExpress.XtraBars.BarCheckItem()
        Me.barTime = New DevExpress.XtraBars.BarSubItem()
        Me.barHHmmss = New DevExpress.XtraBars.BarButtonItem()
        Me.barhhmmsstt = New DevExpress.XtraBars.BarButtonItem()
        Me.barHH = New DevExpress.XtraBars.BarButtonItem()
        Me.barHHH = New DevExpress.XtraBars.BarButtonItem()
        Me.barmm1 = New DevExpress.XtraBars.BarButtonItem()
        Me.barss = New DevExpress.XtraBars.BarButtonItem()
        Me.bartt = New DevExpress.XtraBars.BarButtonItem()
        Me.BarLinkContainerItem1 = New DevExpress.XtraBars.BarLinkContainerItem()
        Me.BarButtonItem18 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem19 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubItem6 = New DevExpress.XtraBars.BarSubItem()
        Me.barFromname = New DevExpress.XtraBars.BarButtonItem()
        Me.barFromEmail = New DevExpress.XtraBars.BarButtonItem()
        Me.barTo = New DevExpress.XtraBars.BarButtonItem()
        Me.barCC = New DevExpress.XtraBars.BarButtonItem()
        Me.barSubject = New DevExpress.XtraBars.BarButtonItem()
        Me.barReceived = New DevExpress.XtraBars.BarButtonItem()
        Me.barFolderSep = New DevExpress.XtraBars.BarButtonItem()
        Me.barReceived2 = New DevExpress.XtraBars.BarButtonItem()
        Me.barClear = New DevExpress.XtraBars.BarButtonItem()
        Me.txtRuleName = New DevExpress.XtraEditors.TextEdit()
        Me.lblDesc = New DevExpress.XtraEditors.LabelControl()
        Me.lblRuleName = New DevExpress.XtraEditors.LabelControl()
        Me.grpCaptureRules = New DevExpress.XtraEditors.GroupControl()
        Me.btnDeleteRow = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAddRow = New DevExpress.XtraEditors.SimpleButton()
        Me.gdCaptureRules = New DevExpress.XtraGrid.GridControl()
        Me.gvCapture = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.rdgRules = New DevExpress.XtraEditors.RadioGroup()
        Me.ckbCaptureAll = New DevExpress.XtraEditors.CheckEdit()
        Me.btnNext2 = New DevExpress.XtraEditors.SimpleButton()
        Me.btnPrevious = New DevExpress.XtraEditors.SimpleButton()
        Me.tpEmailFilling = New DevExpress.XtraTab.XtraTabPage()
        Me.lblStep2 = New DevExpress.XtraEditors.LabelControl()
        Me.btnNext3 = New DevExpress.XtraEditors.SimpleButton()
        Me.btnPrevious2 = New DevExpress.XtraEditors.SimpleButton()
        Me.PictureEdit6 = New DevExpress.XtraEditors.PictureEdit()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.drpDynamicFields = New DevExpress.XtraEditors.DropDownButton()
        Me.DynamicMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.lblEml = New DevExpress.XtraEditors.LabelControl()
        Me.lblEmlFolder = New DevExpress.XtraEditors.LabelControl()
        Me.txtFilename = New DevExpress.XtraEditors.TextEdit()
        Me.lblFileName = New DevExpress.XtraEditors.LabelControl()
        Me.ckbEmailAppendTimeStamp = New DevExpress.XtraEditors.CheckEdit()
        Me.lblExampleFile = New DevExpress.XtraEditors.LabelControl()
        Me.cmbDynamicFields = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.pnlemailfiling = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.gdEmailFiling = New DevExpress.XtraGrid.GridControl()
        Me.gvEmail_filing = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lkpEmailFiling = New DevExpress.XtraEditors.LookUpEdit()
        Me.ckbEmbededEmail = New DevExpress.XtraEditors.CheckEdit()
        Me.cmbPDF = New DevExpress.XtraEditors.CheckEdit()
        Me.btnEmailPDF = New DevExpress.XtraEditors.ButtonEdit()
        Me.lblFiling = New DevExpress.XtraEditors.LabelControl()
        Me.tpAttachFilling = New DevExpress.XtraTab.XtraTabPage()
        Me.lblStep3 = New DevExpress.XtraEditors.LabelControl()
        Me.btnPrevious3 = New DevExpress.XtraEditors.SimpleButton()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.lblAtchFiling = New DevExpress.XtraEditors.LabelControl()
        Me.grpEmailFilling = New DevExpress.XtraEditors.GroupControl()
        Me.drpAttachmentMenu = New DevExpress.XtraEditors.DropDownButton()
        Me.txtAttachmentName = New DevExpress.XtraEditors.TextEdit()
        Me.lblAtchName = New DevExpress.XtraEditors.LabelControl()
        Me.cmbDynamicAtch = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.pnlattachmentfiling = New DevExpress.XtraEditors.PanelControl()
        Me.lblProfile = New DevExpress.XtraEditors.LabelControl()
        Me.gdAttachmentFiling = New DevExpress.XtraGrid.GridControl()
        Me.gvAttachment_Filing = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lkpattachmen_fil = New DevExpress.XtraEditors.LookUpEdit()
        Me.ckbAttachAppendTimestamp = New DevExpress.XtraEditors.CheckEdit()
        Me.btnAttachmentBrowse = New DevExpress.XtraEditors.ButtonEdit()
        Me.txtAttachmentValue = New DevExpress.XtraEditors.TextEdit()
        Me.cmbIsContain = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbAttachments = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblAttachments = New DevExpress.XtraEditors.LabelControl()
        Me.lblAtchCondition = New DevExpress.XtraEditors.LabelControl()
        Me.lblAtchValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblAtchFolder = New DevExpress.XtraEditors.LabelControl()
        Me.lblAtchFields = New DevExpress.XtraEditors.LabelControl()
        Me.ckbAttachment = New DevExpress.XtraEditors.CheckEdit()
        Me.PictureEdit3 = New DevExpress.XtraEditors.PictureEdit()
        Me.imgProfProp = New DevExpress.Utils.ImageCollection(Me.components)
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.tcCaptureRules, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcCaptureRules.SuspendLayout()
        Me.tpRuleConfig.SuspendLayout()
        CType(Me.dtFetchOn.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFetchOn.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlCaptureRules, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCaptureRules.SuspendLayout()
        CType(Me.txtRuleDesc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRuleName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpCaptureRules, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCaptureRules.SuspendLayout()
        CType(Me.gdCaptureRules, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvCapture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdgRules.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckbCaptureAll.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpEmailFilling.SuspendLayout()
        CType(Me.PictureEdit6.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.DynamicMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFilename.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckbEmailAppendTimeStamp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbDynamicFields.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlemailfiling, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlemailfiling.SuspendLayout()
        CType(Me.gdEmailFiling, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvEmail_filing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpEmailFiling.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckbEmbededEmail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbPDF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnEmailPDF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpAttachFilling.SuspendLayout()
        CType(Me.grpEmailFilling, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEmailFilling.SuspendLayout()
        CType(Me.txtAttachmentName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbDynamicAtch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlattachmentfiling, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlattachmentfiling.SuspendLayout()
        CType(Me.gdAttachmentFiling, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvAttachment_Filing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpattachmen_fil.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckbAttachAppendTimestamp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnAttachmentBrowse.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAttachmentValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbIsContain.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAttachments.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckbAttachment.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgProfProp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tcCaptureRules
        '
        Me.tcCaptureRules.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.tcCaptureRules.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.tcCaptureRules, "tcCaptureRules")
        Me.tcCaptureRules.Name = "tcCaptureRules"
        Me.tcCaptureRules.SelectedTabPage = Me.tpRuleConfig
        Me.tcCaptureRules.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpRuleConfig, Me.tpEmailFilling, Me.tpAttachFilling})
        '
        'tpRuleConfig
        '
        Me.tpRuleConfig.Controls.Add(Me.lblTime)
        Me.tpRuleConfig.Controls.Add(Me.dtFetchOn)
        Me.tpRuleConfig.Controls.Add(Me.lblfetchall)
        Me.tpRuleConfig.Controls.Add(Me.lblDate)
        Me.tpRuleConfig.Controls.Add(Me.lblStep1)
        Me.tpRuleConfig.Controls.Add(Me.PictureEdit1)
        Me.tpRuleConfig.Controls.Add(Me.lblCapture)
        Me.tpRuleConfig.Controls.Add(Me.pnlCaptureRules)
        Me.tpRuleConfig.Controls.Add(Me.grpCaptureRules)
        Me.tpRuleConfig.Controls.Add(Me.btnNext2)
        Me.tpRuleConfig.Controls.Add(Me.btnPrevious)
        Me.tpRuleConfig.Name = "tpRuleConfig"
        resources.ApplyResources(Me.tpRuleConfig, "tpRuleConfig")
        '
        'lblTime
        '
        resources.ApplyResources(Me.lblTime, "lblTime")
        Me.lblTime.Name = "lblTime"
        '
        'dtFetchOn
        '
        resources.ApplyResources(Me.dtFetchOn, "dtFetchOn")
        Me.dtFetchOn.Name = "dtFetchOn"
        Me.dtFetchOn.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtFetchOn.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtFetchOn.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.dtFetchOn.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblfetchall
        '
        resources.ApplyResources(Me.lblfetchall, "lblfetchall")
        Me.lblfetchall.Name = "lblfetchall"
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        '
        'lblStep1
        '
        Me.lblStep1.AllowHtmlString = True
        resources.ApplyResources(Me.lblStep1, "lblStep1")
        Me.lblStep1.Name = "lblStep1"
        '
        'PictureEdit1
        '
        Me.PictureEdit1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.PictureEdit1, "PictureEdit1")
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit1.Properties.ShowMenu = False
        '
        'lblCapture
        '
        resources.ApplyResources(Me.lblCapture, "lblCapture")
        Me.lblCapture.Name = "lblCapture"
        '
        'pnlCaptureRules
        '
        Me.pnlCaptureRules.Controls.Add(Me.txtRuleDesc)
        Me.pnlCaptureRules.Controls.Add(Me.txtRuleName)
        Me.pnlCaptureRules.Controls.Add(Me.lblDesc)
        Me.pnlCaptureRules.Controls.Add(Me.lblRuleName)
        resources.ApplyResources(Me.pnlCaptureRules, "pnlCaptureRules")
        Me.pnlCaptureRules.Name = "pnlCaptureRules"
        '
        'txtRuleDesc
        '
        resources.ApplyResources(Me.txtRuleDesc, "txtRuleDesc")
        Me.txtRuleDesc.MenuManager = Me.BarManager1
        Me.txtRuleDesc.Name = "txtRuleDesc"
        '
        'BarManager1
        '
        Me.BarManager1.AllowCustomization = False
        Me.BarManager1.AllowQuickCustomization = False
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarEditItem1, Me.BarSubItem1, Me.BarListItem1, Me.BarStaticItem1, Me.BarStaticItem2, Me.BarStaticItem3, Me.BarStaticItem4, Me.BarStaticItem5, Me.BarStaticItem6, Me.BarStaticItem7, Me.BarEditItem2, Me.BarStaticItem8, Me.BarStaticItem9, Me.BarStaticItem10, Me.BarSubItem2, Me.BarStaticItem11, Me.BarStaticItem12, Me.BarStaticItem13, Me.BarStaticItem14, Me.BarStaticItem15, Me.BarStaticItem16, Me.BarStaticItem17, Me.BarStaticItem18, Me.BarSubItem3, Me.barDate, Me.barDdMmYyyy, Me.barMmDdYyyy, Me.barYyyyMmDd, Me.BarCheckItem1, Me.barDD, Me.barDdd, Me.barMm, Me.barMmm, Me.barYy, Me.barYyyy, Me.barTime, Me.barHHmmss, Me.barhhmmsstt, Me.barHH, Me.barHHH, Me.barmm1, Me.barss, Me.bartt, Me.BarLinkContainerItem1, Me.BarButtonItem18, Me.BarButtonItem19, Me.BarSubItem6, Me.barFromname, Me.barFromEmail, Me.barTo, Me.barCC, Me.barSubject, Me.barReceived, Me.barFolderSep, Me.barReceived2, Me.barClear})
        Me.BarManager1.MaxItemId = 57
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1, Me.RepositoryItemTextEdit2})
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        resources.ApplyResources(Me.barDockControlTop, "barDockControlTop")
        Me.barDockControlTop.Manager = Me.BarManager1
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        resources.ApplyResources(Me.barDockControlBottom, "barDockControlBottom")
        Me.barDockControlBottom.Manager = Me.BarManager1
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        resources.ApplyResources(Me.barDockControlLeft, "barDockControlLeft")
        Me.barDockControlLeft.Manager = Me.BarManager1
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        resources.ApplyResources(Me.barDockControlRight, "barDockControlRight")
        Me.barDockControlRight.Manager = Me.BarManager1
        '
        'BarEditItem1
        '
        resources.ApplyResources(Me.BarEditItem1, "BarEditItem1")
        Me.BarEditItem1.Edit = Me.RepositoryItemTextEdit1
        Me.BarEditItem1.Id = 0
        Me.BarEditItem1.Name = "BarEditItem1"
        '
        'RepositoryItemTextEdit1
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit1, "RepositoryItemTextEdit1")
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'BarSubItem1
        '
        resources.ApplyResources(Me.BarSubItem1, "BarSubItem1")
        Me.BarSubItem1.Id = 1
        Me.BarSubItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem2), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem3), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem4), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem5), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem6), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem8), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem9), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem10)})
        Me.BarSubItem1.Name = "BarSubItem1"
        '
        'BarStaticItem2
        '
        resources.ApplyResources(Me.BarStaticItem2, "BarStaticItem2")
        Me.BarStaticItem2.Id = 4
        Me.BarStaticItem2.Name = "BarStaticItem2"
        '
        'BarStaticItem3
        '
        resources.ApplyResources(Me.BarStaticItem3, "BarStaticItem3")
        Me.BarStaticItem3.Id = 5
        Me.BarStaticItem3.Name = "BarStaticItem3"
        '
        'BarStaticItem4
        '
        resources.ApplyResources(Me.BarStaticItem4, "BarStaticItem4")
        Me.BarStaticItem4.Id = 6
        Me.BarStaticItem4.Name = "BarStaticItem4"
        '
        'BarStaticItem5
        '
        resources.ApplyResources(Me.BarStaticItem5, "BarStaticItem5")
        Me.BarStaticItem5.Id = 7
        Me.BarStaticItem5.Name = "BarStaticItem5"
        '
        'BarStaticItem6
        '
        resources.ApplyResources(Me.BarStaticItem6, "BarStaticItem6")
        Me.BarStaticItem6.Id = 8
        Me.BarStaticItem6.Name = "BarStaticItem6"
        '
        'BarStaticItem8
        '
        resources.ApplyResources(Me.BarStaticItem8, "BarStaticItem8")
        Me.BarStaticItem8.Id = 11
        Me.BarStaticItem8.Name = "BarStaticItem8"
        '
        'BarStaticItem9
        '
        resources.ApplyResources(Me.BarStaticItem9, "BarStaticItem9")
        Me.BarStaticItem9.Id = 12
        Me.BarStaticItem9.Name = "BarStaticItem9"
        '
        'BarStaticItem10
        '
        resources.ApplyResources(Me.BarStaticItem10, "BarStaticItem10")
        Me.BarStaticItem10.Id = 13
        Me.BarStaticItem10.Name = "BarStaticItem10"
        '
        'BarListItem1
        '
        resources.ApplyResources(Me.BarListItem1, "BarListItem1")
        Me.BarListItem1.Id = 2
        Me.BarListItem1.Name = "BarListItem1"
        '
        'BarStaticItem1
        '
        resources.ApplyResources(Me.BarStaticItem1, "BarStaticItem1")
        Me.BarStaticItem1.Id = 3
        Me.BarStaticItem1.Name = "BarStaticItem1"
        '
        'BarStaticItem7
        '
        resources.ApplyResources(Me.BarStaticItem7, "BarStaticItem7")
        Me.BarStaticItem7.Id = 9
        Me.BarStaticItem7.Name = "BarStaticItem7"
        '
        'BarEditItem2
        '
        resources.ApplyResources(Me.BarEditItem2, "BarEditItem2")
        Me.BarEditItem2.Edit = Me.RepositoryItemTextEdit2
        Me.BarEditItem2.Id = 10
        Me.BarEditItem2.Name = "BarEditItem2"
        '
        'RepositoryItemTextEdit2
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit2, "RepositoryItemTextEdit2")
        Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
        '
        'BarSubItem2
        '
        resources.ApplyResources(Me.BarSubItem2, "BarSubItem2")
        Me.BarSubItem2.Id = 14
        Me.BarSubItem2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem11), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem13), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem14), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem15), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem16), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem17), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem18)})
        Me.BarSubItem2.Name = "BarSubItem2"
        '
        'BarStaticItem11
        '
        resources.ApplyResources(Me.BarStaticItem11, "BarStaticItem11")
        Me.BarStaticItem11.Id = 15
        Me.BarStaticItem11.Name = "BarStaticItem11"
        '
        'BarStaticItem13
        '
        resources.ApplyResources(Me.BarStaticItem13, "BarStaticItem13")
        Me.BarStaticItem13.Id = 17
        Me.BarStaticItem13.Name = "BarStaticItem13"
        '
        'BarStaticItem14
        '
        resources.ApplyResources(Me.BarStaticItem14, "BarStaticItem14")
        Me.BarStaticItem14.Id = 18
        Me.BarStaticItem14.Name = "BarStaticItem14"
        '
        'BarStaticItem15
        '
        resources.ApplyResources(Me.BarStaticItem15, "BarStaticItem15")
        Me.BarStaticItem15.Id = 19
        Me.BarStaticItem15.Name = "BarStaticItem15"
        '
        'BarStaticItem16
        '
        resources.ApplyResources(Me.BarStaticItem16, "BarStaticItem16")
        Me.BarStaticItem16.Id = 20
        Me.BarStaticItem16.Name = "BarStaticItem16"
        '
        'BarStaticItem17
        '
        resources.ApplyResources(Me.BarStaticItem17, "BarStaticItem17")
        Me.BarStaticItem17.Id = 21
        Me.BarStaticItem17.Name = "BarStaticItem17"
        '
        'BarStaticItem18
        '
        resources.ApplyResources(Me.BarStaticItem18, "BarStaticItem18")
        Me.BarStaticItem18.Id = 22
        Me.BarStaticItem18.Name = "BarStaticItem18"
        '
        'BarStaticItem12
        '
        resources.ApplyResources(Me.BarStaticItem12, "BarStaticItem12")
        Me.BarStaticItem12.Id = 16
        Me.BarStaticItem12.Name = "BarStaticItem12"
        '
        'BarSubItem3
        '
        resources.ApplyResources(Me.BarSubItem3, "BarSubItem3")
        Me.BarSubItem3.Id = 24
        Me.BarSubItem3.Name = "BarSubItem3"
        '
        'barDate
        '
        Me.barDate.AllowRightClickInMenu = False
        resources.ApplyResources(Me.barDate, "barDate")
        Me.barDate.Id = 25
        Me.barDate.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.barDdMmYyyy), New DevExpress.XtraBars.LinkPersistInfo(Me.barMmDdYyyy), New DevExpress.XtraBars.LinkPersistInfo(Me.barYyyyMmDd), New DevExpress.XtraBars.LinkPersistInfo(Me.barDD, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barDdd), New DevExpress.XtraBars.LinkPersistInfo(Me.barMm, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barMmm), New DevExpress.XtraBars.LinkPersistInfo(Me.barYy, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barYyyy)})
        Me.barDate.Name = "barDate"
        '
        'barDdMmYyyy
        '
        resources.ApplyResources(Me.barDdMmYyyy, "barDdMmYyyy")
        Me.barDdMmYyyy.Id = 26
        Me.barDdMmYyyy.Name = "barDdMmYyyy"
        Me.barDdMmYyyy.Tag = "<<DDMMYYYY>>"
        '
        'barMmDdYyyy
        '
        resources.ApplyResources(Me.barMmDdYyyy, "barMmDdYyyy")
        Me.barMmDdYyyy.Id = 27
        Me.barMmDdYyyy.Name = "barMmDdYyyy"
        Me.barMmDdYyyy.Tag = "<<MMDDYYYY>>"
        '
        'barYyyyMmDd
        '
        resources.ApplyResources(Me.barYyyyMmDd, "barYyyyMmDd")
        Me.barYyyyMmDd.Id = 28
        Me.barYyyyMmDd.Name = "barYyyyMmDd"
        Me.barYyyyMmDd.Tag = "<<YYYYMMDD>>"
        '
        'barDD
        '
        resources.ApplyResources(Me.barDD, "barDD")
        Me.barDD.Id = 30
        Me.barDD.Name = "barDD"
        Me.barDD.Tag = "<<DD>>"
        '
        'barDdd
        '
        resources.ApplyResources(Me.barDdd, "barDdd")
        Me.barDdd.Id = 31
        Me.barDdd.Name = "barDdd"
        Me.barDdd.Tag = "<<DDD>>"
        '
        'barMm
        '
        resources.ApplyResources(Me.barMm, "barMm")
        Me.barMm.Id = 32
        Me.barMm.Name = "barMm"
        Me.barMm.Tag = "<<MM>>"
        '
        'barMmm
        '
        resources.ApplyResources(Me.barMmm, "barMmm")
        Me.barMmm.Id = 33
        Me.barMmm.Name = "barMmm"
        Me.barMmm.Tag = "<<MMM>>"
        '
        'barYy
        '
        resources.ApplyResources(Me.barYy, "barYy")
        Me.barYy.Id = 34
        Me.barYy.Name = "barYy"
        Me.barYy.Tag = "<<YY>>"
        '
        'barYyyy
        '
        resources.ApplyResources(Me.barYyyy, "barYyyy")
        Me.barYyyy.Id = 35
        Me.barYyyy.Name = "barYyyy"
        Me.barYyyy.Tag = "<<YYYY>>"
        '
        'BarCheckItem1
        '
        Me.BarCheckItem1.Id = 29
        Me.BarCheckItem1.Name = "BarCheckItem1"
        '
        'barTime
        '
        resources.ApplyResources(Me.barTime, "barTime")
        Me.barTime.Id = 36
        Me.barTime.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.barHHmmss), New DevExpress.XtraBars.LinkPersistInfo(Me.barhhmmsstt), New DevExpress.XtraBars.LinkPersistInfo(Me.barHH, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barHHH), New DevExpress.XtraBars.LinkPersistInfo(Me.barmm1, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barss, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bartt, True)})
        Me.barTime.Name = "barTime"
        '
        'barHHmmss
        '
        resources.ApplyResources(Me.barHHmmss, "barHHmmss")
        Me.barHHmmss.Id = 37
        Me.barHHmmss.Name = "barHHmmss"
        Me.barHHmmss.Tag = "<<HHmmss>>"
        '
        'barhhmmsstt
        '
        resources.ApplyResources(Me.barhhmmsstt, "barhhmmsstt")
        Me.barhhmmsstt.Id = 38
        Me.barhhmmsstt.Name = "barhhmmsstt"
        Me.barhhmmsstt.Tag = "<<hhmmsstt>>"
        '
        'barHH
        '
        resources.ApplyResources(Me.barHH, "barHH")
        Me.barHH.Id = 39
        Me.barHH.Name = "barHH"
        Me.barHH.Tag = "<<HH>>"
        '
        'barHHH
        '
        resources.ApplyResources(Me.barHHH, "barHHH")
        Me.barHHH.Id = 40
        Me.barHHH.Name = "barHHH"
        Me.barHHH.Tag = "<<hh>>"
        '
        'barmm1
        '
        resources.ApplyResources(Me.barmm1, "barmm1")
        Me.barmm1.Id = 41
        Me.barmm1.Name = "barmm1"
        Me.barmm1.Tag = "<<mm>>"
        '
        'barss
        '
        resources.ApplyResources(Me.barss, "barss")
        Me.barss.Id = 42
        Me.barss.Name = "barss"
        Me.barss.Tag = "<<ss>>"
        '
        'bartt
        '
        resources.ApplyResources(Me.bartt, "bartt")
        Me.bartt.Id = 43
        Me.bartt.Name = "bartt"
        Me.bartt.Tag = "<<tt>>"
        '
        'BarLinkContainerItem1
        '
        resources.ApplyResources(Me.BarLinkContainerItem1, "BarLinkContainerItem1")
        Me.BarLinkContainerItem1.Id = 44
        Me.BarLinkContainerItem1.Name = "BarLinkContainerItem1"
        '
        'BarButtonItem18
        '
        resources.ApplyResources(Me.BarButtonItem18, "BarButtonItem18")
        Me.BarButtonItem18.Id = 45
        Me.BarButtonItem18.Name = "BarButtonItem18"
        '
        'BarButtonItem19
        '
        resources.ApplyResources(Me.BarButtonItem19, "BarButtonItem19")
        Me.BarButtonItem19.Id = 46
        Me.BarButtonItem19.Name = "BarButtonItem19"
        '
        'BarSubItem6
        '
        resources.ApplyResources(Me.BarSubItem6, "BarSubItem6")
        Me.BarSubItem6.Id = 47
        Me.BarSubItem6.Name = "BarSubItem6"
        '
        'barFromname
        '
        resources.ApplyResources(Me.barFromname, "barFromname")
        Me.barFromname.Id = 48
        Me.barFromname.Name = "barFromname"
        Me.barFromname.Tag = "<<From Name>>"
        '
        'barFromEmail
        '
        resources.ApplyResources(Me.barFromEmail, "barFromEmail")
        Me.barFromEmail.Id = 49
        Me.barFromEmail.Name = "barFromEmail"
        Me.barFromEmail.Tag = "<<From Email>>"
        '
        'barTo
        '
        resources.ApplyResources(Me.barTo, "barTo")
        Me.barTo.Id = 50
        Me.barTo.Name = "barTo"
        Me.barTo.Tag = "<<To>>"
        '
        'barCC
        '
        resources.ApplyResources(Me.barCC, "barCC")
        Me.barCC.Id = 51
        Me.barCC.Name = "barCC"
        Me.barCC.Tag = "<<CC>>"
        '
        'barSubject
        '
        resources.ApplyResources(Me.barSubject, "barSubject")
        Me.barSubject.Id = 52
        Me.barSubject.Name = "barSubject"
        Me.barSubject.Tag = "<<Subject>>"
        '
        'barReceived
        '
        resources.ApplyResources(Me.barReceived, "barReceived")
        Me.barReceived.Id = 53
        Me.barReceived.Name = "barReceived"
        '
        'barFolderSep
        '
        resources.ApplyResources(Me.barFolderSep, "barFolderSep")
        Me.barFolderSep.Id = 54
        Me.barFolderSep.Name = "barFolderSep"
        Me.barFolderSep.Tag = "\"
        '
        'barReceived2
        '
        resources.ApplyResources(Me.barReceived2, "barReceived2")
        Me.barReceived2.Id = 55
        Me.barReceived2.Name = "barReceived2"
        Me.barReceived2.Tag = "<<Received>>"
        '
        'barClear
        '
        resources.ApplyResources(Me.barClear, "barClear")
        Me.barClear.Id = 56
        Me.barClear.Name = "barClear"
        Me.barClear.Tag = "Clear"
        '
        'txtRuleName
        '
        resources.ApplyResources(Me.txtRuleName, "txtRuleName")
        Me.txtRuleName.MenuManager = Me.BarManager1
        Me.txtRuleName.Name = "txtRuleName"
        '
        'lblDesc
        '
        resources.ApplyResources(Me.lblDesc, "lblDesc")
        Me.lblDesc.Name = "lblDesc"
        '
        'lblRuleName
        '
        resources.ApplyResources(Me.lblRuleName, "lblRuleName")
        Me.lblRuleName.Name = "lblRuleName"
        '
        'grpCaptureRules
        '
        resources.ApplyResources(Me.grpCaptureRules, "grpCaptureRules")
        Me.grpCaptureRules.Controls.Add(Me.btnDeleteRow)
        Me.grpCaptureRules.Controls.Add(Me.btnAddRow)
        Me.grpCaptureRules.Controls.Add(Me.gdCaptureRules)
        Me.grpCaptureRules.Controls.Add(Me.rdgRules)
        Me.grpCaptureRules.Controls.Add(Me.ckbCaptureAll)
        Me.grpCaptureRules.Name = "grpCaptureRules"
        '
        'btnDeleteRow
        '
        Me.btnDeleteRow.ImageOptions.Image = Global.Server_Application.My.Resources.Resources.cross_script
        Me.btnDeleteRow.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        resources.ApplyResources(Me.btnDeleteRow, "btnDeleteRow")
        Me.btnDeleteRow.Name = "btnDeleteRow"
        '
        'btnAddRow
        '
        Me.btnAddRow.ImageOptions.Image = Global.Server_Application.My.Resources.Resources.task_add
        Me.btnAddRow.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        resources.ApplyResources(Me.btnAddRow, "btnAddRow")
        Me.btnAddRow.Name = "btnAddRow"
        '
        'gdCaptureRules
        '
        resources.ApplyResources(Me.gdCaptureRules, "gdCaptureRules")
        Me.gdCaptureRules.MainView = Me.gvCapture
        Me.gdCaptureRules.Name = "gdCaptureRules"
        Me.gdCaptureRules.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvCapture})
        '
        'gvCapture
        '
        Me.gvCapture.GridControl = Me.gdCaptureRules
        Me.gvCapture.Name = "gvCapture"
        Me.gvCapture.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvCapture.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvCapture.OptionsCustomization.AllowColumnMoving = False
        Me.gvCapture.OptionsCustomization.AllowFilter = False
        Me.gvCapture.OptionsCustomization.AllowGroup = False
        Me.gvCapture.OptionsMenu.EnableColumnMenu = False
        Me.gvCapture.OptionsMenu.EnableFooterMenu = False
        Me.gvCapture.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvCapture.OptionsNavigation.AutoFocusNewRow = True
        Me.gvCapture.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvCapture.OptionsView.ShowGroupPanel = False
        Me.gvCapture.OptionsView.ShowIndicator = False
        '
        'rdgRules
        '
        resources.ApplyResources(Me.rdgRules, "rdgRules")
        Me.rdgRules.Name = "rdgRules"
        Me.rdgRules.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdgRules.Properties.Appearance.Options.UseBackColor = True
        Me.rdgRules.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdgRules.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgRules.Properties.Items"), resources.GetString("rdgRules.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgRules.Properties.Items2"), resources.GetString("rdgRules.Properties.Items3"))})
        '
        'ckbCaptureAll
        '
        resources.ApplyResources(Me.ckbCaptureAll, "ckbCaptureAll")
        Me.ckbCaptureAll.Name = "ckbCaptureAll"
        Me.ckbCaptureAll.Properties.Caption = resources.GetString("ckbCaptureAll.Properties.Caption")
        '
        'btnNext2
        '
        resources.ApplyResources(Me.btnNext2, "btnNext2")
        Me.btnNext2.Name = "btnNext2"
        '
        'btnPrevious
        '
        resources.ApplyResources(Me.btnPrevious, "btnPrevious")
        Me.btnPrevious.Name = "btnPrevious"
        '
        'tpEmailFilling
        '
        Me.tpEmailFilling.Controls.Add(Me.lblStep2)
        Me.tpEmailFilling.Controls.Add(Me.btnNext3)
        Me.tpEmailFilling.Controls.Add(Me.btnPrevious2)
        Me.tpEmailFilling.Controls.Add(Me.PictureEdit6)
        Me.tpEmailFilling.Controls.Add(Me.GroupControl2)
        Me.tpEmailFilling.Controls.Add(Me.lblFiling)
        Me.tpEmailFilling.Name = "tpEmailFilling"
        resources.ApplyResources(Me.tpEmailFilling, "tpEmailFilling")
        '
        'lblStep2
        '
        Me.lblStep2.AllowHtmlString = True
        resources.ApplyResources(Me.lblStep2, "lblStep2")
        Me.lblStep2.Name = "lblStep2"
        '
        'btnNext3
        '
        resources.ApplyResources(Me.btnNext3, "btnNext3")
        Me.btnNext3.Name = "btnNext3"
        '
        'btnPrevious2
        '
        resources.ApplyResources(Me.btnPrevious2, "btnPrevious2")
        Me.btnPrevious2.Name = "btnPrevious2"
        '
        'PictureEdit6
        '
        resources.ApplyResources(Me.PictureEdit6, "PictureEdit6")
        Me.PictureEdit6.Name = "PictureEdit6"
        Me.PictureEdit6.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit6.Properties.ShowMenu = False
        Me.PictureEdit6.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'GroupControl2
        '
        Me.GroupControl2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl2.Appearance.Options.UseBackColor = True
        Me.GroupControl2.Controls.Add(Me.drpDynamicFields)
        Me.GroupControl2.Controls.Add(Me.lblEml)
        Me.GroupControl2.Controls.Add(Me.txtFilename)
        Me.GroupControl2.Controls.Add(Me.lblFileName)
        Me.GroupControl2.Controls.Add(Me.ckbEmailAppendTimeStamp)
        Me.GroupControl2.Controls.Add(Me.lblExampleFile)
        Me.GroupControl2.Controls.Add(Me.cmbDynamicFields)
        Me.GroupControl2.Controls.Add(Me.pnlemailfiling)
        Me.GroupControl2.Controls.Add(Me.ckbEmbededEmail)
        Me.GroupControl2.Controls.Add(Me.cmbPDF)
        Me.GroupControl2.Controls.Add(Me.btnEmailPDF)
        Me.GroupControl2.Controls.Add(Me.lblEmlFolder)
        resources.ApplyResources(Me.GroupControl2, "GroupControl2")
        Me.GroupControl2.Name = "GroupControl2"
        '
        'drpDynamicFields
        '
        Me.drpDynamicFields.DropDownControl = Me.DynamicMenu
        resources.ApplyResources(Me.drpDynamicFields, "drpDynamicFields")
        Me.drpDynamicFields.MenuManager = Me.BarManager1
        Me.drpDynamicFields.Name = "drpDynamicFields"
        '
        'DynamicMenu
        '
        Me.DynamicMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.barClear), New DevExpress.XtraBars.LinkPersistInfo(Me.barFolderSep, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barFromname, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barFromEmail), New DevExpress.XtraBars.LinkPersistInfo(Me.barTo), New DevExpress.XtraBars.LinkPersistInfo(Me.barCC), New DevExpress.XtraBars.LinkPersistInfo(Me.barSubject), New DevExpress.XtraBars.LinkPersistInfo(Me.barReceived2), New DevExpress.XtraBars.LinkPersistInfo(Me.barDate, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barTime, True)})
        Me.DynamicMenu.Manager = Me.BarManager1
        Me.DynamicMenu.Name = "DynamicMenu"
        '
        'lblEml
        '
        resources.ApplyResources(Me.lblEml, "lblEml")
        Me.lblEml.Name = "lblEml"
        '
        'lblEmlFolder
        '
        resources.ApplyResources(Me.lblEmlFolder, "lblEmlFolder")
        Me.lblEmlFolder.Name = "lblEmlFolder"
        '
        'txtFilename
        '
        resources.ApplyResources(Me.txtFilename, "txtFilename")
        Me.txtFilename.Name = "txtFilename"
        '
        'lblFileName
        '
        resources.ApplyResources(Me.lblFileName, "lblFileName")
        Me.lblFileName.Name = "lblFileName"
        '
        'ckbEmailAppendTimeStamp
        '
        resources.ApplyResources(Me.ckbEmailAppendTimeStamp, "ckbEmailAppendTimeStamp")
        Me.ckbEmailAppendTimeStamp.Name = "ckbEmailAppendTimeStamp"
        Me.ckbEmailAppendTimeStamp.Properties.Caption = resources.GetString("ckbEmailAppendTimeStamp.Properties.Caption")
        '
        'lblExampleFile
        '
        Me.lblExampleFile.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblExampleFile.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblExampleFile, "lblExampleFile")
        Me.lblExampleFile.Name = "lblExampleFile"
        '
        'cmbDynamicFields
        '
        resources.ApplyResources(Me.cmbDynamicFields, "cmbDynamicFields")
        Me.cmbDynamicFields.Name = "cmbDynamicFields"
        Me.cmbDynamicFields.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.cmbDynamicFields.Properties.Appearance.Options.UseBackColor = True
        Me.cmbDynamicFields.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbDynamicFields.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbDynamicFields.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'pnlemailfiling
        '
        Me.pnlemailfiling.Controls.Add(Me.LabelControl1)
        Me.pnlemailfiling.Controls.Add(Me.gdEmailFiling)
        Me.pnlemailfiling.Controls.Add(Me.lkpEmailFiling)
        resources.ApplyResources(Me.pnlemailfiling, "pnlemailfiling")
        Me.pnlemailfiling.Name = "pnlemailfiling"
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'gdEmailFiling
        '
        resources.ApplyResources(Me.gdEmailFiling, "gdEmailFiling")
        Me.gdEmailFiling.MainView = Me.gvEmail_filing
        Me.gdEmailFiling.Name = "gdEmailFiling"
        Me.gdEmailFiling.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvEmail_filing})
        '
        'gvEmail_filing
        '
        Me.gvEmail_filing.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gvEmail_filing.GridControl = Me.gdEmailFiling
        Me.gvEmail_filing.Name = "gvEmail_filing"
        Me.gvEmail_filing.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvEmail_filing.OptionsBehavior.FocusLeaveOnTab = True
        Me.gvEmail_filing.OptionsMenu.EnableColumnMenu = False
        Me.gvEmail_filing.OptionsMenu.EnableFooterMenu = False
        Me.gvEmail_filing.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvEmail_filing.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvEmail_filing.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.gvEmail_filing.OptionsView.EnableAppearanceOddRow = True
        Me.gvEmail_filing.OptionsView.ShowColumnHeaders = False
        Me.gvEmail_filing.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvEmail_filing.OptionsView.ShowGroupPanel = False
        Me.gvEmail_filing.OptionsView.ShowIndicator = False
        Me.gvEmail_filing.OptionsView.ShowPreviewRowLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvEmail_filing.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'lkpEmailFiling
        '
        resources.ApplyResources(Me.lkpEmailFiling, "lkpEmailFiling")
        Me.lkpEmailFiling.Name = "lkpEmailFiling"
        Me.lkpEmailFiling.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpEmailFiling.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpEmailFiling.Properties.NullText = resources.GetString("lkpEmailFiling.Properties.NullText")
        Me.lkpEmailFiling.Properties.PopupBorderStyle = DevExpress.XtraEditors.Controls.PopupBorderStyles.Simple
        Me.lkpEmailFiling.Properties.PopupSizeable = False
        Me.lkpEmailFiling.Properties.ShowFooter = False
        Me.lkpEmailFiling.Properties.ShowHeader = False
        '
        'ckbEmbededEmail
        '
        resources.ApplyResources(Me.ckbEmbededEmail, "ckbEmbededEmail")
        Me.ckbEmbededEmail.Name = "ckbEmbededEmail"
        Me.ckbEmbededEmail.Properties.Caption = resources.GetString("ckbEmbededEmail.Properties.Caption")
        '
        'cmbPDF
        '
        resources.ApplyResources(Me.cmbPDF, "cmbPDF")
        Me.cmbPDF.Name = "cmbPDF"
        Me.cmbPDF.Properties.Caption = resources.GetString("cmbPDF.Properties.Caption")
        '
        'btnEmailPDF
        '
        resources.ApplyResources(Me.btnEmailPDF, "btnEmailPDF")
        Me.btnEmailPDF.Name = "btnEmailPDF"
        Me.btnEmailPDF.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'lblFiling
        '
        resources.ApplyResources(Me.lblFiling, "lblFiling")
        Me.lblFiling.Name = "lblFiling"
        '
        'tpAttachFilling
        '
        Me.tpAttachFilling.Controls.Add(Me.lblStep3)
        Me.tpAttachFilling.Controls.Add(Me.btnPrevious3)
        Me.tpAttachFilling.Controls.Add(Me.btnClose)
        Me.tpAttachFilling.Controls.Add(Me.lblAtchFiling)
        Me.tpAttachFilling.Controls.Add(Me.grpEmailFilling)
        Me.tpAttachFilling.Controls.Add(Me.PictureEdit3)
        Me.tpAttachFilling.Name = "tpAttachFilling"
        resources.ApplyResources(Me.tpAttachFilling, "tpAttachFilling")
        '
        'lblStep3
        '
        Me.lblStep3.AllowHtmlString = True
        resources.ApplyResources(Me.lblStep3, "lblStep3")
        Me.lblStep3.Name = "lblStep3"
        '
        'btnPrevious3
        '
        resources.ApplyResources(Me.btnPrevious3, "btnPrevious3")
        Me.btnPrevious3.Name = "btnPrevious3"
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        '
        'lblAtchFiling
        '
        resources.ApplyResources(Me.lblAtchFiling, "lblAtchFiling")
        Me.lblAtchFiling.Name = "lblAtchFiling"
        '
        'grpEmailFilling
        '
        Me.grpEmailFilling.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.grpEmailFilling.Appearance.Options.UseBackColor = True
        Me.grpEmailFilling.Controls.Add(Me.drpAttachmentMenu)
        Me.grpEmailFilling.Controls.Add(Me.txtAttachmentName)
        Me.grpEmailFilling.Controls.Add(Me.lblAtchName)
        Me.grpEmailFilling.Controls.Add(Me.cmbDynamicAtch)
        Me.grpEmailFilling.Controls.Add(Me.pnlattachmentfiling)
        Me.grpEmailFilling.Controls.Add(Me.ckbAttachAppendTimestamp)
        Me.grpEmailFilling.Controls.Add(Me.btnAttachmentBrowse)
        Me.grpEmailFilling.Controls.Add(Me.txtAttachmentValue)
        Me.grpEmailFilling.Controls.Add(Me.cmbIsContain)
        Me.grpEmailFilling.Controls.Add(Me.cmbAttachments)
        Me.grpEmailFilling.Controls.Add(Me.lblAttachments)
        Me.grpEmailFilling.Controls.Add(Me.lblAtchCondition)
        Me.grpEmailFilling.Controls.Add(Me.lblAtchValue)
        Me.grpEmailFilling.Controls.Add(Me.lblAtchFolder)
        Me.grpEmailFilling.Controls.Add(Me.lblAtchFields)
        Me.grpEmailFilling.Controls.Add(Me.ckbAttachment)
        resources.ApplyResources(Me.grpEmailFilling, "grpEmailFilling")
        Me.grpEmailFilling.Name = "grpEmailFilling"
        '
        'drpAttachmentMenu
        '
        Me.drpAttachmentMenu.DropDownControl = Me.DynamicMenu
        resources.ApplyResources(Me.drpAttachmentMenu, "drpAttachmentMenu")
        Me.drpAttachmentMenu.MenuManager = Me.BarManager1
        Me.drpAttachmentMenu.Name = "drpAttachmentMenu"
        '
        'txtAttachmentName
        '
        resources.ApplyResources(Me.txtAttachmentName, "txtAttachmentName")
        Me.txtAttachmentName.Name = "txtAttachmentName"
        '
        'lblAtchName
        '
        resources.ApplyResources(Me.lblAtchName, "lblAtchName")
        Me.lblAtchName.Name = "lblAtchName"
        '
        'cmbDynamicAtch
        '
        resources.ApplyResources(Me.cmbDynamicAtch, "cmbDynamicAtch")
        Me.cmbDynamicAtch.Name = "cmbDynamicAtch"
        Me.cmbDynamicAtch.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.cmbDynamicAtch.Properties.Appearance.Options.UseBackColor = True
        Me.cmbDynamicAtch.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbDynamicAtch.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbDynamicAtch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'pnlattachmentfiling
        '
        Me.pnlattachmentfiling.Controls.Add(Me.lblProfile)
        Me.pnlattachmentfiling.Controls.Add(Me.gdAttachmentFiling)
        Me.pnlattachmentfiling.Controls.Add(Me.lkpattachmen_fil)
        resources.ApplyResources(Me.pnlattachmentfiling, "pnlattachmentfiling")
        Me.pnlattachmentfiling.Name = "pnlattachmentfiling"
        '
        'lblProfile
        '
        resources.ApplyResources(Me.lblProfile, "lblProfile")
        Me.lblProfile.Name = "lblProfile"
        '
        'gdAttachmentFiling
        '
        resources.ApplyResources(Me.gdAttachmentFiling, "gdAttachmentFiling")
        Me.gdAttachmentFiling.MainView = Me.gvAttachment_Filing
        Me.gdAttachmentFiling.Name = "gdAttachmentFiling"
        Me.gdAttachmentFiling.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvAttachment_Filing})
        '
        'gvAttachment_Filing
        '
        Me.gvAttachment_Filing.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gvAttachment_Filing.GridControl = Me.gdAttachmentFiling
        Me.gvAttachment_Filing.Name = "gvAttachment_Filing"
        Me.gvAttachment_Filing.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvAttachment_Filing.OptionsBehavior.FocusLeaveOnTab = True
        Me.gvAttachment_Filing.OptionsMenu.EnableColumnMenu = False
        Me.gvAttachment_Filing.OptionsMenu.EnableFooterMenu = False
        Me.gvAttachment_Filing.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvAttachment_Filing.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvAttachment_Filing.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.gvAttachment_Filing.OptionsView.EnableAppearanceOddRow = True
        Me.gvAttachment_Filing.OptionsView.ShowColumnHeaders = False
        Me.gvAttachment_Filing.OptionsView.ShowDetailButtons = False
        Me.gvAttachment_Filing.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.gvAttachment_Filing.OptionsView.ShowGroupPanel = False
        Me.gvAttachment_Filing.OptionsView.ShowIndicator = False
        Me.gvAttachment_Filing.OptionsView.ShowPreviewRowLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvAttachment_Filing.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'lkpattachmen_fil
        '
        resources.ApplyResources(Me.lkpattachmen_fil, "lkpattachmen_fil")
        Me.lkpattachmen_fil.Name = "lkpattachmen_fil"
        Me.lkpattachmen_fil.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpattachmen_fil.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpattachmen_fil.Properties.NullText = resources.GetString("lkpattachmen_fil.Properties.NullText")
        Me.lkpattachmen_fil.Properties.PopupBorderStyle = DevExpress.XtraEditors.Controls.PopupBorderStyles.Simple
        Me.lkpattachmen_fil.Properties.PopupSizeable = False
        Me.lkpattachmen_fil.Properties.ShowFooter = False
        Me.lkpattachmen_fil.Properties.ShowHeader = False
        '
        'ckbAttachAppendTimestamp
        '
        resources.ApplyResources(Me.ckbAttachAppendTimestamp, "ckbAttachAppendTimestamp")
        Me.ckbAttachAppendTimestamp.Name = "ckbAttachAppendTimestamp"
        Me.ckbAttachAppendTimestamp.Properties.Caption = resources.GetString("ckbAttachAppendTimestamp.Properties.Caption")
        '
        'btnAttachmentBrowse
        '
        resources.ApplyResources(Me.btnAttachmentBrowse, "btnAttachmentBrowse")
        Me.btnAttachmentBrowse.Name = "btnAttachmentBrowse"
        Me.btnAttachmentBrowse.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'txtAttachmentValue
        '
        resources.ApplyResources(Me.txtAttachmentValue, "txtAttachmentValue")
        Me.txtAttachmentValue.EnterMoveNextControl = True
        Me.txtAttachmentValue.Name = "txtAttachmentValue"
        '
        'cmbIsContain
        '
        resources.ApplyResources(Me.cmbIsContain, "cmbIsContain")
        Me.cmbIsContain.Name = "cmbIsContain"
        Me.cmbIsContain.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbIsContain.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbIsContain.Properties.Items.AddRange(New Object() {resources.GetString("cmbIsContain.Properties.Items"), resources.GetString("cmbIsContain.Properties.Items1")})
        Me.cmbIsContain.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'cmbAttachments
        '
        resources.ApplyResources(Me.cmbAttachments, "cmbAttachments")
        Me.cmbAttachments.Name = "cmbAttachments"
        Me.cmbAttachments.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbAttachments.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbAttachments.Properties.Items.AddRange(New Object() {resources.GetString("cmbAttachments.Properties.Items"), resources.GetString("cmbAttachments.Properties.Items1"), resources.GetString("cmbAttachments.Properties.Items2")})
        Me.cmbAttachments.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblAttachments
        '
        resources.ApplyResources(Me.lblAttachments, "lblAttachments")
        Me.lblAttachments.Name = "lblAttachments"
        '
        'lblAtchCondition
        '
        resources.ApplyResources(Me.lblAtchCondition, "lblAtchCondition")
        Me.lblAtchCondition.Name = "lblAtchCondition"
        '
        'lblAtchValue
        '
        resources.ApplyResources(Me.lblAtchValue, "lblAtchValue")
        Me.lblAtchValue.Name = "lblAtchValue"
        '
        'lblAtchFolder
        '
        resources.ApplyResources(Me.lblAtchFolder, "lblAtchFolder")
        Me.lblAtchFolder.Name = "lblAtchFolder"
        '
        'lblAtchFields
        '
        resources.ApplyResources(Me.lblAtchFields, "lblAtchFields")
        Me.lblAtchFields.Name = "lblAtchFields"
        '
        'ckbAttachment
        '
        resources.ApplyResources(Me.ckbAttachment, "ckbAttachment")
        Me.ckbAttachment.Name = "ckbAttachment"
        Me.ckbAttachment.Properties.Caption = resources.GetString("ckbAttachment.Properties.Caption")
        '
        'PictureEdit3
        '
        resources.ApplyResources(Me.PictureEdit3, "PictureEdit3")
        Me.PictureEdit3.Name = "PictureEdit3"
        Me.PictureEdit3.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit3.Properties.ShowMenu = False
        Me.PictureEdit3.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'imgProfProp
        '
        resources.ApplyResources(Me.imgProfProp, "imgProfProp")
        Me.imgProfProp.ImageStream = CType(resources.GetObject("imgProfProp.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'frmEmailCaptureRules
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.tcCaptureRules)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEmailCaptureRules"
        CType(Me.tcCaptureRules, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcCaptureRules.ResumeLayout(False)
        Me.tpRuleConfig.ResumeLayout(False)
        Me.tpRuleConfig.PerformLayout()
        CType(Me.dtFetchOn.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtFetchOn.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlCaptureRules, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCaptureRules.ResumeLayout(False)
        Me.pnlCaptureRules.PerformLayout()
        CType(Me.txtRuleDesc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRuleName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpCaptureRules, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCaptureRules.ResumeLayout(False)
        CType(Me.gdCaptureRules, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvCapture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdgRules.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckbCaptureAll.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpEmailFilling.ResumeLayout(False)
        Me.tpEmailFilling.PerformLayout()
        CType(Me.PictureEdit6.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        CType(Me.DynamicMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFilename.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckbEmailAppendTimeStamp.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbDynamicFields.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlemailfiling, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlemailfiling.ResumeLayout(False)
        Me.pnlemailfiling.PerformLayout()
        CType(Me.gdEmailFiling, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvEmail_filing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpEmailFiling.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckbEmbededEmail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbPDF.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnEmailPDF.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpAttachFilling.ResumeLayout(False)
        Me.tpAttachFilling.PerformLayout()
        CType(Me.grpEmailFilling, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEmailFilling.ResumeLayout(False)
        Me.grpEmailFilling.PerformLayout()
        CType(Me.txtAttachmentName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbDynamicAtch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlattachmentfiling, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlattachmentfiling.ResumeLayout(False)
        Me.pnlattachmentfiling.PerformLayout()
        CType(Me.gdAttachmentFiling, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvAttachment_Filing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpattachmen_fil.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckbAttachAppendTimestamp.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnAttachmentBrowse.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAttachmentValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbIsContain.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbAttachments.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckbAttachment.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureEdit3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgProfProp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
