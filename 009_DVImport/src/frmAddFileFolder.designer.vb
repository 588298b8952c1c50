Partial Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddFileFolder))
        Dim OptionsSpelling1 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling2 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling3 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling4 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Me.gcsource = New DevExpress.XtraEditors.GroupControl()
        Me.chkImportDelete = New DevExpress.XtraEditors.CheckEdit()
        Me.chkOriSystem = New DevExpress.XtraEditors.CheckEdit()
        Me.cmdPath = New DevExpress.XtraEditors.ButtonEdit()
        Me.barViewer = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.StandaloneBarDockControl1 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.DockManager1 = New DevExpress.XtraBars.Docking.DockManager(Me.components)
        Me.dcpnlPreview = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanel1_Container = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.pnlView = New DevExpress.XtraEditors.PanelControl()
        Me.DvPDFViewer1 = New EvneTor.PDFViewer()
        Me.ValvoTix1 = New valvoTix.valvoTix()
        Me.imgViewer = New DevExpress.Utils.ImageCollection(Me.components)
        Me.bbiRotateLeft = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiRotateRight = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiZoonIn = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiZoomOut = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiAutoZoom = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiFitToScreen = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiPan = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiFirstPage = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiNextPage = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiPreviousPage = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiLastPage = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiWheel = New DevExpress.XtraBars.BarSubItem()
        Me.bbiPageChanging = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiPageScrolling = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiZoomChanging = New DevExpress.XtraBars.BarButtonItem()
        Me.popRename = New DevExpress.XtraBars.BarButtonItem()
        Me.popRemove = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnDutch = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnEnglish = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnFraktur = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnFrench = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnGerman = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnItalian = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnPolish = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnPortuguese = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnSpanish = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnVietnamese = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnTurkish = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnArabic = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnBulgarian = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnCatalan = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnCzech = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnChinese_Sim = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnChinese_Tra = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnDanish_Stan = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnDanish_Frak = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnGreek = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnFinnish = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnHebrew = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnCroatian = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnHindi = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnHungarian = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnIndonesian = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnJapanese = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnKorean = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnLatvian = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnLithuanian = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnNorwegian = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnRomanian = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnRussian = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnSlovak_Stan = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnSlovak_Frak = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnSlovenian = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnSwedish = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnSerbian = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnTagalog = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnThai = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnUkrainian = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnOCR = New DevExpress.XtraBars.BarButtonItem()
        Me.PopupOCRLang = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.lblPath = New DevExpress.XtraEditors.LabelControl()
        Me.chkOCR = New DevExpress.XtraEditors.CheckEdit()
        Me.txtVersionNote = New DevExpress.XtraEditors.TextEdit()
        Me.cmdCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdImport = New DevExpress.XtraEditors.SimpleButton()
        Me.rdgFiling = New DevExpress.XtraEditors.RadioGroup()
        Me.trvAdd = New DevExpress.XtraTreeList.TreeList()
        Me.Name_Tree = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.Path = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.Dir = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.FileFolder = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.toolTipsAddTree = New DevExpress.Utils.ToolTipController(Me.components)
        Me.grpProfProp = New DevExpress.XtraEditors.GroupControl()
        Me.gcpp = New DevExpress.XtraEditors.GroupControl()
        Me.btnApply = New DevExpress.XtraEditors.SimpleButton()
        Me.PropProf = New ProfileProperty.ProfileProperty()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.btnPreview = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.XtraScrollableControl1 = New DevExpress.XtraEditors.XtraScrollableControl()
        Me.DvFilenameTemplate1 = New dvFilenameTemplate.dvFilenameTemplate()
        Me.btnsavelocal = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.txtfilename = New DevExpress.XtraEditors.TextEdit()
        Me.txtDesc = New DevExpress.XtraEditors.TextEdit()
        Me.lblDescription = New DevExpress.XtraEditors.LabelControl()
        Me.cmbIcon = New DevExpress.XtraEditors.ImageComboBoxEdit()
        Me.lkupSection = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.lblWF = New DevExpress.XtraEditors.LabelControl()
        Me.lblSection = New DevExpress.XtraEditors.LabelControl()
        Me.lkupWF = New DevExpress.XtraEditors.LookUpEdit()
        Me.btnApplytoSubFolders = New DevExpress.XtraEditors.SimpleButton()
        Me.txtNotes = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.DvFilenameTemplateListing1 = New dvFilenameTemplateListing.dvFilenameTemplateListing()
        Me.pnlMain = New DevExpress.XtraEditors.PanelControl()
        Me.pnlmiddle = New DevExpress.XtraEditors.PanelControl()
        Me.splitLeft = New DevExpress.XtraEditors.SplitterControl()
        Me.pnlTree = New DevExpress.XtraEditors.PanelControl()
        Me.lblTreeBottomLine = New DevExpress.XtraEditors.LabelControl()
        Me.lblTreeTopLine = New DevExpress.XtraEditors.LabelControl()
        Me.pnlTreeBottom = New DevExpress.XtraEditors.PanelControl()
        Me.lblCount = New DevExpress.XtraEditors.LabelControl()
        Me.pnlTreeTop = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.btnAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.btnRemove = New DevExpress.XtraEditors.SimpleButton()
        Me.PopupRename = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.ImgFlag = New DevExpress.Utils.ImageCollection(Me.components)
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.DefaultLookAndFeel_Skins = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.SpellChecker1 = New DevExpress.XtraSpellChecker.SpellChecker(Me.components)
        CType(Me.gcsource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcsource.SuspendLayout()
        CType(Me.chkImportDelete.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkOriSystem.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barViewer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dcpnlPreview.SuspendLayout()
        Me.DockPanel1_Container.SuspendLayout()
        CType(Me.pnlView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlView.SuspendLayout()
        CType(Me.imgViewer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupOCRLang, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkOCR.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVersionNote.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdgFiling.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trvAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpProfProp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpProfProp.SuspendLayout()
        CType(Me.gcpp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcpp.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.XtraScrollableControl1.SuspendLayout()
        CType(Me.txtfilename.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDesc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbIcon.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkupSection.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkupWF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNotes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlmiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlmiddle.SuspendLayout()
        CType(Me.pnlTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTree.SuspendLayout()
        CType(Me.pnlTreeBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTreeBottom.SuspendLayout()
        CType(Me.pnlTreeTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTreeTop.SuspendLayout()
        CType(Me.PopupRename, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImgFlag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcsource
        '
        Me.gcsource.Controls.Add(Me.chkImportDelete)
        Me.gcsource.Controls.Add(Me.chkOriSystem)
        Me.gcsource.Controls.Add(Me.cmdPath)
        Me.gcsource.Controls.Add(Me.lblPath)
        Me.gcsource.Controls.Add(Me.chkOCR)
        Me.gcsource.Controls.Add(Me.txtVersionNote)
        Me.gcsource.Controls.Add(Me.cmdCancel)
        Me.gcsource.Controls.Add(Me.cmdImport)
        resources.ApplyResources(Me.gcsource, "gcsource")
        Me.gcsource.Name = "gcsource"
        Me.gcsource.ShowCaption = False
        '
        'chkImportDelete
        '
        resources.ApplyResources(Me.chkImportDelete, "chkImportDelete")
        Me.chkImportDelete.Name = "chkImportDelete"
        Me.chkImportDelete.Properties.Appearance.Options.UseTextOptions = True
        Me.chkImportDelete.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.chkImportDelete.Properties.AutoHeight = CType(resources.GetObject("chkImportDelete.Properties.AutoHeight"), Boolean)
        Me.chkImportDelete.Properties.Caption = resources.GetString("chkImportDelete.Properties.Caption")
        Me.chkImportDelete.Properties.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
        '
        'chkOriSystem
        '
        resources.ApplyResources(Me.chkOriSystem, "chkOriSystem")
        Me.chkOriSystem.Name = "chkOriSystem"
        Me.chkOriSystem.Properties.Appearance.Options.UseTextOptions = True
        Me.chkOriSystem.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.chkOriSystem.Properties.AutoHeight = CType(resources.GetObject("chkOriSystem.Properties.AutoHeight"), Boolean)
        Me.chkOriSystem.Properties.Caption = resources.GetString("chkOriSystem.Properties.Caption")
        Me.chkOriSystem.Properties.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
        '
        'cmdPath
        '
        resources.ApplyResources(Me.cmdPath, "cmdPath")
        Me.cmdPath.MenuManager = Me.barViewer
        Me.cmdPath.Name = "cmdPath"
        Me.cmdPath.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.cmdPath.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        '
        'barViewer
        '
        Me.barViewer.AllowCustomization = False
        Me.barViewer.AllowQuickCustomization = False
        Me.barViewer.AllowShowToolbarsPopup = False
        Me.barViewer.DockControls.Add(Me.barDockControlTop)
        Me.barViewer.DockControls.Add(Me.barDockControlBottom)
        Me.barViewer.DockControls.Add(Me.barDockControlLeft)
        Me.barViewer.DockControls.Add(Me.barDockControlRight)
        Me.barViewer.DockControls.Add(Me.StandaloneBarDockControl1)
        Me.barViewer.DockManager = Me.DockManager1
        Me.barViewer.Form = Me
        Me.barViewer.Images = Me.imgViewer
        Me.barViewer.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.bbiRotateLeft, Me.bbiRotateRight, Me.bbiZoonIn, Me.bbiZoomOut, Me.bbiAutoZoom, Me.bbiFitToScreen, Me.bbiPan, Me.bbiFirstPage, Me.bbiNextPage, Me.bbiPreviousPage, Me.bbiLastPage, Me.bbiWheel, Me.bbiPageChanging, Me.bbiPageScrolling, Me.bbiZoomChanging, Me.popRename, Me.popRemove, Me.tbtnDutch, Me.tbtnEnglish, Me.tbtnFraktur, Me.tbtnFrench, Me.tbtnGerman, Me.tbtnItalian, Me.tbtnPolish, Me.tbtnPortuguese, Me.tbtnSpanish, Me.tbtnVietnamese, Me.tbtnTurkish, Me.tbtnArabic, Me.tbtnBulgarian, Me.tbtnCatalan, Me.tbtnCzech, Me.tbtnChinese_Sim, Me.tbtnChinese_Tra, Me.tbtnDanish_Stan, Me.tbtnDanish_Frak, Me.tbtnGreek, Me.tbtnFinnish, Me.tbtnHebrew, Me.tbtnCroatian, Me.tbtnHindi, Me.tbtnHungarian, Me.tbtnIndonesian, Me.tbtnJapanese, Me.tbtnKorean, Me.tbtnLatvian, Me.tbtnLithuanian, Me.tbtnNorwegian, Me.tbtnRomanian, Me.tbtnRussian, Me.tbtnSlovak_Stan, Me.tbtnSlovak_Frak, Me.tbtnSlovenian, Me.tbtnSwedish, Me.tbtnSerbian, Me.tbtnTagalog, Me.tbtnThai, Me.tbtnUkrainian, Me.tbtnOCR})
        Me.barViewer.MaxItemId = 84
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        resources.ApplyResources(Me.barDockControlTop, "barDockControlTop")
        Me.barDockControlTop.Manager = Me.barViewer
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        resources.ApplyResources(Me.barDockControlBottom, "barDockControlBottom")
        Me.barDockControlBottom.Manager = Me.barViewer
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        resources.ApplyResources(Me.barDockControlLeft, "barDockControlLeft")
        Me.barDockControlLeft.Manager = Me.barViewer
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        resources.ApplyResources(Me.barDockControlRight, "barDockControlRight")
        Me.barDockControlRight.Manager = Me.barViewer
        '
        'StandaloneBarDockControl1
        '
        resources.ApplyResources(Me.StandaloneBarDockControl1, "StandaloneBarDockControl1")
        Me.StandaloneBarDockControl1.CausesValidation = False
        Me.StandaloneBarDockControl1.Manager = Me.barViewer
        Me.StandaloneBarDockControl1.Name = "StandaloneBarDockControl1"
        '
        'DockManager1
        '
        Me.DockManager1.Form = Me
        Me.DockManager1.HiddenPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.dcpnlPreview})
        Me.DockManager1.MenuManager = Me.barViewer
        Me.DockManager1.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "DevExpress.XtraBars.StandaloneBarDockControl", "System.Windows.Forms.MenuStrip", "System.Windows.Forms.StatusStrip", "System.Windows.Forms.StatusBar", "DevExpress.XtraBars.Ribbon.RibbonStatusBar", "DevExpress.XtraBars.Ribbon.RibbonControl", "DevExpress.XtraBars.Navigation.OfficeNavigationBar", "DevExpress.XtraBars.Navigation.TileNavPane", "DevExpress.XtraBars.TabFormControl", "DevExpress.XtraBars.FluentDesignSystem.FluentDesignFormControl", "DevExpress.XtraBars.ToolbarForm.ToolbarFormControl"})
        '
        'dcpnlPreview
        '
        Me.dcpnlPreview.Controls.Add(Me.DockPanel1_Container)
        Me.dcpnlPreview.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.dcpnlPreview.ID = New System.Guid("af6e4d23-adb6-4cf2-b13e-cb5c85fd601e")
        resources.ApplyResources(Me.dcpnlPreview, "dcpnlPreview")
        Me.dcpnlPreview.Name = "dcpnlPreview"
        Me.dcpnlPreview.Options.AllowDockBottom = False
        Me.dcpnlPreview.Options.AllowDockFill = False
        Me.dcpnlPreview.Options.AllowDockLeft = False
        Me.dcpnlPreview.Options.AllowDockTop = False
        Me.dcpnlPreview.Options.AllowFloating = False
        Me.dcpnlPreview.Options.FloatOnDblClick = False
        Me.dcpnlPreview.Options.ShowAutoHideButton = False
        Me.dcpnlPreview.Options.ShowCloseButton = False
        Me.dcpnlPreview.Options.ShowMaximizeButton = False
        Me.dcpnlPreview.Options.ShowMinimizeButton = False
        Me.dcpnlPreview.OriginalSize = New System.Drawing.Size(355, 200)
        Me.dcpnlPreview.SavedDock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.dcpnlPreview.SavedIndex = 0
        Me.dcpnlPreview.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        '
        'DockPanel1_Container
        '
        Me.DockPanel1_Container.Controls.Add(Me.pnlView)
        resources.ApplyResources(Me.DockPanel1_Container, "DockPanel1_Container")
        Me.DockPanel1_Container.Name = "DockPanel1_Container"
        '
        'pnlView
        '
        Me.pnlView.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlView.Controls.Add(Me.DvPDFViewer1)
        Me.pnlView.Controls.Add(Me.ValvoTix1)
        Me.pnlView.Controls.Add(Me.StandaloneBarDockControl1)
        resources.ApplyResources(Me.pnlView, "pnlView")
        Me.pnlView.Name = "pnlView"
        '
        'DvPDFViewer1
        '
        Me.DvPDFViewer1.ConnectionString = ""
        resources.ApplyResources(Me.DvPDFViewer1, "DvPDFViewer1")
        Me.DvPDFViewer1.DocumentLoadType = EvneTor.PDFViewer.DocLoadType.edmsProcess
        Me.DvPDFViewer1.FileID = Nothing
        Me.DvPDFViewer1.LookandFeel = Nothing
        Me.DvPDFViewer1.Name = "DvPDFViewer1"
        Me.DvPDFViewer1.ScaleFactor = 1.0R
        Me.DvPDFViewer1.ShowCaption = False
        Me.DvPDFViewer1.ShowDVCheckOutButton = False
        Me.DvPDFViewer1.ShowDVPrintButton = False
        Me.DvPDFViewer1.ShowDVSaveAsButton = False
        '
        'ValvoTix1
        '
        resources.ApplyResources(Me.ValvoTix1, "ValvoTix1")
        Me.ValvoTix1.ConnectionString = ""
        Me.ValvoTix1.DisableCheckOut = False
        Me.ValvoTix1.DocumentLoadType = GalbeRio.ModMain.DocLoadType.edmsProcess
        Me.ValvoTix1.FileID = Nothing
        Me.ValvoTix1.LookandFeel = Nothing
        Me.ValvoTix1.Name = "ValvoTix1"
        Me.ValvoTix1.ScaleFactor = 1.0R
        Me.ValvoTix1.ShowCaption = False
        '
        'imgViewer
        '
        Me.imgViewer.ImageStream = CType(resources.GetObject("imgViewer.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imgViewer.Images.SetKeyName(0, "FirstPage.png")
        Me.imgViewer.Images.SetKeyName(1, "LastPage.png")
        Me.imgViewer.Images.SetKeyName(2, "NextPage.png")
        Me.imgViewer.Images.SetKeyName(3, "Previous.png")
        Me.imgViewer.Images.SetKeyName(4, "rotate_left.png")
        Me.imgViewer.Images.SetKeyName(5, "rotate_right.png")
        Me.imgViewer.Images.SetKeyName(6, "zoom-1.png")
        Me.imgViewer.Images.SetKeyName(7, "zoom-2.png")
        Me.imgViewer.Images.SetKeyName(8, "Actual_Size_1.png")
        Me.imgViewer.Images.SetKeyName(9, "rubber_bandZoom.png")
        Me.imgViewer.Images.SetKeyName(10, "icon_pan.png")
        Me.imgViewer.Images.SetKeyName(11, "Delete.png")
        Me.imgViewer.Images.SetKeyName(12, "Scan_And_Insert_Pages (2).png")
        Me.imgViewer.Images.SetKeyName(13, "mouse-wheel.png")
        Me.imgViewer.Images.SetKeyName(14, "OCR_16.png")
        Me.imgViewer.Images.SetKeyName(15, "preview.png")
        '
        'bbiRotateLeft
        '
        resources.ApplyResources(Me.bbiRotateLeft, "bbiRotateLeft")
        Me.bbiRotateLeft.Id = 1
        Me.bbiRotateLeft.ImageOptions.ImageIndex = CType(resources.GetObject("bbiRotateLeft.ImageOptions.ImageIndex"), Integer)
        Me.bbiRotateLeft.Name = "bbiRotateLeft"
        '
        'bbiRotateRight
        '
        resources.ApplyResources(Me.bbiRotateRight, "bbiRotateRight")
        Me.bbiRotateRight.Id = 2
        Me.bbiRotateRight.ImageOptions.ImageIndex = CType(resources.GetObject("bbiRotateRight.ImageOptions.ImageIndex"), Integer)
        Me.bbiRotateRight.Name = "bbiRotateRight"
        '
        'bbiZoonIn
        '
        resources.ApplyResources(Me.bbiZoonIn, "bbiZoonIn")
        Me.bbiZoonIn.Id = 3
        Me.bbiZoonIn.ImageOptions.ImageIndex = CType(resources.GetObject("bbiZoonIn.ImageOptions.ImageIndex"), Integer)
        Me.bbiZoonIn.Name = "bbiZoonIn"
        '
        'bbiZoomOut
        '
        resources.ApplyResources(Me.bbiZoomOut, "bbiZoomOut")
        Me.bbiZoomOut.Id = 4
        Me.bbiZoomOut.ImageOptions.ImageIndex = CType(resources.GetObject("bbiZoomOut.ImageOptions.ImageIndex"), Integer)
        Me.bbiZoomOut.Name = "bbiZoomOut"
        '
        'bbiAutoZoom
        '
        resources.ApplyResources(Me.bbiAutoZoom, "bbiAutoZoom")
        Me.bbiAutoZoom.Id = 5
        Me.bbiAutoZoom.ImageOptions.ImageIndex = CType(resources.GetObject("bbiAutoZoom.ImageOptions.ImageIndex"), Integer)
        Me.bbiAutoZoom.Name = "bbiAutoZoom"
        '
        'bbiFitToScreen
        '
        resources.ApplyResources(Me.bbiFitToScreen, "bbiFitToScreen")
        Me.bbiFitToScreen.Id = 6
        Me.bbiFitToScreen.ImageOptions.ImageIndex = CType(resources.GetObject("bbiFitToScreen.ImageOptions.ImageIndex"), Integer)
        Me.bbiFitToScreen.Name = "bbiFitToScreen"
        '
        'bbiPan
        '
        resources.ApplyResources(Me.bbiPan, "bbiPan")
        Me.bbiPan.Id = 7
        Me.bbiPan.ImageOptions.ImageIndex = CType(resources.GetObject("bbiPan.ImageOptions.ImageIndex"), Integer)
        Me.bbiPan.Name = "bbiPan"
        '
        'bbiFirstPage
        '
        resources.ApplyResources(Me.bbiFirstPage, "bbiFirstPage")
        Me.bbiFirstPage.Id = 8
        Me.bbiFirstPage.ImageOptions.ImageIndex = CType(resources.GetObject("bbiFirstPage.ImageOptions.ImageIndex"), Integer)
        Me.bbiFirstPage.Name = "bbiFirstPage"
        '
        'bbiNextPage
        '
        resources.ApplyResources(Me.bbiNextPage, "bbiNextPage")
        Me.bbiNextPage.Id = 9
        Me.bbiNextPage.ImageOptions.ImageIndex = CType(resources.GetObject("bbiNextPage.ImageOptions.ImageIndex"), Integer)
        Me.bbiNextPage.Name = "bbiNextPage"
        '
        'bbiPreviousPage
        '
        resources.ApplyResources(Me.bbiPreviousPage, "bbiPreviousPage")
        Me.bbiPreviousPage.Id = 10
        Me.bbiPreviousPage.ImageOptions.ImageIndex = CType(resources.GetObject("bbiPreviousPage.ImageOptions.ImageIndex"), Integer)
        Me.bbiPreviousPage.Name = "bbiPreviousPage"
        '
        'bbiLastPage
        '
        resources.ApplyResources(Me.bbiLastPage, "bbiLastPage")
        Me.bbiLastPage.Id = 11
        Me.bbiLastPage.ImageOptions.ImageIndex = CType(resources.GetObject("bbiLastPage.ImageOptions.ImageIndex"), Integer)
        Me.bbiLastPage.Name = "bbiLastPage"
        '
        'bbiWheel
        '
        resources.ApplyResources(Me.bbiWheel, "bbiWheel")
        Me.bbiWheel.Id = 12
        Me.bbiWheel.ImageOptions.ImageIndex = CType(resources.GetObject("bbiWheel.ImageOptions.ImageIndex"), Integer)
        Me.bbiWheel.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiPageChanging), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiPageScrolling), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiZoomChanging)})
        Me.bbiWheel.Name = "bbiWheel"
        '
        'bbiPageChanging
        '
        Me.bbiPageChanging.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.bbiPageChanging, "bbiPageChanging")
        Me.bbiPageChanging.Id = 13
        Me.bbiPageChanging.Name = "bbiPageChanging"
        '
        'bbiPageScrolling
        '
        Me.bbiPageScrolling.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.bbiPageScrolling, "bbiPageScrolling")
        Me.bbiPageScrolling.Id = 14
        Me.bbiPageScrolling.Name = "bbiPageScrolling"
        '
        'bbiZoomChanging
        '
        Me.bbiZoomChanging.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.bbiZoomChanging, "bbiZoomChanging")
        Me.bbiZoomChanging.Id = 15
        Me.bbiZoomChanging.Name = "bbiZoomChanging"
        '
        'popRename
        '
        resources.ApplyResources(Me.popRename, "popRename")
        Me.popRename.Id = 18
        Me.popRename.Name = "popRename"
        '
        'popRemove
        '
        resources.ApplyResources(Me.popRemove, "popRemove")
        Me.popRemove.Id = 19
        Me.popRemove.Name = "popRemove"
        '
        'tbtnDutch
        '
        Me.tbtnDutch.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnDutch, "tbtnDutch")
        Me.tbtnDutch.Id = 33
        Me.tbtnDutch.Name = "tbtnDutch"
        Me.tbtnDutch.Tag = "Dutch"
        '
        'tbtnEnglish
        '
        Me.tbtnEnglish.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnEnglish, "tbtnEnglish")
        Me.tbtnEnglish.Id = 34
        Me.tbtnEnglish.Name = "tbtnEnglish"
        Me.tbtnEnglish.Tag = "English"
        '
        'tbtnFraktur
        '
        Me.tbtnFraktur.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnFraktur, "tbtnFraktur")
        Me.tbtnFraktur.Id = 35
        Me.tbtnFraktur.Name = "tbtnFraktur"
        Me.tbtnFraktur.Tag = "Fraktur"
        '
        'tbtnFrench
        '
        Me.tbtnFrench.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnFrench, "tbtnFrench")
        Me.tbtnFrench.Id = 36
        Me.tbtnFrench.Name = "tbtnFrench"
        Me.tbtnFrench.Tag = "French"
        '
        'tbtnGerman
        '
        Me.tbtnGerman.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnGerman, "tbtnGerman")
        Me.tbtnGerman.Id = 37
        Me.tbtnGerman.Name = "tbtnGerman"
        Me.tbtnGerman.Tag = "German"
        '
        'tbtnItalian
        '
        Me.tbtnItalian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnItalian, "tbtnItalian")
        Me.tbtnItalian.Id = 38
        Me.tbtnItalian.Name = "tbtnItalian"
        Me.tbtnItalian.Tag = "Italian"
        '
        'tbtnPolish
        '
        Me.tbtnPolish.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnPolish, "tbtnPolish")
        Me.tbtnPolish.Id = 39
        Me.tbtnPolish.Name = "tbtnPolish"
        Me.tbtnPolish.Tag = "Polish"
        '
        'tbtnPortuguese
        '
        Me.tbtnPortuguese.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnPortuguese, "tbtnPortuguese")
        Me.tbtnPortuguese.Id = 40
        Me.tbtnPortuguese.Name = "tbtnPortuguese"
        Me.tbtnPortuguese.Tag = "Portuguese"
        '
        'tbtnSpanish
        '
        Me.tbtnSpanish.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnSpanish, "tbtnSpanish")
        Me.tbtnSpanish.Id = 41
        Me.tbtnSpanish.Name = "tbtnSpanish"
        Me.tbtnSpanish.Tag = "Spanish"
        '
        'tbtnVietnamese
        '
        Me.tbtnVietnamese.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnVietnamese, "tbtnVietnamese")
        Me.tbtnVietnamese.Id = 42
        Me.tbtnVietnamese.Name = "tbtnVietnamese"
        Me.tbtnVietnamese.Tag = "Vietnamese"
        '
        'tbtnTurkish
        '
        Me.tbtnTurkish.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnTurkish, "tbtnTurkish")
        Me.tbtnTurkish.Id = 43
        Me.tbtnTurkish.Name = "tbtnTurkish"
        '
        'tbtnArabic
        '
        Me.tbtnArabic.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnArabic, "tbtnArabic")
        Me.tbtnArabic.Id = 44
        Me.tbtnArabic.Name = "tbtnArabic"
        '
        'tbtnBulgarian
        '
        Me.tbtnBulgarian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnBulgarian, "tbtnBulgarian")
        Me.tbtnBulgarian.Id = 45
        Me.tbtnBulgarian.Name = "tbtnBulgarian"
        '
        'tbtnCatalan
        '
        Me.tbtnCatalan.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnCatalan, "tbtnCatalan")
        Me.tbtnCatalan.Id = 46
        Me.tbtnCatalan.Name = "tbtnCatalan"
        '
        'tbtnCzech
        '
        Me.tbtnCzech.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnCzech, "tbtnCzech")
        Me.tbtnCzech.Id = 47
        Me.tbtnCzech.Name = "tbtnCzech"
        '
        'tbtnChinese_Sim
        '
        Me.tbtnChinese_Sim.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnChinese_Sim, "tbtnChinese_Sim")
        Me.tbtnChinese_Sim.Id = 48
        Me.tbtnChinese_Sim.Name = "tbtnChinese_Sim"
        '
        'tbtnChinese_Tra
        '
        Me.tbtnChinese_Tra.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnChinese_Tra, "tbtnChinese_Tra")
        Me.tbtnChinese_Tra.Id = 49
        Me.tbtnChinese_Tra.Name = "tbtnChinese_Tra"
        '
        'tbtnDanish_Stan
        '
        Me.tbtnDanish_Stan.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnDanish_Stan, "tbtnDanish_Stan")
        Me.tbtnDanish_Stan.Id = 50
        Me.tbtnDanish_Stan.Name = "tbtnDanish_Stan"
        '
        'tbtnDanish_Frak
        '
        Me.tbtnDanish_Frak.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnDanish_Frak, "tbtnDanish_Frak")
        Me.tbtnDanish_Frak.Id = 51
        Me.tbtnDanish_Frak.Name = "tbtnDanish_Frak"
        '
        'tbtnGreek
        '
        Me.tbtnGreek.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnGreek, "tbtnGreek")
        Me.tbtnGreek.Id = 52
        Me.tbtnGreek.Name = "tbtnGreek"
        '
        'tbtnFinnish
        '
        Me.tbtnFinnish.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnFinnish, "tbtnFinnish")
        Me.tbtnFinnish.Id = 53
        Me.tbtnFinnish.Name = "tbtnFinnish"
        '
        'tbtnHebrew
        '
        Me.tbtnHebrew.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnHebrew, "tbtnHebrew")
        Me.tbtnHebrew.Id = 54
        Me.tbtnHebrew.Name = "tbtnHebrew"
        '
        'tbtnCroatian
        '
        Me.tbtnCroatian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnCroatian, "tbtnCroatian")
        Me.tbtnCroatian.Id = 55
        Me.tbtnCroatian.Name = "tbtnCroatian"
        '
        'tbtnHindi
        '
        Me.tbtnHindi.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnHindi, "tbtnHindi")
        Me.tbtnHindi.Id = 56
        Me.tbtnHindi.Name = "tbtnHindi"
        '
        'tbtnHungarian
        '
        Me.tbtnHungarian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnHungarian, "tbtnHungarian")
        Me.tbtnHungarian.Id = 57
        Me.tbtnHungarian.Name = "tbtnHungarian"
        '
        'tbtnIndonesian
        '
        Me.tbtnIndonesian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnIndonesian, "tbtnIndonesian")
        Me.tbtnIndonesian.Id = 58
        Me.tbtnIndonesian.Name = "tbtnIndonesian"
        '
        'tbtnJapanese
        '
        Me.tbtnJapanese.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnJapanese, "tbtnJapanese")
        Me.tbtnJapanese.Id = 59
        Me.tbtnJapanese.Name = "tbtnJapanese"
        '
        'tbtnKorean
        '
        Me.tbtnKorean.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnKorean, "tbtnKorean")
        Me.tbtnKorean.Id = 60
        Me.tbtnKorean.Name = "tbtnKorean"
        '
        'tbtnLatvian
        '
        Me.tbtnLatvian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnLatvian, "tbtnLatvian")
        Me.tbtnLatvian.Id = 61
        Me.tbtnLatvian.Name = "tbtnLatvian"
        '
        'tbtnLithuanian
        '
        Me.tbtnLithuanian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnLithuanian, "tbtnLithuanian")
        Me.tbtnLithuanian.Id = 62
        Me.tbtnLithuanian.Name = "tbtnLithuanian"
        '
        'tbtnNorwegian
        '
        Me.tbtnNorwegian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnNorwegian, "tbtnNorwegian")
        Me.tbtnNorwegian.Id = 63
        Me.tbtnNorwegian.Name = "tbtnNorwegian"
        '
        'tbtnRomanian
        '
        Me.tbtnRomanian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnRomanian, "tbtnRomanian")
        Me.tbtnRomanian.Id = 64
        Me.tbtnRomanian.Name = "tbtnRomanian"
        '
        'tbtnRussian
        '
        Me.tbtnRussian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnRussian, "tbtnRussian")
        Me.tbtnRussian.Id = 65
        Me.tbtnRussian.Name = "tbtnRussian"
        '
        'tbtnSlovak_Stan
        '
        Me.tbtnSlovak_Stan.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnSlovak_Stan, "tbtnSlovak_Stan")
        Me.tbtnSlovak_Stan.Id = 66
        Me.tbtnSlovak_Stan.Name = "tbtnSlovak_Stan"
        '
        'tbtnSlovak_Frak
        '
        Me.tbtnSlovak_Frak.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnSlovak_Frak, "tbtnSlovak_Frak")
        Me.tbtnSlovak_Frak.Id = 67
        Me.tbtnSlovak_Frak.Name = "tbtnSlovak_Frak"
        '
        'tbtnSlovenian
        '
        Me.tbtnSlovenian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnSlovenian, "tbtnSlovenian")
        Me.tbtnSlovenian.Id = 68
        Me.tbtnSlovenian.Name = "tbtnSlovenian"
        '
        'tbtnSwedish
        '
        Me.tbtnSwedish.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnSwedish, "tbtnSwedish")
        Me.tbtnSwedish.Id = 69
        Me.tbtnSwedish.Name = "tbtnSwedish"
        '
        'tbtnSerbian
        '
        Me.tbtnSerbian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnSerbian, "tbtnSerbian")
        Me.tbtnSerbian.Id = 70
        Me.tbtnSerbian.Name = "tbtnSerbian"
        '
        'tbtnTagalog
        '
        Me.tbtnTagalog.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnTagalog, "tbtnTagalog")
        Me.tbtnTagalog.Id = 71
        Me.tbtnTagalog.Name = "tbtnTagalog"
        '
        'tbtnThai
        '
        Me.tbtnThai.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnThai, "tbtnThai")
        Me.tbtnThai.Id = 72
        Me.tbtnThai.Name = "tbtnThai"
        '
        'tbtnUkrainian
        '
        Me.tbtnUkrainian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbtnUkrainian, "tbtnUkrainian")
        Me.tbtnUkrainian.Id = 73
        Me.tbtnUkrainian.Name = "tbtnUkrainian"
        '
        'tbtnOCR
        '
        Me.tbtnOCR.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        resources.ApplyResources(Me.tbtnOCR, "tbtnOCR")
        Me.tbtnOCR.DropDownControl = Me.PopupOCRLang
        Me.tbtnOCR.Id = 83
        Me.tbtnOCR.ImageOptions.ImageIndex = CType(resources.GetObject("tbtnOCR.ImageOptions.ImageIndex"), Integer)
        Me.tbtnOCR.Name = "tbtnOCR"
        Me.tbtnOCR.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu
        '
        'PopupOCRLang
        '
        Me.PopupOCRLang.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnArabic), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnBulgarian), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnCatalan), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnChinese_Sim), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnChinese_Tra), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnCroatian), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnCzech), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnDanish_Stan), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnDanish_Frak), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnDutch), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnEnglish), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnFinnish), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnFraktur), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnFrench), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnGerman), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnGreek), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnHebrew), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnHindi), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnHungarian), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnIndonesian), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnItalian), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnJapanese), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnKorean), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnLatvian), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnLithuanian), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnNorwegian), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnPolish), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnPortuguese), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnRomanian), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnRussian), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnSerbian), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnSlovak_Frak), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnSlovak_Stan), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnSlovenian), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnSpanish), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnSwedish), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.Caption, Me.tbtnTagalog, "Tagalog"), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnThai), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnTurkish), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnUkrainian), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnVietnamese)})
        Me.PopupOCRLang.Manager = Me.barViewer
        Me.PopupOCRLang.Name = "PopupOCRLang"
        '
        'lblPath
        '
        resources.ApplyResources(Me.lblPath, "lblPath")
        Me.lblPath.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblPath.Appearance.Options.UseBackColor = True
        Me.lblPath.Appearance.Options.UseTextOptions = True
        Me.lblPath.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblPath.Name = "lblPath"
        '
        'chkOCR
        '
        resources.ApplyResources(Me.chkOCR, "chkOCR")
        Me.chkOCR.MenuManager = Me.barViewer
        Me.chkOCR.Name = "chkOCR"
        Me.chkOCR.Properties.Caption = resources.GetString("chkOCR.Properties.Caption")
        Me.chkOCR.Properties.ValueChecked = 1
        Me.chkOCR.Properties.ValueGrayed = 0
        Me.chkOCR.Properties.ValueUnchecked = 0
        '
        'txtVersionNote
        '
        resources.ApplyResources(Me.txtVersionNote, "txtVersionNote")
        Me.txtVersionNote.Name = "txtVersionNote"
        Me.txtVersionNote.Properties.MaxLength = 249
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtVersionNote, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtVersionNote, OptionsSpelling1)
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdImport
        '
        resources.ApplyResources(Me.cmdImport, "cmdImport")
        Me.cmdImport.Name = "cmdImport"
        '
        'rdgFiling
        '
        resources.ApplyResources(Me.rdgFiling, "rdgFiling")
        Me.rdgFiling.MenuManager = Me.barViewer
        Me.rdgFiling.Name = "rdgFiling"
        Me.rdgFiling.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdgFiling.Properties.Appearance.Options.UseBackColor = True
        Me.rdgFiling.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdgFiling.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgFiling.Properties.Items"), resources.GetString("rdgFiling.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgFiling.Properties.Items2"), resources.GetString("rdgFiling.Properties.Items3"))})
        '
        'trvAdd
        '
        Me.trvAdd.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.trvAdd.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.Name_Tree, Me.Path, Me.Dir, Me.FileFolder})
        resources.ApplyResources(Me.trvAdd, "trvAdd")
        Me.trvAdd.Name = "trvAdd"
        Me.trvAdd.OptionsBehavior.Editable = False
        Me.trvAdd.OptionsSelection.InvertSelection = True
        Me.trvAdd.OptionsSelection.MultiSelect = True
        Me.trvAdd.OptionsView.ShowColumns = False
        Me.trvAdd.OptionsView.ShowHorzLines = False
        Me.trvAdd.OptionsView.ShowIndicator = False
        Me.trvAdd.OptionsView.ShowVertLines = False
        Me.trvAdd.ToolTipController = Me.toolTipsAddTree
        '
        'Name_Tree
        '
        resources.ApplyResources(Me.Name_Tree, "Name_Tree")
        Me.Name_Tree.FieldName = "NAME"
        Me.Name_Tree.Name = "Name_Tree"
        Me.Name_Tree.OptionsColumn.AllowEdit = False
        Me.Name_Tree.OptionsColumn.AllowMove = False
        Me.Name_Tree.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.Name_Tree.OptionsColumn.AllowSize = False
        Me.Name_Tree.OptionsColumn.AllowSort = False
        '
        'Path
        '
        resources.ApplyResources(Me.Path, "Path")
        Me.Path.FieldName = "PATH"
        Me.Path.Name = "Path"
        '
        'Dir
        '
        resources.ApplyResources(Me.Dir, "Dir")
        Me.Dir.FieldName = "DIR"
        Me.Dir.Name = "Dir"
        '
        'FileFolder
        '
        resources.ApplyResources(Me.FileFolder, "FileFolder")
        Me.FileFolder.FieldName = "FILEFOLDER"
        Me.FileFolder.Name = "FileFolder"
        '
        'grpProfProp
        '
        Me.grpProfProp.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.grpProfProp.Controls.Add(Me.gcpp)
        Me.grpProfProp.Controls.Add(Me.PanelControl1)
        Me.grpProfProp.Controls.Add(Me.XtraScrollableControl1)
        resources.ApplyResources(Me.grpProfProp, "grpProfProp")
        Me.grpProfProp.Name = "grpProfProp"
        Me.grpProfProp.ShowCaption = False
        '
        'gcpp
        '
        Me.gcpp.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gcpp.Controls.Add(Me.btnApply)
        Me.gcpp.Controls.Add(Me.PropProf)
        resources.ApplyResources(Me.gcpp, "gcpp")
        Me.gcpp.Name = "gcpp"
        Me.gcpp.ShowCaption = False
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.ImageOptions.Image = CType(resources.GetObject("btnApply.ImageOptions.Image"), System.Drawing.Image)
        Me.btnApply.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnApply.Name = "btnApply"
        '
        'PropProf
        '
        Me.PropProf.AddMinusCol_Not_Tabstop = True
        Me.PropProf.AllowEdit = True
        Me.PropProf.AutoFillInheritedProps = False
        Me.PropProf.blnFoldrProf = False
        Me.PropProf.ConString = ""
        Me.PropProf.Default_ProfileID = Nothing
        Me.PropProf.Desc = Nothing
        resources.ApplyResources(Me.PropProf, "PropProf")
        Me.PropProf.DyanmicProp = False
        Me.PropProf.DynamicFileName = False
        Me.PropProf.DynamicFillingMode = ProfileProperty.ProfileProperty.FillingMode.ExcludeName
        Me.PropProf.Favorites = Nothing
        Me.PropProf.FileName = Nothing
        Me.PropProf.FilenamePath = Nothing
        Me.PropProf.FillAllAvailableProfiles = False
        Me.PropProf.FlagID = CType(0, Short)
        Me.PropProf.FolderNamePath = Nothing
        Me.PropProf.FolderPath = Nothing
        Me.PropProf.GridBorerStyle = False
        Me.PropProf.IsLinkFile = False
        Me.PropProf.Mandatory_indexes = CType(resources.GetObject("PropProf.Mandatory_indexes"), System.Collections.ArrayList)
        Me.PropProf.Name = "PropProf"
        Me.PropProf.Notes = Nothing
        Me.PropProf.OCR = 0
        Me.PropProf.parentid = Nothing
        Me.PropProf.ProfileId = Nothing
        Me.PropProf.ProfProLostfocus = False
        Me.PropProf.RightPanelProfile = False
        Me.PropProf.ScaleFactor = 1.0R
        Me.PropProf.Sectionid = Nothing
        Me.PropProf.Show_lkpProfile = True
        Me.PropProf.Show_profile_link = False
        Me.PropProf.ShowFavLink = True
        Me.PropProf.ShowFavProfilesButton = True
        Me.PropProf.ShowOnlyMandatoryRows = False
        Me.PropProf.struseremail = Nothing
        Me.PropProf.struserfullname = Nothing
        Me.PropProf.strUserID = Nothing
        Me.PropProf.strusername = Nothing
        Me.PropProf.WFID = Nothing
        '
        'PanelControl1
        '
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.btnPreview)
        Me.PanelControl1.Controls.Add(Me.LabelControl1)
        Me.PanelControl1.Controls.Add(Me.rdgFiling)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'btnPreview
        '
        resources.ApplyResources(Me.btnPreview, "btnPreview")
        Me.btnPreview.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnPreview.Appearance.Options.UseBackColor = True
        Me.btnPreview.ImageOptions.ImageIndex = CType(resources.GetObject("btnPreview.ImageOptions.ImageIndex"), Integer)
        Me.btnPreview.ImageOptions.ImageList = Me.imgViewer
        Me.btnPreview.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnPreview.Name = "btnPreview"
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl1.Appearance.Options.UseBackColor = True
        Me.LabelControl1.Appearance.Options.UseTextOptions = True
        Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl1.Name = "LabelControl1"
        '
        'XtraScrollableControl1
        '
        Me.XtraScrollableControl1.Controls.Add(Me.DvFilenameTemplate1)
        Me.XtraScrollableControl1.Controls.Add(Me.btnsavelocal)
        Me.XtraScrollableControl1.Controls.Add(Me.LabelControl4)
        Me.XtraScrollableControl1.Controls.Add(Me.txtfilename)
        Me.XtraScrollableControl1.Controls.Add(Me.txtDesc)
        Me.XtraScrollableControl1.Controls.Add(Me.lblDescription)
        Me.XtraScrollableControl1.Controls.Add(Me.cmbIcon)
        Me.XtraScrollableControl1.Controls.Add(Me.lkupSection)
        Me.XtraScrollableControl1.Controls.Add(Me.LabelControl2)
        Me.XtraScrollableControl1.Controls.Add(Me.lblWF)
        Me.XtraScrollableControl1.Controls.Add(Me.lblSection)
        Me.XtraScrollableControl1.Controls.Add(Me.lkupWF)
        Me.XtraScrollableControl1.Controls.Add(Me.btnApplytoSubFolders)
        Me.XtraScrollableControl1.Controls.Add(Me.txtNotes)
        Me.XtraScrollableControl1.Controls.Add(Me.LabelControl3)
        Me.XtraScrollableControl1.Controls.Add(Me.DvFilenameTemplateListing1)
        resources.ApplyResources(Me.XtraScrollableControl1, "XtraScrollableControl1")
        Me.XtraScrollableControl1.Name = "XtraScrollableControl1"
        '
        'DvFilenameTemplate1
        '
        resources.ApplyResources(Me.DvFilenameTemplate1, "DvFilenameTemplate1")
        Me.DvFilenameTemplate1.ConnectionString = ""
        Me.DvFilenameTemplate1.Name = "DvFilenameTemplate1"
        Me.DvFilenameTemplate1.ProfileID = Nothing
        Me.DvFilenameTemplate1.ShowFilenameTemplate = False
        Me.DvFilenameTemplate1.UserID = Nothing
        '
        'btnsavelocal
        '
        resources.ApplyResources(Me.btnsavelocal, "btnsavelocal")
        Me.btnsavelocal.Name = "btnsavelocal"
        '
        'LabelControl4
        '
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl4.Appearance.Options.UseBackColor = True
        Me.LabelControl4.Appearance.Options.UseTextOptions = True
        Me.LabelControl4.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl4.Name = "LabelControl4"
        '
        'txtfilename
        '
        resources.ApplyResources(Me.txtfilename, "txtfilename")
        Me.txtfilename.Name = "txtfilename"
        Me.txtfilename.Properties.MaxLength = 249
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtfilename, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtfilename, OptionsSpelling2)
        '
        'txtDesc
        '
        resources.ApplyResources(Me.txtDesc, "txtDesc")
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Properties.MaxLength = 249
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtDesc, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtDesc, OptionsSpelling3)
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Appearance.Options.UseBackColor = True
        Me.lblDescription.Appearance.Options.UseTextOptions = True
        Me.lblDescription.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblDescription.Name = "lblDescription"
        '
        'cmbIcon
        '
        resources.ApplyResources(Me.cmbIcon, "cmbIcon")
        Me.cmbIcon.MenuManager = Me.barViewer
        Me.cmbIcon.Name = "cmbIcon"
        Me.cmbIcon.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbIcon.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'lkupSection
        '
        resources.ApplyResources(Me.lkupSection, "lkupSection")
        Me.lkupSection.Name = "lkupSection"
        Me.lkupSection.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkupSection.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkupSection.Properties.MaxLength = 50
        Me.lkupSection.Properties.NullText = resources.GetString("lkupSection.Properties.NullText")
        Me.lkupSection.Properties.ShowFooter = False
        Me.lkupSection.Properties.ShowHeader = False
        Me.lkupSection.Properties.ValidateOnEnterKey = True
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl2.Appearance.Options.UseBackColor = True
        Me.LabelControl2.Name = "LabelControl2"
        '
        'lblWF
        '
        resources.ApplyResources(Me.lblWF, "lblWF")
        Me.lblWF.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblWF.Appearance.Options.UseBackColor = True
        Me.lblWF.Name = "lblWF"
        '
        'lblSection
        '
        resources.ApplyResources(Me.lblSection, "lblSection")
        Me.lblSection.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblSection.Appearance.Options.UseBackColor = True
        Me.lblSection.Name = "lblSection"
        '
        'lkupWF
        '
        resources.ApplyResources(Me.lkupWF, "lkupWF")
        Me.lkupWF.Name = "lkupWF"
        Me.lkupWF.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkupWF.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkupWF.Properties.MaxLength = 50
        Me.lkupWF.Properties.NullText = resources.GetString("lkupWF.Properties.NullText")
        Me.lkupWF.Properties.ShowFooter = False
        Me.lkupWF.Properties.ShowHeader = False
        Me.lkupWF.Properties.ValidateOnEnterKey = True
        '
        'btnApplytoSubFolders
        '
        resources.ApplyResources(Me.btnApplytoSubFolders, "btnApplytoSubFolders")
        Me.btnApplytoSubFolders.Name = "btnApplytoSubFolders"
        '
        'txtNotes
        '
        resources.ApplyResources(Me.txtNotes, "txtNotes")
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Properties.MaxLength = 249
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtNotes, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtNotes, OptionsSpelling4)
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl3.Appearance.Options.UseBackColor = True
        Me.LabelControl3.Name = "LabelControl3"
        '
        'DvFilenameTemplateListing1
        '
        resources.ApplyResources(Me.DvFilenameTemplateListing1, "DvFilenameTemplateListing1")
        Me.DvFilenameTemplateListing1.ConnectionString = ""
        Me.DvFilenameTemplateListing1.dtProp = Nothing
        Me.DvFilenameTemplateListing1.Name = "DvFilenameTemplateListing1"
        Me.DvFilenameTemplateListing1.OriginalFileName = Nothing
        Me.DvFilenameTemplateListing1.ProfileID = Nothing
        Me.DvFilenameTemplateListing1.ShowFilenameTemplate = False
        Me.DvFilenameTemplateListing1.UserID = Nothing
        '
        'pnlMain
        '
        Me.pnlMain.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlMain.Controls.Add(Me.pnlmiddle)
        Me.pnlMain.Controls.Add(Me.gcsource)
        Me.pnlMain.Controls.Add(Me.splitLeft)
        Me.pnlMain.Controls.Add(Me.pnlTree)
        Me.pnlMain.Controls.Add(Me.barDockControlLeft)
        Me.pnlMain.Controls.Add(Me.barDockControlRight)
        Me.pnlMain.Controls.Add(Me.barDockControlBottom)
        Me.pnlMain.Controls.Add(Me.barDockControlTop)
        resources.ApplyResources(Me.pnlMain, "pnlMain")
        Me.pnlMain.Name = "pnlMain"
        '
        'pnlmiddle
        '
        Me.pnlmiddle.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlmiddle.Controls.Add(Me.grpProfProp)
        resources.ApplyResources(Me.pnlmiddle, "pnlmiddle")
        Me.pnlmiddle.Name = "pnlmiddle"
        '
        'splitLeft
        '
        resources.ApplyResources(Me.splitLeft, "splitLeft")
        Me.splitLeft.Name = "splitLeft"
        Me.splitLeft.TabStop = False
        '
        'pnlTree
        '
        Me.pnlTree.Controls.Add(Me.trvAdd)
        Me.pnlTree.Controls.Add(Me.lblTreeBottomLine)
        Me.pnlTree.Controls.Add(Me.lblTreeTopLine)
        Me.pnlTree.Controls.Add(Me.pnlTreeBottom)
        Me.pnlTree.Controls.Add(Me.pnlTreeTop)
        resources.ApplyResources(Me.pnlTree, "pnlTree")
        Me.pnlTree.Name = "pnlTree"
        '
        'lblTreeBottomLine
        '
        resources.ApplyResources(Me.lblTreeBottomLine, "lblTreeBottomLine")
        Me.lblTreeBottomLine.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.lblTreeBottomLine.Name = "lblTreeBottomLine"
        '
        'lblTreeTopLine
        '
        resources.ApplyResources(Me.lblTreeTopLine, "lblTreeTopLine")
        Me.lblTreeTopLine.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.lblTreeTopLine.Name = "lblTreeTopLine"
        '
        'pnlTreeBottom
        '
        Me.pnlTreeBottom.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlTreeBottom.Controls.Add(Me.lblCount)
        resources.ApplyResources(Me.pnlTreeBottom, "pnlTreeBottom")
        Me.pnlTreeBottom.Name = "pnlTreeBottom"
        '
        'lblCount
        '
        Me.lblCount.Appearance.Options.UseTextOptions = True
        Me.lblCount.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        resources.ApplyResources(Me.lblCount, "lblCount")
        Me.lblCount.Name = "lblCount"
        '
        'pnlTreeTop
        '
        Me.pnlTreeTop.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlTreeTop.Controls.Add(Me.LabelControl5)
        Me.pnlTreeTop.Controls.Add(Me.btnAdd)
        Me.pnlTreeTop.Controls.Add(Me.btnRemove)
        resources.ApplyResources(Me.pnlTreeTop, "pnlTreeTop")
        Me.pnlTreeTop.Name = "pnlTreeTop"
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl5.Appearance.Font = CType(resources.GetObject("LabelControl5.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl5.Appearance.Options.UseBackColor = True
        Me.LabelControl5.Appearance.Options.UseFont = True
        Me.LabelControl5.Appearance.Options.UseTextOptions = True
        Me.LabelControl5.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.LabelControl5.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LabelControl5.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LabelControl5.AutoEllipsis = True
        resources.ApplyResources(Me.LabelControl5, "LabelControl5")
        Me.LabelControl5.Name = "LabelControl5"
        '
        'btnAdd
        '
        Me.btnAdd.Appearance.Options.UseTextOptions = True
        Me.btnAdd.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.ImageOptions.Image = CType(resources.GetObject("btnAdd.ImageOptions.Image"), System.Drawing.Image)
        Me.btnAdd.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btnAdd.Name = "btnAdd"
        '
        'btnRemove
        '
        Me.btnRemove.Appearance.Options.UseTextOptions = True
        Me.btnRemove.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnRemove.ImageOptions.ImageIndex = CType(resources.GetObject("btnRemove.ImageOptions.ImageIndex"), Integer)
        Me.btnRemove.ImageOptions.ImageList = Me.imgViewer
        resources.ApplyResources(Me.btnRemove, "btnRemove")
        Me.btnRemove.Name = "btnRemove"
        '
        'PopupRename
        '
        Me.PopupRename.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.popRename), New DevExpress.XtraBars.LinkPersistInfo(Me.popRemove)})
        Me.PopupRename.Manager = Me.barViewer
        Me.PopupRename.Name = "PopupRename"
        '
        'ImgFlag
        '
        Me.ImgFlag.ImageStream = CType(resources.GetObject("ImgFlag.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImgFlag.Images.SetKeyName(0, "black.png")
        Me.ImgFlag.Images.SetKeyName(1, "blue01.png")
        Me.ImgFlag.Images.SetKeyName(2, "blue02.png")
        Me.ImgFlag.Images.SetKeyName(3, "blue03.png")
        Me.ImgFlag.Images.SetKeyName(4, "blue03a.png")
        Me.ImgFlag.Images.SetKeyName(5, "blue04.png")
        Me.ImgFlag.Images.SetKeyName(6, "blue05.png")
        Me.ImgFlag.Images.SetKeyName(7, "blue06.png")
        Me.ImgFlag.Images.SetKeyName(8, "blue07.png")
        Me.ImgFlag.Images.SetKeyName(9, "blue08.png")
        Me.ImgFlag.Images.SetKeyName(10, "brown.png")
        Me.ImgFlag.Images.SetKeyName(11, "brown2.png")
        Me.ImgFlag.Images.SetKeyName(12, "brown3.png")
        Me.ImgFlag.Images.SetKeyName(13, "brown4.png")
        Me.ImgFlag.Images.SetKeyName(14, "brown5.png")
        Me.ImgFlag.Images.SetKeyName(15, "flag.grnyllw.png")
        Me.ImgFlag.Images.SetKeyName(16, "flag_01.png")
        Me.ImgFlag.Images.SetKeyName(17, "flag_BLACK.png")
        Me.ImgFlag.Images.SetKeyName(18, "flag_blueplain.png")
        Me.ImgFlag.Images.SetKeyName(19, "flag_darkearth.png")
        Me.ImgFlag.Images.SetKeyName(20, "flag_doe.png")
        Me.ImgFlag.Images.SetKeyName(21, "flag_grnplain.png")
        Me.ImgFlag.Images.SetKeyName(22, "flag_lightgrey.png")
        Me.ImgFlag.Images.SetKeyName(23, "flag_ornpl.png")
        Me.ImgFlag.Images.SetKeyName(24, "flag_RED1.png")
        Me.ImgFlag.Images.SetKeyName(25, "flag_rose.png")
        Me.ImgFlag.Images.SetKeyName(26, "flagplain.png")
        Me.ImgFlag.Images.SetKeyName(27, "green.png")
        Me.ImgFlag.Images.SetKeyName(28, "green1.png")
        Me.ImgFlag.Images.SetKeyName(29, "green2.png")
        Me.ImgFlag.Images.SetKeyName(30, "green3.png")
        Me.ImgFlag.Images.SetKeyName(31, "green4.png")
        Me.ImgFlag.Images.SetKeyName(32, "green5.png")
        Me.ImgFlag.Images.SetKeyName(33, "grey.png")
        Me.ImgFlag.Images.SetKeyName(34, "grey2.png")
        Me.ImgFlag.Images.SetKeyName(35, "orange.png")
        Me.ImgFlag.Images.SetKeyName(36, "purple.png")
        Me.ImgFlag.Images.SetKeyName(37, "purple1.png")
        Me.ImgFlag.Images.SetKeyName(38, "purple1a.png")
        Me.ImgFlag.Images.SetKeyName(39, "purple2.png")
        Me.ImgFlag.Images.SetKeyName(40, "purple3.png")
        Me.ImgFlag.Images.SetKeyName(41, "purple3b.png")
        Me.ImgFlag.Images.SetKeyName(42, "purple4.png")
        Me.ImgFlag.Images.SetKeyName(43, "red02.png")
        Me.ImgFlag.Images.SetKeyName(44, "red03.png")
        Me.ImgFlag.Images.SetKeyName(45, "red04.png")
        Me.ImgFlag.Images.SetKeyName(46, "46.png")
        '
        'ImageCollection1
        '
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.Images.SetKeyName(0, "black.png")
        Me.ImageCollection1.Images.SetKeyName(1, "blue01.png")
        Me.ImageCollection1.Images.SetKeyName(2, "blue02.png")
        Me.ImageCollection1.Images.SetKeyName(3, "blue03.png")
        Me.ImageCollection1.Images.SetKeyName(4, "blue03a.png")
        Me.ImageCollection1.Images.SetKeyName(5, "blue04.png")
        Me.ImageCollection1.Images.SetKeyName(6, "blue05.png")
        Me.ImageCollection1.Images.SetKeyName(7, "blue06.png")
        Me.ImageCollection1.Images.SetKeyName(8, "blue07.png")
        Me.ImageCollection1.Images.SetKeyName(9, "blue08.png")
        Me.ImageCollection1.Images.SetKeyName(10, "brown.png")
        Me.ImageCollection1.Images.SetKeyName(11, "brown2.png")
        Me.ImageCollection1.Images.SetKeyName(12, "brown3.png")
        Me.ImageCollection1.Images.SetKeyName(13, "brown4.png")
        Me.ImageCollection1.Images.SetKeyName(14, "brown5.png")
        Me.ImageCollection1.Images.SetKeyName(15, "flag.grnyllw.png")
        Me.ImageCollection1.Images.SetKeyName(16, "flag_01.png")
        Me.ImageCollection1.Images.SetKeyName(17, "flag_BLACK.png")
        Me.ImageCollection1.Images.SetKeyName(18, "flag_blueplain.png")
        Me.ImageCollection1.Images.SetKeyName(19, "flag_darkearth.png")
        Me.ImageCollection1.Images.SetKeyName(20, "flag_doe.png")
        Me.ImageCollection1.Images.SetKeyName(21, "flag_grnplain.png")
        Me.ImageCollection1.Images.SetKeyName(22, "flag_lightgrey.png")
        Me.ImageCollection1.Images.SetKeyName(23, "flag_ornpl.png")
        Me.ImageCollection1.Images.SetKeyName(24, "flag_RED1.png")
        Me.ImageCollection1.Images.SetKeyName(25, "flag_rose.png")
        Me.ImageCollection1.Images.SetKeyName(26, "flagplain.png")
        Me.ImageCollection1.Images.SetKeyName(27, "green.png")
        Me.ImageCollection1.Images.SetKeyName(28, "green1.png")
        Me.ImageCollection1.Images.SetKeyName(29, "green2.png")
        Me.ImageCollection1.Images.SetKeyName(30, "green3.png")
        Me.ImageCollection1.Images.SetKeyName(31, "green4.png")
        Me.ImageCollection1.Images.SetKeyName(32, "green5.png")
        Me.ImageCollection1.Images.SetKeyName(33, "grey.png")
        Me.ImageCollection1.Images.SetKeyName(34, "grey2.png")
        Me.ImageCollection1.Images.SetKeyName(35, "orange.png")
        Me.ImageCollection1.Images.SetKeyName(36, "purple.png")
        Me.ImageCollection1.Images.SetKeyName(37, "purple1.png")
        Me.ImageCollection1.Images.SetKeyName(38, "purple1a.png")
        Me.ImageCollection1.Images.SetKeyName(39, "purple2.png")
        Me.ImageCollection1.Images.SetKeyName(40, "purple3.png")
        Me.ImageCollection1.Images.SetKeyName(41, "purple3b.png")
        Me.ImageCollection1.Images.SetKeyName(42, "purple4.png")
        Me.ImageCollection1.Images.SetKeyName(43, "red02.png")
        Me.ImageCollection1.Images.SetKeyName(44, "red03.png")
        Me.ImageCollection1.Images.SetKeyName(45, "red04.png")
        '
        'DefaultLookAndFeel_Skins
        '
        Me.DefaultLookAndFeel_Skins.LookAndFeel.SkinName = "WXI"
        '
        'SpellChecker1
        '
        Me.SpellChecker1.Culture = New System.Globalization.CultureInfo("en-US")
        Me.SpellChecker1.ParentContainer = Me
        '
        'frmAddFileFolder
        '
        Me.AllowDrop = True
        Me.Appearance.Options.UseFont = True
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlMain)
        Me.IconOptions.Icon = CType(resources.GetObject("frmAddFileFolder.IconOptions.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmAddFileFolder"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        CType(Me.gcsource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcsource.ResumeLayout(False)
        Me.gcsource.PerformLayout()
        CType(Me.chkImportDelete.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkOriSystem.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barViewer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dcpnlPreview.ResumeLayout(False)
        Me.DockPanel1_Container.ResumeLayout(False)
        CType(Me.pnlView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlView.ResumeLayout(False)
        Me.pnlView.PerformLayout()
        CType(Me.imgViewer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupOCRLang, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkOCR.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVersionNote.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdgFiling.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trvAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpProfProp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProfProp.ResumeLayout(False)
        CType(Me.gcpp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcpp.ResumeLayout(False)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        Me.XtraScrollableControl1.ResumeLayout(False)
        Me.XtraScrollableControl1.PerformLayout()
        CType(Me.txtfilename.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDesc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbIcon.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkupSection.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkupWF.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNotes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        CType(Me.pnlmiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlmiddle.ResumeLayout(False)
        CType(Me.pnlTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTree.ResumeLayout(False)
        CType(Me.pnlTreeBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTreeBottom.ResumeLayout(False)
        Me.pnlTreeBottom.PerformLayout()
        CType(Me.pnlTreeTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTreeTop.ResumeLayout(False)
        Me.pnlTreeTop.PerformLayout()
        CType(Me.PopupRename, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImgFlag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
