Partial Class dvEForms
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dvEForms))
        Dim GridLevelNode4 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim GridLevelNode5 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Me.GridView3 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridControl2 = New DevExpress.XtraGrid.GridControl()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tooltipEform = New DevExpress.Utils.ToolTipController(Me.components)
        Me.pnlNavigate = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.NavBarControl1 = New DevExpress.XtraNavBar.NavBarControl()
        Me.nbiInsertProp2 = New DevExpress.XtraNavBar.NavBarGroup()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.pnlNavbar = New DevExpress.XtraEditors.PanelControl()
        Me.navControls = New DevExpress.XtraNavBar.NavBarControl()
        Me.nbDocprop = New DevExpress.XtraNavBar.NavBarGroup()
        Me.nbiDocNotes = New DevExpress.XtraNavBar.NavBarItem()
        Me.nbiDocDesc = New DevExpress.XtraNavBar.NavBarItem()
        Me.nbiSection = New DevExpress.XtraNavBar.NavBarItem()
        Me.nbUserDefined = New DevExpress.XtraNavBar.NavBarGroup()
        Me.nbiLabel = New DevExpress.XtraNavBar.NavBarItem()
        Me.nbiTextBox = New DevExpress.XtraNavBar.NavBarItem()
        Me.nbiRadioButton = New DevExpress.XtraNavBar.NavBarItem()
        Me.nbiComboBox = New DevExpress.XtraNavBar.NavBarItem()
        Me.nbiCheckBOx = New DevExpress.XtraNavBar.NavBarItem()
        Me.nbiAttachments = New DevExpress.XtraNavBar.NavBarItem()
        Me.nbiTable = New DevExpress.XtraNavBar.NavBarItem()
        Me.nbiDate = New DevExpress.XtraNavBar.NavBarItem()
        Me.nbiHeader = New DevExpress.XtraNavBar.NavBarItem()
        Me.nbiSpacer = New DevExpress.XtraNavBar.NavBarItem()
        Me.nbDynamicFields = New DevExpress.XtraNavBar.NavBarGroup()
        Me.nbiUserName = New DevExpress.XtraNavBar.NavBarItem()
        Me.NbiCurrentDate = New DevExpress.XtraNavBar.NavBarItem()
        Me.nbiCurrentVersion = New DevExpress.XtraNavBar.NavBarItem()
        Me.nbInsertProp = New DevExpress.XtraNavBar.NavBarGroup()
        Me.lkpProfile = New DevExpress.XtraEditors.LookUpEdit()
        Me.pnlGrid = New DevExpress.XtraEditors.PanelControl()
        Me.pnlMainGrid = New DevExpress.XtraEditors.PanelControl()
        Me.XtraScrollableControl1 = New DevExpress.XtraEditors.XtraScrollableControl()
        Me.PanelControl19 = New DevExpress.XtraEditors.PanelControl()
        Me.txtFooter = New DevExpress.XtraEditors.TextEdit()
        Me.pnlFormTitle = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl18 = New DevExpress.XtraEditors.PanelControl()
        Me.picLogo = New DevExpress.XtraEditors.PictureEdit()
        Me.RibbonControl1 = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.menuForms = New DevExpress.XtraBars.BarSubItem()
        Me.RibbonMiniToolbar1 = New DevExpress.XtraBars.Ribbon.RibbonMiniToolbar(Me.components)
        Me.rbnFormTempalates = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.rpgIndexes = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rpgDocPRop = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rpgUserControl = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rpgDynamicIndex = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.PanelControl14 = New DevExpress.XtraEditors.PanelControl()
        Me.txtFormTitle = New DevExpress.XtraEditors.TextEdit()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PanelControl11 = New DevExpress.XtraEditors.PanelControl()
        Me.btnPreviousGeneral = New DevExpress.XtraEditors.SimpleButton()
        Me.btnNext = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl5 = New DevExpress.XtraEditors.PanelControl()
        Me.tcEForms = New DevExpress.XtraTab.XtraTabControl()
        Me.tpGeneralInfo = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControl15 = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl23 = New DevExpress.XtraEditors.PanelControl()
        Me.picCover = New DevExpress.XtraEditors.PictureEdit()
        Me.LabelControl14 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl10 = New DevExpress.XtraEditors.GroupControl()
        Me.gdVersionNotes = New DevExpress.XtraGrid.GridControl()
        Me.gvVersionNotes = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridView10 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridView11 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GroupControl7 = New DevExpress.XtraEditors.GroupControl()
        Me.btnDeleteCategory = New DevExpress.XtraEditors.SimpleButton()
        Me.btnEditCategory = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAddCategory = New DevExpress.XtraEditors.SimpleButton()
        Me.lkpCategory = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.lblVersion = New DevExpress.XtraEditors.LabelControl()
        Me.rdgPublishMode = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl13 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.txtFname = New DevExpress.XtraEditors.TextEdit()
        Me.memoDesc = New DevExpress.XtraEditors.MemoEdit()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.PictureEdit5 = New DevExpress.XtraEditors.PictureEdit()
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl()
        Me.PanelControl16 = New DevExpress.XtraEditors.PanelControl()
        Me.btnNextGeneral = New DevExpress.XtraEditors.SimpleButton()
        Me.tpFormTemplate = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControl6 = New DevExpress.XtraEditors.PanelControl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureEdit6 = New DevExpress.XtraEditors.PictureEdit()
        Me.LabelControl15 = New DevExpress.XtraEditors.LabelControl()
        Me.tpWordTemplate = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControl7 = New DevExpress.XtraEditors.PanelControl()
        Me.pnlExcel = New DevExpress.XtraEditors.PanelControl()
        Me.SpreadsheetControl1 = New DevExpress.XtraSpreadsheet.SpreadsheetControl()
        Me.pnlWord = New DevExpress.XtraEditors.PanelControl()
        Me.RichEditControl1 = New DevExpress.XtraRichEdit.RichEditControl()
        Me.PanelControl10 = New DevExpress.XtraEditors.PanelControl()
        Me.btnNext2 = New DevExpress.XtraEditors.SimpleButton()
        Me.btnPrevious = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl8 = New DevExpress.XtraEditors.PanelControl()
        Me.btnClear = New DevExpress.XtraEditors.SimpleButton()
        Me.txtWordFilename = New DevExpress.XtraEditors.TextEdit()
        Me.btnBrowseWordFile = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LabelControl16 = New DevExpress.XtraEditors.LabelControl()
        Me.PictureEdit4 = New DevExpress.XtraEditors.PictureEdit()
        Me.tpOtherSettings = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControl13 = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl17 = New DevExpress.XtraEditors.PanelControl()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.LabelControl11 = New DevExpress.XtraEditors.LabelControl()
        Me.PictureEdit1 = New DevExpress.XtraEditors.PictureEdit()
        Me.GroupControl6 = New DevExpress.XtraEditors.GroupControl()
        Me.drpFilename = New DevExpress.XtraEditors.DropDownButton()
        Me.DynamicMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.barFolderSep = New DevExpress.XtraBars.BarButtonItem()
        Me.barDate = New DevExpress.XtraBars.BarSubItem()
        Me.barTime = New DevExpress.XtraBars.BarSubItem()
        Me.barfldMenu = New DevExpress.XtraBars.BarSubItem()
        Me.barCategoryList = New DevExpress.XtraBars.BarSubItem()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.barMakeCurrentVersion = New DevExpress.XtraBars.BarButtonItem()
        Me.txtOrgFileName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.chkPublicLink = New DevExpress.XtraEditors.CheckEdit()
        Me.chkAllowExtUser = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.DvAttachment1 = New dvAttachment.dvAttachment()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.chkSaveOriginal = New DevExpress.XtraEditors.CheckEdit()
        Me.rbnDocumentSaveType = New DevExpress.XtraEditors.RadioGroup()
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl()
        Me.drpFolderName = New DevExpress.XtraEditors.DropDownButton()
        Me.btnDestFolder = New DevExpress.XtraEditors.ButtonEdit()
        Me.rbnSaveDestFolder = New DevExpress.XtraEditors.RadioGroup()
        Me.GroupControl5 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.dvAttachTo = New dvAttachment.dvAttachment()
        Me.GroupControl4 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.cmbOperator = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.chkAttachSize = New DevExpress.XtraEditors.CheckEdit()
        Me.chkAttType = New DevExpress.XtraEditors.CheckEdit()
        Me.txtAttType = New DevExpress.XtraEditors.TextEdit()
        Me.txtAttachSize = New DevExpress.XtraEditors.TextEdit()
        Me.chlAppendToPDF = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.PanelControl12 = New DevExpress.XtraEditors.PanelControl()
        Me.chkCreateNewVersion = New DevExpress.XtraEditors.CheckEdit()
        Me.btnPrevious2 = New DevExpress.XtraEditors.SimpleButton()
        Me.btnFinalSave = New DevExpress.XtraEditors.SimpleButton()
        Me.fdWordTemplate = New System.Windows.Forms.OpenFileDialog()
        Me.imgProfProp = New DevExpress.Utils.ImageCollection(Me.components)
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.lblDoumentProfile = New DevExpress.XtraEditors.LabelControl()
        Me.popUpVersion = New DevExpress.XtraBars.PopupMenu(Me.components)
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlNavigate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNavigate.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.NavBarControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.pnlNavbar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNavbar.SuspendLayout()
        CType(Me.navControls, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGrid.SuspendLayout()
        CType(Me.pnlMainGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMainGrid.SuspendLayout()
        Me.XtraScrollableControl1.SuspendLayout()
        CType(Me.PanelControl19, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl19.SuspendLayout()
        CType(Me.txtFooter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlFormTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFormTitle.SuspendLayout()
        CType(Me.PanelControl18, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl18.SuspendLayout()
        CType(Me.picLogo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl14.SuspendLayout()
        CType(Me.txtFormTitle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl11.SuspendLayout()
        CType(Me.PanelControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl5.SuspendLayout()
        CType(Me.tcEForms, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcEForms.SuspendLayout()
        Me.tpGeneralInfo.SuspendLayout()
        CType(Me.PanelControl15, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl15.SuspendLayout()
        CType(Me.PanelControl23, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl23.SuspendLayout()
        CType(Me.picCover.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl10.SuspendLayout()
        CType(Me.gdVersionNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvVersionNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl7.SuspendLayout()
        CType(Me.lkpCategory.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdgPublishMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFname.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.memoDesc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureEdit5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl16, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl16.SuspendLayout()
        Me.tpFormTemplate.SuspendLayout()
        CType(Me.PanelControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl6.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureEdit6.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpWordTemplate.SuspendLayout()
        CType(Me.PanelControl7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl7.SuspendLayout()
        CType(Me.pnlExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlExcel.SuspendLayout()
        CType(Me.pnlWord, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlWord.SuspendLayout()
        CType(Me.PanelControl10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl10.SuspendLayout()
        CType(Me.PanelControl8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl8.SuspendLayout()
        CType(Me.txtWordFilename.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureEdit4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpOtherSettings.SuspendLayout()
        CType(Me.PanelControl13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl13.SuspendLayout()
        CType(Me.PanelControl17, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl17.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl6.SuspendLayout()
        CType(Me.DynamicMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOrgFileName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.chkPublicLink.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAllowExtUser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.chkSaveOriginal.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbnDocumentSaveType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        CType(Me.btnDestFolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbnSaveDestFolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl5.SuspendLayout()
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl4.SuspendLayout()
        CType(Me.cmbOperator.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAttachSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAttType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAttType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAttachSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chlAppendToPDF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl12.SuspendLayout()
        CType(Me.chkCreateNewVersion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgProfProp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popUpVersion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridView3
        '
        Me.GridView3.Appearance.Row.Options.UseTextOptions = True
        Me.GridView3.Appearance.Row.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.GridView3.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GridView3.DetailHeight = 600
        Me.GridView3.GridControl = Me.GridControl2
        Me.GridView3.Name = "GridView3"
        Me.GridView3.OptionsBehavior.FocusLeaveOnTab = True
        Me.GridView3.OptionsCustomization.AllowColumnMoving = False
        Me.GridView3.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView3.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.GridView3.OptionsView.RowAutoHeight = True
        Me.GridView3.OptionsView.ShowColumnHeaders = False
        Me.GridView3.OptionsView.ShowGroupPanel = False
        Me.GridView3.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridView3.OptionsView.ShowIndicator = False
        Me.GridView3.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridView3.SynchronizeClones = False
        Me.GridView3.VertScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Never
        '
        'GridControl2
        '
        Me.GridControl2.AllowDrop = True
        resources.ApplyResources(Me.GridControl2, "GridControl2")
        GridLevelNode4.LevelTemplate = Me.GridView3
        GridLevelNode4.RelationName = "Level1"
        GridLevelNode5.RelationName = "Level2"
        Me.GridControl2.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode4, GridLevelNode5})
        Me.GridControl2.MainView = Me.GridView2
        Me.GridControl2.Name = "GridControl2"
        Me.GridControl2.ToolTipController = Me.tooltipEform
        Me.GridControl2.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView2, Me.GridView3})
        '
        'GridView2
        '
        Me.GridView2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GridView2.DetailHeight = 600
        Me.GridView2.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.CellFocus
        Me.GridView2.GridControl = Me.GridControl2
        Me.GridView2.LevelIndent = 0
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsCustomization.AllowColumnMoving = False
        Me.GridView2.OptionsCustomization.AllowFilter = False
        Me.GridView2.OptionsCustomization.AllowSort = False
        Me.GridView2.OptionsDetail.ShowDetailTabs = False
        Me.GridView2.OptionsDetail.SmartDetailHeight = True
        Me.GridView2.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView2.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.GridView2.OptionsView.AllowCellMerge = True
        Me.GridView2.OptionsView.AnimationType = DevExpress.XtraGrid.Views.Base.GridAnimationType.AnimateFocusedItem
        Me.GridView2.OptionsView.ShowColumnHeaders = False
        Me.GridView2.OptionsView.ShowDetailButtons = False
        Me.GridView2.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GridView2.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.GridView2.OptionsView.ShowGroupPanel = False
        Me.GridView2.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridView2.OptionsView.ShowIndicator = False
        Me.GridView2.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridView2.VertScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Never
        '
        'tooltipEform
        '
        Me.tooltipEform.AutoPopDelay = 10000
        '
        'pnlNavigate
        '
        Me.pnlNavigate.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.pnlNavigate.Controls.Add(Me.PanelControl1)
        Me.pnlNavigate.Controls.Add(Me.PanelControl2)
        resources.ApplyResources(Me.pnlNavigate, "pnlNavigate")
        Me.pnlNavigate.Name = "pnlNavigate"
        '
        'PanelControl1
        '
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.NavBarControl1)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'NavBarControl1
        '
        Me.NavBarControl1.ActiveGroup = Me.nbiInsertProp2
        Me.NavBarControl1.AllowDrop = False
        resources.ApplyResources(Me.NavBarControl1, "NavBarControl1")
        Me.NavBarControl1.ExplorerBarShowGroupButtons = False
        Me.NavBarControl1.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.nbiInsertProp2})
        Me.NavBarControl1.Name = "NavBarControl1"
        Me.NavBarControl1.NavigationPaneOverflowPanelUseSmallImages = False
        Me.NavBarControl1.OptionsNavPane.ExpandedWidth = CType(resources.GetObject("resource.ExpandedWidth"), Integer)
        Me.NavBarControl1.SkinExplorerBarViewScrollStyle = DevExpress.XtraNavBar.SkinExplorerBarViewScrollStyle.ScrollBar
        '
        'nbiInsertProp2
        '
        resources.ApplyResources(Me.nbiInsertProp2, "nbiInsertProp2")
        Me.nbiInsertProp2.Name = "nbiInsertProp2"
        '
        'PanelControl2
        '
        Me.PanelControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl2.Controls.Add(Me.pnlNavbar)
        resources.ApplyResources(Me.PanelControl2, "PanelControl2")
        Me.PanelControl2.Name = "PanelControl2"
        '
        'pnlNavbar
        '
        Me.pnlNavbar.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlNavbar.Controls.Add(Me.navControls)
        resources.ApplyResources(Me.pnlNavbar, "pnlNavbar")
        Me.pnlNavbar.Name = "pnlNavbar"
        '
        'navControls
        '
        Me.navControls.ActiveGroup = Me.nbDocprop
        Me.navControls.AllowDrop = False
        Me.navControls.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.navControls, "navControls")
        Me.navControls.ExplorerBarShowGroupButtons = False
        Me.navControls.ExplorerBarStretchLastGroup = True
        Me.navControls.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.nbUserDefined, Me.nbDynamicFields, Me.nbDocprop, Me.nbInsertProp})
        Me.navControls.Items.AddRange(New DevExpress.XtraNavBar.NavBarItem() {Me.nbiDocNotes, Me.nbiDocDesc, Me.nbiLabel, Me.nbiTextBox, Me.nbiRadioButton, Me.nbiComboBox, Me.nbiCheckBOx, Me.nbiAttachments, Me.nbiSection, Me.nbiTable, Me.nbiDate, Me.nbiUserName, Me.NbiCurrentDate, Me.nbiCurrentVersion, Me.nbiHeader, Me.nbiSpacer})
        Me.navControls.Name = "navControls"
        Me.navControls.OptionsNavPane.ExpandedWidth = CType(resources.GetObject("resource.ExpandedWidth1"), Integer)
        Me.navControls.SkinExplorerBarViewScrollStyle = DevExpress.XtraNavBar.SkinExplorerBarViewScrollStyle.ScrollBar
        '
        'nbDocprop
        '
        resources.ApplyResources(Me.nbDocprop, "nbDocprop")
        Me.nbDocprop.Expanded = True
        Me.nbDocprop.ItemLinks.AddRange(New DevExpress.XtraNavBar.NavBarItemLink() {New DevExpress.XtraNavBar.NavBarItemLink(Me.nbiDocNotes), New DevExpress.XtraNavBar.NavBarItemLink(Me.nbiDocDesc), New DevExpress.XtraNavBar.NavBarItemLink(Me.nbiSection)})
        Me.nbDocprop.Name = "nbDocprop"
        Me.nbDocprop.Tag = "DOCUMENTPROPERTY"
        '
        'nbiDocNotes
        '
        resources.ApplyResources(Me.nbiDocNotes, "nbiDocNotes")
        Me.nbiDocNotes.Name = "nbiDocNotes"
        Me.nbiDocNotes.Tag = "MEMONOTES"
        '
        'nbiDocDesc
        '
        resources.ApplyResources(Me.nbiDocDesc, "nbiDocDesc")
        Me.nbiDocDesc.Name = "nbiDocDesc"
        Me.nbiDocDesc.Tag = "MEMODESC"
        '
        'nbiSection
        '
        resources.ApplyResources(Me.nbiSection, "nbiSection")
        Me.nbiSection.Name = "nbiSection"
        Me.nbiSection.Tag = "SECTION"
        Me.nbiSection.Visible = False
        '
        'nbUserDefined
        '
        resources.ApplyResources(Me.nbUserDefined, "nbUserDefined")
        Me.nbUserDefined.Expanded = True
        Me.nbUserDefined.ItemLinks.AddRange(New DevExpress.XtraNavBar.NavBarItemLink() {New DevExpress.XtraNavBar.NavBarItemLink(Me.nbiLabel), New DevExpress.XtraNavBar.NavBarItemLink(Me.nbiTextBox), New DevExpress.XtraNavBar.NavBarItemLink(Me.nbiRadioButton), New DevExpress.XtraNavBar.NavBarItemLink(Me.nbiComboBox), New DevExpress.XtraNavBar.NavBarItemLink(Me.nbiCheckBOx), New DevExpress.XtraNavBar.NavBarItemLink(Me.nbiAttachments), New DevExpress.XtraNavBar.NavBarItemLink(Me.nbiTable), New DevExpress.XtraNavBar.NavBarItemLink(Me.nbiDate), New DevExpress.XtraNavBar.NavBarItemLink(Me.nbiHeader), New DevExpress.XtraNavBar.NavBarItemLink(Me.nbiSpacer)})
        Me.nbUserDefined.Name = "nbUserDefined"
        Me.nbUserDefined.Tag = "USERCONTROLS"
        '
        'nbiLabel
        '
        resources.ApplyResources(Me.nbiLabel, "nbiLabel")
        Me.nbiLabel.Name = "nbiLabel"
        Me.nbiLabel.Tag = "TEXTBOX"
        Me.nbiLabel.Visible = False
        '
        'nbiTextBox
        '
        resources.ApplyResources(Me.nbiTextBox, "nbiTextBox")
        Me.nbiTextBox.Name = "nbiTextBox"
        Me.nbiTextBox.Tag = "MEMOTEXTBOX"
        '
        'nbiRadioButton
        '
        resources.ApplyResources(Me.nbiRadioButton, "nbiRadioButton")
        Me.nbiRadioButton.Name = "nbiRadioButton"
        Me.nbiRadioButton.Tag = "RADIOBUTTON"
        '
        'nbiComboBox
        '
        resources.ApplyResources(Me.nbiComboBox, "nbiComboBox")
        Me.nbiComboBox.Name = "nbiComboBox"
        Me.nbiComboBox.Tag = "COMBOBOX"
        '
        'nbiCheckBOx
        '
        resources.ApplyResources(Me.nbiCheckBOx, "nbiCheckBOx")
        Me.nbiCheckBOx.Name = "nbiCheckBOx"
        Me.nbiCheckBOx.Tag = "CHECKBOX"
        '
        'nbiAttachments
        '
        resources.ApplyResources(Me.nbiAttachments, "nbiAttachments")
        Me.nbiAttachments.Name = "nbiAttachments"
        Me.nbiAttachments.Tag = "ATTACHMENT"
        '
        'nbiTable
        '
        resources.ApplyResources(Me.nbiTable, "nbiTable")
        Me.nbiTable.Name = "nbiTable"
        Me.nbiTable.Tag = "TABLE"
        '
        'nbiDate
        '
        resources.ApplyResources(Me.nbiDate, "nbiDate")
        Me.nbiDate.Name = "nbiDate"
        Me.nbiDate.Tag = "DATE"
        '
        'nbiHeader
        '
        resources.ApplyResources(Me.nbiHeader, "nbiHeader")
        Me.nbiHeader.Name = "nbiHeader"
        Me.nbiHeader.Tag = "HEADER"
        '
        'nbiSpacer
        '
        resources.ApplyResources(Me.nbiSpacer, "nbiSpacer")
        Me.nbiSpacer.Name = "nbiSpacer"
        Me.nbiSpacer.Tag = "SPACER"
        '
        'nbDynamicFields
        '
        resources.ApplyResources(Me.nbDynamicFields, "nbDynamicFields")
        Me.nbDynamicFields.Expanded = True
        Me.nbDynamicFields.ItemLinks.AddRange(New DevExpress.XtraNavBar.NavBarItemLink() {New DevExpress.XtraNavBar.NavBarItemLink(Me.nbiUserName), New DevExpress.XtraNavBar.NavBarItemLink(Me.NbiCurrentDate), New DevExpress.XtraNavBar.NavBarItemLink(Me.nbiCurrentVersion)})
        Me.nbDynamicFields.Name = "nbDynamicFields"
        Me.nbDynamicFields.Tag = "DYNAMICFIELDS"
        '
        'nbiUserName
        '
        resources.ApplyResources(Me.nbiUserName, "nbiUserName")
        Me.nbiUserName.Name = "nbiUserName"
        Me.nbiUserName.Tag = "READONLYLABEL"
        '
        'NbiCurrentDate
        '
        resources.ApplyResources(Me.NbiCurrentDate, "NbiCurrentDate")
        Me.NbiCurrentDate.Name = "NbiCurrentDate"
        Me.NbiCurrentDate.Tag = "READONLYLABEL"
        '
        'nbiCurrentVersion
        '
        resources.ApplyResources(Me.nbiCurrentVersion, "nbiCurrentVersion")
        Me.nbiCurrentVersion.Name = "nbiCurrentVersion"
        Me.nbiCurrentVersion.Tag = "READONLYLABEL"
        '
        'nbInsertProp
        '
        resources.ApplyResources(Me.nbInsertProp, "nbInsertProp")
        Me.nbInsertProp.Expanded = True
        Me.nbInsertProp.Name = "nbInsertProp"
        Me.nbInsertProp.Visible = False
        '
        'lkpProfile
        '
        resources.ApplyResources(Me.lkpProfile, "lkpProfile")
        Me.lkpProfile.Name = "lkpProfile"
        Me.lkpProfile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpProfile.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpProfile.Properties.NullText = resources.GetString("lkpProfile.Properties.NullText")
        Me.lkpProfile.Properties.ShowFooter = False
        Me.lkpProfile.Properties.ShowHeader = False
        '
        'pnlGrid
        '
        Me.pnlGrid.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlGrid.Controls.Add(Me.pnlMainGrid)
        Me.pnlGrid.Controls.Add(Me.PanelControl11)
        resources.ApplyResources(Me.pnlGrid, "pnlGrid")
        Me.pnlGrid.Name = "pnlGrid"
        '
        'pnlMainGrid
        '
        Me.pnlMainGrid.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlMainGrid.Controls.Add(Me.XtraScrollableControl1)
        Me.pnlMainGrid.Controls.Add(Me.PanelControl19)
        Me.pnlMainGrid.Controls.Add(Me.pnlFormTitle)
        Me.pnlMainGrid.Controls.Add(Me.GridControl1)
        resources.ApplyResources(Me.pnlMainGrid, "pnlMainGrid")
        Me.pnlMainGrid.Name = "pnlMainGrid"
        '
        'XtraScrollableControl1
        '
        Me.XtraScrollableControl1.Controls.Add(Me.GridControl2)
        resources.ApplyResources(Me.XtraScrollableControl1, "XtraScrollableControl1")
        Me.XtraScrollableControl1.Name = "XtraScrollableControl1"
        '
        'PanelControl19
        '
        Me.PanelControl19.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.PanelControl19.Controls.Add(Me.txtFooter)
        resources.ApplyResources(Me.PanelControl19, "PanelControl19")
        Me.PanelControl19.Name = "PanelControl19"
        '
        'txtFooter
        '
        resources.ApplyResources(Me.txtFooter, "txtFooter")
        Me.txtFooter.Name = "txtFooter"
        Me.txtFooter.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtFooter.Properties.MaxLength = 256
        Me.txtFooter.Properties.NullValuePrompt = resources.GetString("txtFooter.Properties.NullValuePrompt")
        '
        'pnlFormTitle
        '
        Me.pnlFormTitle.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.pnlFormTitle.Controls.Add(Me.PanelControl18)
        Me.pnlFormTitle.Controls.Add(Me.PanelControl14)
        resources.ApplyResources(Me.pnlFormTitle, "pnlFormTitle")
        Me.pnlFormTitle.Name = "pnlFormTitle"
        '
        'PanelControl18
        '
        Me.PanelControl18.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl18.Controls.Add(Me.picLogo)
        resources.ApplyResources(Me.PanelControl18, "PanelControl18")
        Me.PanelControl18.Name = "PanelControl18"
        '
        'picLogo
        '
        resources.ApplyResources(Me.picLogo, "picLogo")
        Me.picLogo.MenuManager = Me.RibbonControl1
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Properties.NullText = resources.GetString("picLogo.Properties.NullText")
        Me.picLogo.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'RibbonControl1
        '
        Me.RibbonControl1.Cursor = System.Windows.Forms.Cursors.Default
        Me.RibbonControl1.ExpandCollapseItem.Id = 0
        Me.RibbonControl1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl1.ExpandCollapseItem, Me.menuForms})
        resources.ApplyResources(Me.RibbonControl1, "RibbonControl1")
        Me.RibbonControl1.MaxItemId = 17
        Me.RibbonControl1.MiniToolbars.Add(Me.RibbonMiniToolbar1)
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.rbnFormTempalates})
        Me.RibbonControl1.ShowDisplayOptionsMenuButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.RibbonControl1.ShowPageHeadersMode = DevExpress.XtraBars.Ribbon.ShowPageHeadersMode.Hide
        Me.RibbonControl1.ShowToolbarCustomizeItem = False
        Me.RibbonControl1.Toolbar.ShowCustomizeItem = False
        Me.RibbonControl1.ToolbarLocation = DevExpress.XtraBars.Ribbon.RibbonQuickAccessToolbarLocation.Hidden
        '
        'menuForms
        '
        resources.ApplyResources(Me.menuForms, "menuForms")
        Me.menuForms.Id = 2
        Me.menuForms.Name = "menuForms"
        '
        'rbnFormTempalates
        '
        Me.rbnFormTempalates.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.rpgIndexes, Me.rpgDocPRop, Me.rpgUserControl, Me.rpgDynamicIndex})
        Me.rbnFormTempalates.Name = "rbnFormTempalates"
        resources.ApplyResources(Me.rbnFormTempalates, "rbnFormTempalates")
        '
        'rpgIndexes
        '
        Me.rpgIndexes.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        Me.rpgIndexes.Name = "rpgIndexes"
        resources.ApplyResources(Me.rpgIndexes, "rpgIndexes")
        '
        'rpgDocPRop
        '
        Me.rpgDocPRop.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        Me.rpgDocPRop.Name = "rpgDocPRop"
        resources.ApplyResources(Me.rpgDocPRop, "rpgDocPRop")
        '
        'rpgUserControl
        '
        Me.rpgUserControl.Name = "rpgUserControl"
        resources.ApplyResources(Me.rpgUserControl, "rpgUserControl")
        '
        'rpgDynamicIndex
        '
        Me.rpgDynamicIndex.Name = "rpgDynamicIndex"
        resources.ApplyResources(Me.rpgDynamicIndex, "rpgDynamicIndex")
        '
        'PanelControl14
        '
        resources.ApplyResources(Me.PanelControl14, "PanelControl14")
        Me.PanelControl14.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl14.Controls.Add(Me.txtFormTitle)
        Me.PanelControl14.Name = "PanelControl14"
        '
        'txtFormTitle
        '
        resources.ApplyResources(Me.txtFormTitle, "txtFormTitle")
        Me.txtFormTitle.Name = "txtFormTitle"
        Me.txtFormTitle.Properties.Appearance.Font = CType(resources.GetObject("txtFormTitle.Properties.Appearance.Font"), System.Drawing.Font)
        Me.txtFormTitle.Properties.Appearance.Options.UseFont = True
        Me.txtFormTitle.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtFormTitle.Properties.MaxLength = 100
        Me.txtFormTitle.Properties.NullValuePrompt = resources.GetString("txtFormTitle.Properties.NullValuePrompt")
        '
        'GridControl1
        '
        Me.GridControl1.AllowDrop = True
        resources.ApplyResources(Me.GridControl1, "GridControl1")
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GridView1.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsCustomization.AllowColumnMoving = False
        Me.GridView1.OptionsCustomization.AllowFilter = False
        Me.GridView1.OptionsCustomization.AllowSort = False
        Me.GridView1.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView1.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.GridView1.OptionsView.AllowCellMerge = True
        Me.GridView1.OptionsView.AnimationType = DevExpress.XtraGrid.Views.Base.GridAnimationType.AnimateFocusedItem
        Me.GridView1.OptionsView.RowAutoHeight = True
        Me.GridView1.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GridView1.OptionsView.ShowGroupPanel = False
        Me.GridView1.OptionsView.ShowIndicator = False
        Me.GridView1.RowHeight = 15
        Me.GridView1.RowSeparatorHeight = 2
        '
        'PanelControl11
        '
        Me.PanelControl11.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.PanelControl11.Controls.Add(Me.btnPreviousGeneral)
        Me.PanelControl11.Controls.Add(Me.btnNext)
        resources.ApplyResources(Me.PanelControl11, "PanelControl11")
        Me.PanelControl11.Name = "PanelControl11"
        '
        'btnPreviousGeneral
        '
        resources.ApplyResources(Me.btnPreviousGeneral, "btnPreviousGeneral")
        Me.btnPreviousGeneral.Name = "btnPreviousGeneral"
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.Name = "btnNext"
        '
        'PanelControl5
        '
        Me.PanelControl5.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl5.Controls.Add(Me.tcEForms)
        resources.ApplyResources(Me.PanelControl5, "PanelControl5")
        Me.PanelControl5.Name = "PanelControl5"
        '
        'tcEForms
        '
        resources.ApplyResources(Me.tcEForms, "tcEForms")
        Me.tcEForms.Name = "tcEForms"
        Me.tcEForms.SelectedTabPage = Me.tpGeneralInfo
        Me.tcEForms.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpGeneralInfo, Me.tpFormTemplate, Me.tpWordTemplate, Me.tpOtherSettings})
        '
        'tpGeneralInfo
        '
        Me.tpGeneralInfo.Appearance.PageClient.BackColor = System.Drawing.Color.White
        Me.tpGeneralInfo.Appearance.PageClient.Options.UseBackColor = True
        Me.tpGeneralInfo.Controls.Add(Me.PanelControl15)
        Me.tpGeneralInfo.Controls.Add(Me.Panel3)
        Me.tpGeneralInfo.Controls.Add(Me.PanelControl16)
        Me.tpGeneralInfo.Name = "tpGeneralInfo"
        resources.ApplyResources(Me.tpGeneralInfo, "tpGeneralInfo")
        '
        'PanelControl15
        '
        Me.PanelControl15.Appearance.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelControl15.Appearance.Options.UseBackColor = True
        Me.PanelControl15.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl15.Controls.Add(Me.PanelControl23)
        Me.PanelControl15.Controls.Add(Me.GroupControl10)
        Me.PanelControl15.Controls.Add(Me.GroupControl7)
        resources.ApplyResources(Me.PanelControl15, "PanelControl15")
        Me.PanelControl15.Name = "PanelControl15"
        '
        'PanelControl23
        '
        Me.PanelControl23.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PanelControl23.Appearance.Options.UseBackColor = True
        Me.PanelControl23.Controls.Add(Me.picCover)
        Me.PanelControl23.Controls.Add(Me.LabelControl14)
        resources.ApplyResources(Me.PanelControl23, "PanelControl23")
        Me.PanelControl23.Name = "PanelControl23"
        '
        'picCover
        '
        Me.picCover.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.picCover, "picCover")
        Me.picCover.EditValue = My.Resources.Resources.e_form_1b1
        Me.picCover.MenuManager = Me.RibbonControl1
        Me.picCover.Name = "picCover"
        Me.picCover.Properties.AllowFocused = False
        Me.picCover.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picCover.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'LabelControl14
        '
        Me.LabelControl14.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelControl14.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.LabelControl14, "LabelControl14")
        Me.LabelControl14.Name = "LabelControl14"
        '
        'GroupControl10
        '
        Me.GroupControl10.Controls.Add(Me.gdVersionNotes)
        resources.ApplyResources(Me.GroupControl10, "GroupControl10")
        Me.GroupControl10.Name = "GroupControl10"
        '
        'gdVersionNotes
        '
        resources.ApplyResources(Me.gdVersionNotes, "gdVersionNotes")
        Me.gdVersionNotes.MainView = Me.gvVersionNotes
        Me.gdVersionNotes.Name = "gdVersionNotes"
        Me.gdVersionNotes.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvVersionNotes, Me.GridView10, Me.GridView11})
        '
        'gvVersionNotes
        '
        Me.gvVersionNotes.GridControl = Me.gdVersionNotes
        Me.gvVersionNotes.Name = "gvVersionNotes"
        Me.gvVersionNotes.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvVersionNotes.OptionsCustomization.AllowColumnMoving = False
        Me.gvVersionNotes.OptionsCustomization.AllowFilter = False
        Me.gvVersionNotes.OptionsCustomization.AllowGroup = False
        Me.gvVersionNotes.OptionsMenu.EnableColumnMenu = False
        Me.gvVersionNotes.OptionsMenu.EnableFooterMenu = False
        Me.gvVersionNotes.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvVersionNotes.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvVersionNotes.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvVersionNotes.OptionsView.ShowGroupPanel = False
        Me.gvVersionNotes.OptionsView.ShowIndicator = False
        '
        'GridView10
        '
        Me.GridView10.GridControl = Me.gdVersionNotes
        Me.GridView10.Name = "GridView10"
        '
        'GridView11
        '
        Me.GridView11.GridControl = Me.gdVersionNotes
        Me.GridView11.Name = "GridView11"
        '
        'GroupControl7
        '
        Me.GroupControl7.Controls.Add(Me.btnDeleteCategory)
        Me.GroupControl7.Controls.Add(Me.btnEditCategory)
        Me.GroupControl7.Controls.Add(Me.btnAddCategory)
        Me.GroupControl7.Controls.Add(Me.lkpCategory)
        Me.GroupControl7.Controls.Add(Me.LabelControl1)
        Me.GroupControl7.Controls.Add(Me.lblVersion)
        Me.GroupControl7.Controls.Add(Me.rdgPublishMode)
        Me.GroupControl7.Controls.Add(Me.LabelControl10)
        Me.GroupControl7.Controls.Add(Me.LabelControl13)
        Me.GroupControl7.Controls.Add(Me.LabelControl9)
        Me.GroupControl7.Controls.Add(Me.LabelControl8)
        Me.GroupControl7.Controls.Add(Me.txtFname)
        Me.GroupControl7.Controls.Add(Me.memoDesc)
        resources.ApplyResources(Me.GroupControl7, "GroupControl7")
        Me.GroupControl7.Name = "GroupControl7"
        '
        'btnDeleteCategory
        '
        resources.ApplyResources(Me.btnDeleteCategory, "btnDeleteCategory")
        Me.btnDeleteCategory.ImageOptions.Image = My.Resources.Resources.cross_script
        Me.btnDeleteCategory.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btnDeleteCategory.Name = "btnDeleteCategory"
        '
        'btnEditCategory
        '
        resources.ApplyResources(Me.btnEditCategory, "btnEditCategory")
        Me.btnEditCategory.ImageOptions.Image = My.Resources.Resources.notep_16
        Me.btnEditCategory.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btnEditCategory.Name = "btnEditCategory"
        '
        'btnAddCategory
        '
        resources.ApplyResources(Me.btnAddCategory, "btnAddCategory")
        Me.btnAddCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAddCategory.ImageOptions.Image = My.Resources.Resources.task_add
        Me.btnAddCategory.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btnAddCategory.Name = "btnAddCategory"
        '
        'lkpCategory
        '
        resources.ApplyResources(Me.lkpCategory, "lkpCategory")
        Me.lkpCategory.MenuManager = Me.RibbonControl1
        Me.lkpCategory.Name = "lkpCategory"
        Me.lkpCategory.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpCategory.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpCategory.Properties.NullText = resources.GetString("lkpCategory.Properties.NullText")
        Me.lkpCategory.Properties.PopupSizeable = False
        Me.lkpCategory.Properties.PopupWidth = 500
        Me.lkpCategory.Properties.SearchMode = DevExpress.XtraEditors.Controls.SearchMode.OnlyInPopup
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'lblVersion
        '
        resources.ApplyResources(Me.lblVersion, "lblVersion")
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.UseMnemonic = False
        '
        'rdgPublishMode
        '
        resources.ApplyResources(Me.rdgPublishMode, "rdgPublishMode")
        Me.rdgPublishMode.MenuManager = Me.RibbonControl1
        Me.rdgPublishMode.Name = "rdgPublishMode"
        Me.rdgPublishMode.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdgPublishMode.Properties.Appearance.Options.UseBackColor = True
        Me.rdgPublishMode.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdgPublishMode.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetString("rdgPublishMode.Properties.Items"), resources.GetString("rdgPublishMode.Properties.Items1"), CType(resources.GetObject("rdgPublishMode.Properties.Items2"), Boolean), resources.GetString("rdgPublishMode.Properties.Items3")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetString("rdgPublishMode.Properties.Items4"), resources.GetString("rdgPublishMode.Properties.Items5"), CType(resources.GetObject("rdgPublishMode.Properties.Items6"), Boolean), resources.GetString("rdgPublishMode.Properties.Items7"))})
        '
        'LabelControl10
        '
        resources.ApplyResources(Me.LabelControl10, "LabelControl10")
        Me.LabelControl10.Name = "LabelControl10"
        '
        'LabelControl13
        '
        resources.ApplyResources(Me.LabelControl13, "LabelControl13")
        Me.LabelControl13.Name = "LabelControl13"
        '
        'LabelControl9
        '
        resources.ApplyResources(Me.LabelControl9, "LabelControl9")
        Me.LabelControl9.Name = "LabelControl9"
        '
        'LabelControl8
        '
        resources.ApplyResources(Me.LabelControl8, "LabelControl8")
        Me.LabelControl8.Name = "LabelControl8"
        '
        'txtFname
        '
        resources.ApplyResources(Me.txtFname, "txtFname")
        Me.txtFname.Name = "txtFname"
        Me.txtFname.Properties.MaxLength = 100
        '
        'memoDesc
        '
        resources.ApplyResources(Me.memoDesc, "memoDesc")
        Me.memoDesc.Name = "memoDesc"
        Me.memoDesc.Properties.MaxLength = 500
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.PictureEdit5)
        Me.Panel3.Controls.Add(Me.LabelControl12)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'PictureEdit5
        '
        resources.ApplyResources(Me.PictureEdit5, "PictureEdit5")
        Me.PictureEdit5.Name = "PictureEdit5"
        Me.PictureEdit5.Properties.AllowFocused = False
        Me.PictureEdit5.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit5.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit5.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit5.Properties.ShowMenu = False
        '
        'LabelControl12
        '
        Me.LabelControl12.Appearance.Font = CType(resources.GetObject("LabelControl12.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl12.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.LabelControl12, "LabelControl12")
        Me.LabelControl12.Name = "LabelControl12"
        '
        'PanelControl16
        '
        Me.PanelControl16.Appearance.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelControl16.Appearance.Options.UseBackColor = True
        Me.PanelControl16.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.PanelControl16.Controls.Add(Me.btnNextGeneral)
        resources.ApplyResources(Me.PanelControl16, "PanelControl16")
        Me.PanelControl16.Name = "PanelControl16"
        '
        'btnNextGeneral
        '
        resources.ApplyResources(Me.btnNextGeneral, "btnNextGeneral")
        Me.btnNextGeneral.Name = "btnNextGeneral"
        '
        'tpFormTemplate
        '
        Me.tpFormTemplate.Controls.Add(Me.PanelControl6)
        Me.tpFormTemplate.Controls.Add(Me.pnlNavigate)
        Me.tpFormTemplate.Controls.Add(Me.Panel1)
        Me.tpFormTemplate.Name = "tpFormTemplate"
        resources.ApplyResources(Me.tpFormTemplate, "tpFormTemplate")
        '
        'PanelControl6
        '
        Me.PanelControl6.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl6.Controls.Add(Me.pnlGrid)
        resources.ApplyResources(Me.PanelControl6, "PanelControl6")
        Me.PanelControl6.Name = "PanelControl6"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureEdit6)
        Me.Panel1.Controls.Add(Me.LabelControl15)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'PictureEdit6
        '
        resources.ApplyResources(Me.PictureEdit6, "PictureEdit6")
        Me.PictureEdit6.Name = "PictureEdit6"
        Me.PictureEdit6.Properties.AllowFocused = False
        Me.PictureEdit6.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit6.Properties.ShowMenu = False
        Me.PictureEdit6.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'LabelControl15
        '
        Me.LabelControl15.Appearance.Font = CType(resources.GetObject("LabelControl15.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl15.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.LabelControl15, "LabelControl15")
        Me.LabelControl15.Name = "LabelControl15"
        '
        'tpWordTemplate
        '
        Me.tpWordTemplate.Controls.Add(Me.PanelControl7)
        Me.tpWordTemplate.Controls.Add(Me.Panel2)
        Me.tpWordTemplate.Name = "tpWordTemplate"
        resources.ApplyResources(Me.tpWordTemplate, "tpWordTemplate")
        '
        'PanelControl7
        '
        Me.PanelControl7.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl7.Controls.Add(Me.pnlExcel)
        Me.PanelControl7.Controls.Add(Me.pnlWord)
        Me.PanelControl7.Controls.Add(Me.RibbonControl1)
        Me.PanelControl7.Controls.Add(Me.PanelControl10)
        Me.PanelControl7.Controls.Add(Me.PanelControl8)
        resources.ApplyResources(Me.PanelControl7, "PanelControl7")
        Me.PanelControl7.Name = "PanelControl7"
        '
        'pnlExcel
        '
        Me.pnlExcel.Controls.Add(Me.SpreadsheetControl1)
        resources.ApplyResources(Me.pnlExcel, "pnlExcel")
        Me.pnlExcel.Name = "pnlExcel"
        '
        'SpreadsheetControl1
        '
        resources.ApplyResources(Me.SpreadsheetControl1, "SpreadsheetControl1")
        Me.SpreadsheetControl1.MenuManager = Me.RibbonControl1
        Me.SpreadsheetControl1.Name = "SpreadsheetControl1"
        '
        'pnlWord
        '
        Me.pnlWord.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlWord.Controls.Add(Me.RichEditControl1)
        resources.ApplyResources(Me.pnlWord, "pnlWord")
        Me.pnlWord.Name = "pnlWord"
        '
        'RichEditControl1
        '
        Me.RichEditControl1.CausesValidation = False
        Me.RichEditControl1.Cursor = System.Windows.Forms.Cursors.AppStarting
        resources.ApplyResources(Me.RichEditControl1, "RichEditControl1")
        Me.RichEditControl1.MenuManager = Me.RibbonControl1
        Me.RichEditControl1.Name = "RichEditControl1"
        Me.RichEditControl1.Options.HorizontalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Me.RichEditControl1.Options.VerticalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        '
        'PanelControl10
        '
        Me.PanelControl10.Appearance.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelControl10.Appearance.Options.UseBackColor = True
        Me.PanelControl10.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.PanelControl10.Controls.Add(Me.btnNext2)
        Me.PanelControl10.Controls.Add(Me.btnPrevious)
        Me.PanelControl10.Controls.Add(Me.btnSave)
        resources.ApplyResources(Me.PanelControl10, "PanelControl10")
        Me.PanelControl10.Name = "PanelControl10"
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
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        '
        'PanelControl8
        '
        Me.PanelControl8.Controls.Add(Me.btnClear)
        Me.PanelControl8.Controls.Add(Me.txtWordFilename)
        Me.PanelControl8.Controls.Add(Me.btnBrowseWordFile)
        Me.PanelControl8.Controls.Add(Me.LabelControl2)
        resources.ApplyResources(Me.PanelControl8, "PanelControl8")
        Me.PanelControl8.Name = "PanelControl8"
        '
        'btnClear
        '
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.ImageOptions.Image = My.Resources.Resources.cross_script
        Me.btnClear.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btnClear.Name = "btnClear"
        '
        'txtWordFilename
        '
        resources.ApplyResources(Me.txtWordFilename, "txtWordFilename")
        Me.txtWordFilename.Name = "txtWordFilename"
        '
        'btnBrowseWordFile
        '
        resources.ApplyResources(Me.btnBrowseWordFile, "btnBrowseWordFile")
        Me.btnBrowseWordFile.Name = "btnBrowseWordFile"
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LabelControl16)
        Me.Panel2.Controls.Add(Me.PictureEdit4)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'LabelControl16
        '
        Me.LabelControl16.Appearance.Font = CType(resources.GetObject("LabelControl16.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl16.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.LabelControl16, "LabelControl16")
        Me.LabelControl16.Name = "LabelControl16"
        '
        'PictureEdit4
        '
        Me.PictureEdit4.EditValue = My.Resources.Resources.step_3
        resources.ApplyResources(Me.PictureEdit4, "PictureEdit4")
        Me.PictureEdit4.Name = "PictureEdit4"
        Me.PictureEdit4.Properties.AllowFocused = False
        Me.PictureEdit4.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit4.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit4.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit4.Properties.ShowMenu = False
        '
        'tpOtherSettings
        '
        Me.tpOtherSettings.Controls.Add(Me.PanelControl13)
        Me.tpOtherSettings.Controls.Add(Me.PanelControl12)
        Me.tpOtherSettings.Name = "tpOtherSettings"
        resources.ApplyResources(Me.tpOtherSettings, "tpOtherSettings")
        '
        'PanelControl13
        '
        Me.PanelControl13.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl13.Controls.Add(Me.PanelControl17)
        resources.ApplyResources(Me.PanelControl13, "PanelControl13")
        Me.PanelControl13.Name = "PanelControl13"
        '
        'PanelControl17
        '
        Me.PanelControl17.Appearance.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelControl17.Appearance.Options.UseBackColor = True
        Me.PanelControl17.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.PanelControl17.Controls.Add(Me.Panel4)
        Me.PanelControl17.Controls.Add(Me.GroupControl6)
        Me.PanelControl17.Controls.Add(Me.GroupControl2)
        Me.PanelControl17.Controls.Add(Me.GroupControl1)
        Me.PanelControl17.Controls.Add(Me.GroupControl3)
        Me.PanelControl17.Controls.Add(Me.GroupControl5)
        Me.PanelControl17.Controls.Add(Me.GroupControl4)
        resources.ApplyResources(Me.PanelControl17, "PanelControl17")
        Me.PanelControl17.Name = "PanelControl17"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.LabelControl11)
        Me.Panel4.Controls.Add(Me.PictureEdit1)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'LabelControl11
        '
        Me.LabelControl11.Appearance.Font = CType(resources.GetObject("LabelControl11.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl11.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.LabelControl11, "LabelControl11")
        Me.LabelControl11.Name = "LabelControl11"
        '
        'PictureEdit1
        '
        Me.PictureEdit1.EditValue = My.Resources.Resources.step_4
        resources.ApplyResources(Me.PictureEdit1, "PictureEdit1")
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Properties.AllowFocused = False
        Me.PictureEdit1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit1.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit1.Properties.ShowMenu = False
        '
        'GroupControl6
        '
        Me.GroupControl6.Controls.Add(Me.drpFilename)
        Me.GroupControl6.Controls.Add(Me.txtOrgFileName)
        Me.GroupControl6.Controls.Add(Me.LabelControl3)
        resources.ApplyResources(Me.GroupControl6, "GroupControl6")
        Me.GroupControl6.Name = "GroupControl6"
        '
        'drpFilename
        '
        Me.drpFilename.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.drpFilename.DropDownControl = Me.DynamicMenu
        resources.ApplyResources(Me.drpFilename, "drpFilename")
        Me.drpFilename.Name = "drpFilename"
        Me.drpFilename.Tag = "FILE"
        '
        'DynamicMenu
        '
        Me.DynamicMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.barFolderSep), New DevExpress.XtraBars.LinkPersistInfo(Me.barDate), New DevExpress.XtraBars.LinkPersistInfo(Me.barTime), New DevExpress.XtraBars.LinkPersistInfo(Me.barfldMenu), New DevExpress.XtraBars.LinkPersistInfo(Me.barCategoryList)})
        Me.DynamicMenu.Manager = Me.BarManager1
        Me.DynamicMenu.Name = "DynamicMenu"
        '
        'barFolderSep
        '
        resources.ApplyResources(Me.barFolderSep, "barFolderSep")
        Me.barFolderSep.Id = 2
        Me.barFolderSep.Name = "barFolderSep"
        Me.barFolderSep.Tag = "\- Folder Separator"
        '
        'barDate
        '
        resources.ApplyResources(Me.barDate, "barDate")
        Me.barDate.Id = 0
        Me.barDate.Name = "barDate"
        '
        'barTime
        '
        resources.ApplyResources(Me.barTime, "barTime")
        Me.barTime.Id = 1
        Me.barTime.Name = "barTime"
        '
        'barfldMenu
        '
        resources.ApplyResources(Me.barfldMenu, "barfldMenu")
        Me.barfldMenu.Id = 3
        Me.barfldMenu.Name = "barfldMenu"
        '
        'barCategoryList
        '
        resources.ApplyResources(Me.barCategoryList, "barCategoryList")
        Me.barCategoryList.Id = 5
        Me.barCategoryList.Name = "barCategoryList"
        '
        'BarManager1
        '
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.barDate, Me.barTime, Me.barFolderSep, Me.barfldMenu, Me.barMakeCurrentVersion, Me.barCategoryList})
        Me.BarManager1.MaxItemId = 6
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
        'barMakeCurrentVersion
        '
        resources.ApplyResources(Me.barMakeCurrentVersion, "barMakeCurrentVersion")
        Me.barMakeCurrentVersion.Id = 4
        Me.barMakeCurrentVersion.Name = "barMakeCurrentVersion"
        '
        'txtOrgFileName
        '
        resources.ApplyResources(Me.txtOrgFileName, "txtOrgFileName")
        Me.txtOrgFileName.MenuManager = Me.RibbonControl1
        Me.txtOrgFileName.Name = "txtOrgFileName"
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'GroupControl2
        '
        Me.GroupControl2.Controls.Add(Me.chkPublicLink)
        Me.GroupControl2.Controls.Add(Me.chkAllowExtUser)
        Me.GroupControl2.Controls.Add(Me.LabelControl5)
        Me.GroupControl2.Controls.Add(Me.DvAttachment1)
        resources.ApplyResources(Me.GroupControl2, "GroupControl2")
        Me.GroupControl2.Name = "GroupControl2"
        '
        'chkPublicLink
        '
        resources.ApplyResources(Me.chkPublicLink, "chkPublicLink")
        Me.chkPublicLink.MenuManager = Me.RibbonControl1
        Me.chkPublicLink.Name = "chkPublicLink"
        Me.chkPublicLink.Properties.Caption = resources.GetString("chkPublicLink.Properties.Caption")
        '
        'chkAllowExtUser
        '
        resources.ApplyResources(Me.chkAllowExtUser, "chkAllowExtUser")
        Me.chkAllowExtUser.MenuManager = Me.RibbonControl1
        Me.chkAllowExtUser.Name = "chkAllowExtUser"
        Me.chkAllowExtUser.Properties.Caption = resources.GetString("chkAllowExtUser.Properties.Caption")
        '
        'LabelControl5
        '
        resources.ApplyResources(Me.LabelControl5, "LabelControl5")
        Me.LabelControl5.Name = "LabelControl5"
        '
        'DvAttachment1
        '
        resources.ApplyResources(Me.DvAttachment1, "DvAttachment1")
        Me.DvAttachment1.AllowDelete = True
        Me.DvAttachment1.BackColor = System.Drawing.SystemColors.Control
        Me.DvAttachment1.ConnectionString = ""
        Me.DvAttachment1.ControlUseAt = CType(1, dvAttachment.dvAttachment.UseAt)
        Me.DvAttachment1.InnerBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.DvAttachment1.InstanceID = 0
        Me.DvAttachment1.IsAllowExternalUser = False
        Me.DvAttachment1.IsAllowReadOnlyUser = True
        Me.DvAttachment1.IsTriggeredByUser = False
        Me.DvAttachment1.Name = "DvAttachment1"
        Me.DvAttachment1.ShowDynamicIndexUser = True
        Me.DvAttachment1.ShowItemBorder = False
        Me.DvAttachment1.ShowItemList = True
        Me.DvAttachment1.ShowLinkButton = True
        Me.DvAttachment1.ShowOnlyInitiator = False
        Me.DvAttachment1.ShowSelectAll = True
        Me.DvAttachment1.ShowWorkflowUser = False
        Me.DvAttachment1.UserControlMode = CType(1, dvAttachment.dvAttachment.BrowseMode)
        Me.DvAttachment1.UserID = Nothing
        Me.DvAttachment1.WorkflowID = ""
        '
        'GroupControl1
        '
        Me.GroupControl1.Appearance.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GroupControl1.Appearance.Options.UseBackColor = True
        Me.GroupControl1.Controls.Add(Me.chkSaveOriginal)
        Me.GroupControl1.Controls.Add(Me.rbnDocumentSaveType)
        resources.ApplyResources(Me.GroupControl1, "GroupControl1")
        Me.GroupControl1.Name = "GroupControl1"
        '
        'chkSaveOriginal
        '
        resources.ApplyResources(Me.chkSaveOriginal, "chkSaveOriginal")
        Me.chkSaveOriginal.MenuManager = Me.RibbonControl1
        Me.chkSaveOriginal.Name = "chkSaveOriginal"
        Me.chkSaveOriginal.Properties.Caption = resources.GetString("chkSaveOriginal.Properties.Caption")
        '
        'rbnDocumentSaveType
        '
        resources.ApplyResources(Me.rbnDocumentSaveType, "rbnDocumentSaveType")
        Me.rbnDocumentSaveType.MenuManager = Me.RibbonControl1
        Me.rbnDocumentSaveType.Name = "rbnDocumentSaveType"
        Me.rbnDocumentSaveType.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rbnDocumentSaveType.Properties.Appearance.Options.UseBackColor = True
        Me.rbnDocumentSaveType.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rbnDocumentSaveType.Properties.Columns = 1
        Me.rbnDocumentSaveType.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rbnDocumentSaveType.Properties.Items"), resources.GetString("rbnDocumentSaveType.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rbnDocumentSaveType.Properties.Items2"), resources.GetString("rbnDocumentSaveType.Properties.Items3"))})
        '
        'GroupControl3
        '
        Me.GroupControl3.Controls.Add(Me.drpFolderName)
        Me.GroupControl3.Controls.Add(Me.btnDestFolder)
        Me.GroupControl3.Controls.Add(Me.rbnSaveDestFolder)
        resources.ApplyResources(Me.GroupControl3, "GroupControl3")
        Me.GroupControl3.Name = "GroupControl3"
        '
        'drpFolderName
        '
        Me.drpFolderName.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.drpFolderName.DropDownControl = Me.DynamicMenu
        resources.ApplyResources(Me.drpFolderName, "drpFolderName")
        Me.drpFolderName.Name = "drpFolderName"
        Me.drpFolderName.Tag = "FOLDER"
        '
        'btnDestFolder
        '
        resources.ApplyResources(Me.btnDestFolder, "btnDestFolder")
        Me.btnDestFolder.MenuManager = Me.RibbonControl1
        Me.btnDestFolder.Name = "btnDestFolder"
        Me.btnDestFolder.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'rbnSaveDestFolder
        '
        resources.ApplyResources(Me.rbnSaveDestFolder, "rbnSaveDestFolder")
        Me.rbnSaveDestFolder.MenuManager = Me.RibbonControl1
        Me.rbnSaveDestFolder.Name = "rbnSaveDestFolder"
        Me.rbnSaveDestFolder.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rbnSaveDestFolder.Properties.Appearance.Options.UseBackColor = True
        Me.rbnSaveDestFolder.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rbnSaveDestFolder.Properties.Columns = 1
        Me.rbnSaveDestFolder.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rbnSaveDestFolder.Properties.Items"), resources.GetString("rbnSaveDestFolder.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rbnSaveDestFolder.Properties.Items2"), resources.GetString("rbnSaveDestFolder.Properties.Items3"))})
        '
        'GroupControl5
        '
        Me.GroupControl5.Controls.Add(Me.LabelControl4)
        Me.GroupControl5.Controls.Add(Me.dvAttachTo)
        resources.ApplyResources(Me.GroupControl5, "GroupControl5")
        Me.GroupControl5.Name = "GroupControl5"
        '
        'LabelControl4
        '
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Name = "LabelControl4"
        '
        'dvAttachTo
        '
        resources.ApplyResources(Me.dvAttachTo, "dvAttachTo")
        Me.dvAttachTo.AllowDelete = True
        Me.dvAttachTo.BackColor = System.Drawing.SystemColors.Control
        Me.dvAttachTo.ConnectionString = ""
        Me.dvAttachTo.ControlUseAt = CType(1, dvAttachment.dvAttachment.UseAt)
        Me.dvAttachTo.InnerBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.dvAttachTo.InstanceID = 0
        Me.dvAttachTo.IsAllowExternalUser = False
        Me.dvAttachTo.IsAllowReadOnlyUser = True
        Me.dvAttachTo.IsTriggeredByUser = False
        Me.dvAttachTo.Name = "dvAttachTo"
        Me.dvAttachTo.ShowDynamicIndexUser = True
        Me.dvAttachTo.ShowItemBorder = False
        Me.dvAttachTo.ShowItemList = True
        Me.dvAttachTo.ShowLinkButton = True
        Me.dvAttachTo.ShowOnlyInitiator = False
        Me.dvAttachTo.ShowSelectAll = True
        Me.dvAttachTo.ShowWorkflowUser = False
        Me.dvAttachTo.UserControlMode = CType(1, dvAttachment.dvAttachment.BrowseMode)
        Me.dvAttachTo.UserID = Nothing
        Me.dvAttachTo.WorkflowID = ""
        '
        'GroupControl4
        '
        Me.GroupControl4.Controls.Add(Me.LabelControl6)
        Me.GroupControl4.Controls.Add(Me.cmbOperator)
        Me.GroupControl4.Controls.Add(Me.chkAttachSize)
        Me.GroupControl4.Controls.Add(Me.chkAttType)
        Me.GroupControl4.Controls.Add(Me.txtAttType)
        Me.GroupControl4.Controls.Add(Me.txtAttachSize)
        Me.GroupControl4.Controls.Add(Me.chlAppendToPDF)
        Me.GroupControl4.Controls.Add(Me.LabelControl7)
        resources.ApplyResources(Me.GroupControl4, "GroupControl4")
        Me.GroupControl4.Name = "GroupControl4"
        '
        'LabelControl6
        '
        resources.ApplyResources(Me.LabelControl6, "LabelControl6")
        Me.LabelControl6.Name = "LabelControl6"
        '
        'cmbOperator
        '
        resources.ApplyResources(Me.cmbOperator, "cmbOperator")
        Me.cmbOperator.MenuManager = Me.RibbonControl1
        Me.cmbOperator.Name = "cmbOperator"
        Me.cmbOperator.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbOperator.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbOperator.Properties.Items.AddRange(New Object() {resources.GetString("cmbOperator.Properties.Items"), resources.GetString("cmbOperator.Properties.Items1"), resources.GetString("cmbOperator.Properties.Items2")})
        '
        'chkAttachSize
        '
        resources.ApplyResources(Me.chkAttachSize, "chkAttachSize")
        Me.chkAttachSize.MenuManager = Me.RibbonControl1
        Me.chkAttachSize.Name = "chkAttachSize"
        Me.chkAttachSize.Properties.Caption = resources.GetString("chkAttachSize.Properties.Caption")
        '
        'chkAttType
        '
        resources.ApplyResources(Me.chkAttType, "chkAttType")
        Me.chkAttType.MenuManager = Me.RibbonControl1
        Me.chkAttType.Name = "chkAttType"
        Me.chkAttType.Properties.Caption = resources.GetString("chkAttType.Properties.Caption")
        '
        'txtAttType
        '
        resources.ApplyResources(Me.txtAttType, "txtAttType")
        Me.txtAttType.MenuManager = Me.RibbonControl1
        Me.txtAttType.Name = "txtAttType"
        '
        'txtAttachSize
        '
        resources.ApplyResources(Me.txtAttachSize, "txtAttachSize")
        Me.txtAttachSize.MenuManager = Me.RibbonControl1
        Me.txtAttachSize.Name = "txtAttachSize"
        '
        'chlAppendToPDF
        '
        resources.ApplyResources(Me.chlAppendToPDF, "chlAppendToPDF")
        Me.chlAppendToPDF.MenuManager = Me.RibbonControl1
        Me.chlAppendToPDF.Name = "chlAppendToPDF"
        Me.chlAppendToPDF.Properties.Caption = resources.GetString("chlAppendToPDF.Properties.Caption")
        '
        'LabelControl7
        '
        Me.LabelControl7.Appearance.Font = CType(resources.GetObject("LabelControl7.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl7.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.LabelControl7, "LabelControl7")
        Me.LabelControl7.Name = "LabelControl7"
        '
        'PanelControl12
        '
        Me.PanelControl12.Appearance.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelControl12.Appearance.Options.UseBackColor = True
        Me.PanelControl12.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.PanelControl12.Controls.Add(Me.chkCreateNewVersion)
        Me.PanelControl12.Controls.Add(Me.btnPrevious2)
        Me.PanelControl12.Controls.Add(Me.btnFinalSave)
        resources.ApplyResources(Me.PanelControl12, "PanelControl12")
        Me.PanelControl12.Name = "PanelControl12"
        '
        'chkCreateNewVersion
        '
        resources.ApplyResources(Me.chkCreateNewVersion, "chkCreateNewVersion")
        Me.chkCreateNewVersion.MenuManager = Me.RibbonControl1
        Me.chkCreateNewVersion.Name = "chkCreateNewVersion"
        Me.chkCreateNewVersion.Properties.Caption = resources.GetString("chkCreateNewVersion.Properties.Caption")
        '
        'btnPrevious2
        '
        resources.ApplyResources(Me.btnPrevious2, "btnPrevious2")
        Me.btnPrevious2.Name = "btnPrevious2"
        '
        'btnFinalSave
        '
        resources.ApplyResources(Me.btnFinalSave, "btnFinalSave")
        Me.btnFinalSave.Name = "btnFinalSave"
        '
        'fdWordTemplate
        '
        resources.ApplyResources(Me.fdWordTemplate, "fdWordTemplate")
        Me.fdWordTemplate.Tag = ""
        '
        'imgProfProp
        '
        resources.ApplyResources(Me.imgProfProp, "imgProfProp")
        Me.imgProfProp.ImageStream = CType(resources.GetObject("imgProfProp.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imgProfProp.Images.SetKeyName(0, "mallet.png")
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.AllowTextClipping = False
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        resources.ApplyResources(Me.RibbonPageGroup1, "RibbonPageGroup1")
        Me.RibbonPageGroup1.Visible = False
        '
        'lblDoumentProfile
        '
        resources.ApplyResources(Me.lblDoumentProfile, "lblDoumentProfile")
        Me.lblDoumentProfile.Name = "lblDoumentProfile"
        '
        'popUpVersion
        '
        Me.popUpVersion.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.barMakeCurrentVersion)})
        Me.popUpVersion.Manager = Me.BarManager1
        Me.popUpVersion.Name = "popUpVersion"
        '
        'dvEForms
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.lkpProfile)
        Me.Controls.Add(Me.lblDoumentProfile)
        Me.Controls.Add(Me.PanelControl5)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "dvEForms"
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlNavigate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNavigate.ResumeLayout(False)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.NavBarControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        CType(Me.pnlNavbar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNavbar.ResumeLayout(False)
        CType(Me.navControls, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGrid.ResumeLayout(False)
        CType(Me.pnlMainGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMainGrid.ResumeLayout(False)
        Me.XtraScrollableControl1.ResumeLayout(False)
        CType(Me.PanelControl19, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl19.ResumeLayout(False)
        CType(Me.txtFooter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlFormTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFormTitle.ResumeLayout(False)
        CType(Me.PanelControl18, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl18.ResumeLayout(False)
        CType(Me.picLogo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl14.ResumeLayout(False)
        CType(Me.txtFormTitle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl11.ResumeLayout(False)
        CType(Me.PanelControl5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl5.ResumeLayout(False)
        CType(Me.tcEForms, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcEForms.ResumeLayout(False)
        Me.tpGeneralInfo.ResumeLayout(False)
        CType(Me.PanelControl15, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl15.ResumeLayout(False)
        CType(Me.PanelControl23, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl23.ResumeLayout(False)
        CType(Me.picCover.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl10.ResumeLayout(False)
        CType(Me.gdVersionNotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvVersionNotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl7.ResumeLayout(False)
        Me.GroupControl7.PerformLayout()
        CType(Me.lkpCategory.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdgPublishMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFname.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.memoDesc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.PictureEdit5.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl16, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl16.ResumeLayout(False)
        Me.tpFormTemplate.ResumeLayout(False)
        CType(Me.PanelControl6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl6.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureEdit6.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpWordTemplate.ResumeLayout(False)
        CType(Me.PanelControl7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl7.ResumeLayout(False)
        Me.PanelControl7.PerformLayout()
        CType(Me.pnlExcel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlExcel.ResumeLayout(False)
        CType(Me.pnlWord, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlWord.ResumeLayout(False)
        CType(Me.PanelControl10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl10.ResumeLayout(False)
        CType(Me.PanelControl8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl8.ResumeLayout(False)
        Me.PanelControl8.PerformLayout()
        CType(Me.txtWordFilename.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PictureEdit4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpOtherSettings.ResumeLayout(False)
        CType(Me.PanelControl13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl13.ResumeLayout(False)
        CType(Me.PanelControl17, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl17.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl6.ResumeLayout(False)
        Me.GroupControl6.PerformLayout()
        CType(Me.DynamicMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOrgFileName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        CType(Me.chkPublicLink.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAllowExtUser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.chkSaveOriginal.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbnDocumentSaveType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3.ResumeLayout(False)
        CType(Me.btnDestFolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbnSaveDestFolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl5.ResumeLayout(False)
        Me.GroupControl5.PerformLayout()
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl4.ResumeLayout(False)
        Me.GroupControl4.PerformLayout()
        CType(Me.cmbOperator.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAttachSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAttType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAttType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAttachSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chlAppendToPDF.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl12.ResumeLayout(False)
        CType(Me.chkCreateNewVersion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgProfProp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popUpVersion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
