' The scanner window's layout, written from its declared controls in the plainest form: the ribbon on top with
' the commands in its groups (in the order they are declared), the thumbnail strip on the left, the page view in
' the middle, and on the right the filing panel (fields and buttons, the folder tree, the profile).
Partial Class frmgdpict_scanner
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.DockManager1 = New DevExpress.XtraBars.Docking.DockManager()
        Me.chkAutoDeskew = New DevExpress.XtraEditors.CheckEdit()
        Me.chkSkpBlnkPg = New DevExpress.XtraEditors.CheckEdit()
        Me.pnlSimpleScan = New DevExpress.XtraEditors.PanelControl()
        Me.pnlScanMode = New DevExpress.XtraEditors.PanelControl()
        Me.cmbPaperSize = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbQuality = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbScanMode = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.Label9 = New DevExpress.XtraEditors.LabelControl()
        Me.Label10 = New DevExpress.XtraEditors.LabelControl()
        Me.Label11 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.chkScanUI = New DevExpress.XtraEditors.CheckEdit()
        Me.hypSimChngScan = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.lblSimScannerName = New DevExpress.XtraEditors.LabelControl()
        Me.Label4 = New DevExpress.XtraEditors.LabelControl()
        Me.grpFileDetails = New DevExpress.XtraEditors.GroupControl()
        Me.txtSimDesc = New DevExpress.XtraEditors.TextEdit()
        Me.Label2 = New DevExpress.XtraEditors.LabelControl()
        Me.Label1 = New DevExpress.XtraEditors.LabelControl()
        Me.RibbonControlScanner = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.rpgClarity = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager()
        Me.btnScan = New DevExpress.XtraEditors.SimpleButton()
        Me.GdViewer1 = New GdPicture10.GdViewer()
        Me.grpAdvancedOptions = New DevExpress.XtraEditors.GroupControl()
        Me.btnAdvOpCls = New DevExpress.XtraEditors.SimpleButton()
        Me.GroupControl5 = New DevExpress.XtraEditors.GroupControl()
        Me.chkHdIndi = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupControl6 = New DevExpress.XtraEditors.GroupControl()
        Me.Label15 = New DevExpress.XtraEditors.LabelControl()
        Me.Label14 = New DevExpress.XtraEditors.LabelControl()
        Me.Label13 = New DevExpress.XtraEditors.LabelControl()
        Me.Label12 = New DevExpress.XtraEditors.LabelControl()
        Me.Label16 = New DevExpress.XtraEditors.LabelControl()
        Me.spnContrast = New DevExpress.XtraEditors.SpinEdit()
        Me.spnBrig = New DevExpress.XtraEditors.SpinEdit()
        Me.spnThres = New DevExpress.XtraEditors.SpinEdit()
        Me.popbtndocMergeNext = New DevExpress.XtraBars.BarButtonItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ttbarbrightness = New DevExpress.XtraBars.BarEditItem()
        Me.rptbBrightness = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.ttBarContrast = New DevExpress.XtraBars.BarEditItem()
        Me.rptbContrast = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.RepositoryItemTrackBar4 = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.RepositoryItemTrackBar3 = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.RepositoryItemTrackBar5 = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.RepositoryItemTrackBar6 = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.RepositoryItemTrackBar7 = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.RepositoryItemTrackBar8 = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.rpgView = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RepositoryItemRadioGroup1 = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup()
        Me.RepositoryItemZoomTrackBar1 = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar()
        Me.rpgRotate = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.tbtnRotateright = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnRotateleft = New DevExpress.XtraBars.BarButtonItem()
        Me.RepositoryItemSpinEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.RepositoryItemZoomTrackBar4 = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar()
        Me.RepositoryItemZoomTrackBar3 = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar()
        Me.BarEditItem7 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemZoomTrackBar2 = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar()
        Me.tbtnCut = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnCopy = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnPaste = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnDelPg = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnDeleteDoc = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnDeletetillend = New DevExpress.XtraBars.BarButtonItem()
        Me.PopupMenu2 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.BarEditItem8 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemSpinEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.PopupMenu3 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.BarButtonItem7 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem8 = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnSplit = New DevExpress.XtraBars.BarButtonItem()
        Me.PopupMenu4 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.BarButtonItem11 = New DevExpress.XtraBars.BarButtonItem()
        Me.rpgRescan = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rpgEdit = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItem12 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem13 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem14 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem15 = New DevExpress.XtraBars.BarButtonItem()
        Me.rpgDelete = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.tbtnPgViewDelPg = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnDespek = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnDeskew = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnCrop = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnBorderRemoval = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnDilate = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnErode = New DevExpress.XtraBars.BarButtonItem()
        Me.rpgImageCorr = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.tbtnRGB = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnBnW = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnGrayS = New DevExpress.XtraBars.BarButtonItem()
        Me.rpgColor = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.ttbarRed = New DevExpress.XtraBars.BarEditItem()
        Me.rptbred = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.ttbargreen = New DevExpress.XtraBars.BarEditItem()
        Me.rptbgreen = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.ttbarblue = New DevExpress.XtraBars.BarEditItem()
        Me.rptbblue = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.PopupMenu5 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.rpgReset = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.tbtnReset = New DevExpress.XtraBars.BarButtonItem()
        Me.Bar3 = New DevExpress.XtraBars.Bar()
        Me.Bar2 = New DevExpress.XtraBars.Bar()
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.RepositoryItemTrackBar12 = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.BarButtonItem29 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem30 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem5 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem6 = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnThumbnail = New DevExpress.XtraBars.BarCheckItem()
        Me.tbtnPageView = New DevExpress.XtraBars.BarCheckItem()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.BarButtonItem10 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem31 = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnDeleteBlnkPg = New DevExpress.XtraBars.BarSubItem()
        Me.BarEditItem6 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemSpinEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.RepositoryItemSpinEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.tbtnDelblnkpg = New DevExpress.XtraBars.BarButtonItem()
        Me.BarEditItem12 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTrackBar13 = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.tbtnReplaceRescan = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnInsertRescan = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnReplaceSelRescan = New DevExpress.XtraBars.BarButtonItem()
        Me.rpgMerge = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItem36 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem37 = New DevExpress.XtraBars.BarButtonItem()
        Me.ttbarGamma = New DevExpress.XtraBars.BarEditItem()
        Me.rptbGamma = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.BarEditItem4 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTrackBar15 = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.tbtnMrgPrev = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnMrgNext = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem28 = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnArrow = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnpan = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnZoom = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnAreaSelection = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnFirstPg = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnPrevPg = New DevExpress.XtraBars.BarButtonItem()
        Me.tbstPageno = New DevExpress.XtraBars.BarStaticItem()
        Me.tbtnNextPg = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnLastPg = New DevExpress.XtraBars.BarButtonItem()
        Me.chng_dataview = New System.Data.DataView()
        Me.hypClearAll = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.SplitterControl1 = New DevExpress.XtraEditors.SplitterControl()
        Me.SplitterControl2 = New DevExpress.XtraEditors.SplitterControl()
        Me.lbltree = New DevExpress.XtraEditors.LabelControl()
        Me.btnapplytoall = New DevExpress.XtraEditors.SimpleButton()
        Me.FNAME = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.FPATH = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.FOLID = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.pnlscanbuttons = New DevExpress.XtraEditors.PanelControl()
        Me.trvtop = New DevExpress.XtraTreeList.TreeList()
        Me.FOLDER1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.PATH1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.NOTES1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.SEID1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.OWNERID1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.ICONID1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.tbtnApngPage = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnSelectJob = New DevExpress.XtraBars.BarButtonItem()
        Me.pnltree = New DevExpress.XtraEditors.PanelControl()
        Me.trvLocation = New DevExpress.XtraTreeList.TreeList()
        Me.mruSrchFldr = New DevExpress.XtraEditors.MRUEdit()
        Me.pnlapndpage = New DevExpress.XtraEditors.PanelControl()
        Me.tbtnProfilebasedfiling = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnregularfilling = New DevExpress.XtraBars.BarButtonItem()
        Me.PopMnuScanJobs = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.AxPXV_Control1 = New AxPDFXEdit.AxPXV_Control()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.ImgFlag = New DevExpress.Utils.ImageCollection()
        Me.tbtnSavetodisk = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnRemovePunchHole = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnRedact = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnEdgeFillup = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnApplytoAllEdgeFillup = New DevExpress.XtraBars.BarButtonItem()
        Me.PopupMenuEdgeFillup = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.tbtnSettingsEdgeFillup = New DevExpress.XtraBars.BarButtonItem()
        Me.btnMousewheel = New DevExpress.XtraBars.BarSubItem()
        Me.btnMouseWheelMode = New DevExpress.XtraBars.BarButtonItem()
        Me.btnMouseWheelPageChanging = New DevExpress.XtraBars.BarButtonItem()
        Me.btnMouseWheelPageScroll = New DevExpress.XtraBars.BarButtonItem()
        Me.btnMouseWheelZoomChange = New DevExpress.XtraBars.BarButtonItem()
        Me.pnlApndRd = New DevExpress.XtraEditors.PanelControl()
        Me.rdgApndPg = New DevExpress.XtraEditors.RadioGroup()
        Me.spnApndPg = New DevExpress.XtraEditors.SpinEdit()
        Me.tbtnFolderRename = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnFolderRefresh = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnFolderNew = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnFolderDelete = New DevExpress.XtraBars.BarButtonItem()
        Me.PopupTrvFilingLoc = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.mrusim_filename = New DevExpress.XtraEditors.MRUEdit()
        Me.imglstMain = New DevExpress.Utils.ImageCollection()
        Me.sylaLin = New DVImageViewer.DVViewer()
        Me.popbtnOCRArabic = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRBulgarian = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRCatalan = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRChinese_Sim = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRChinese_Tra = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRCroatian = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRCzech = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRDanish_Frak = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRDanish_Stan = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRFinnish = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRGreek = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRHebrew = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRHindi = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRHungarian = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRIndonesian = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRJapanese = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRKorean = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRLatvian = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRLithuanian = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRNorwegian = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRRomaian = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRRussian = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRSerbian = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRSlovak_Frak = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRSlovak_Stan = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRSlovenian = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRSwedish = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRTagalog = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRThai = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRUkrainian = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnTurkish = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnApplytoallcrop = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem17 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem18 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem19 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem20 = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnSplitPgView = New DevExpress.XtraBars.BarButtonItem()
        Me.rpgSplitPgview = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rpgOCR = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.tbtnDeskewPg = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRFrench = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRItalian = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRDutch = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRPortuguese = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRSpanish = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRVietnamese = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRPolish = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRBasque = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRGerman = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCRFranktur = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnOCREnglish = New DevExpress.XtraBars.BarButtonItem()
        Me.popmnuOCRLang = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.tbtbZoneOCR = New DevExpress.XtraBars.BarButtonItem()
        Me.tbstTotalPages = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit8 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem4 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem9 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem16 = New DevExpress.XtraBars.BarButtonItem()
        Me.rpgSettings = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.tbtnScanSettings = New DevExpress.XtraBars.BarButtonItem()
        Me.poptbtnPaste = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnSelectionErase = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnclosecrop = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnapplycrop = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnresetcrop = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnclosecrop1 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.tbtnApplycrop1 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem()
        Me.tbtnresetcrop1 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.popmnuEraser = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.tbtnSmallErase = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnMediumErase = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnLargeErase = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnErase = New DevExpress.XtraBars.BarButtonItem()
        Me.tbspnLeft = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemSpinEditLeft = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.tbspnTop = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemSpinEditTop = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.tbspnHeight = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemSpinEditHeight = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.tbspnWidth = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemSpinEditWidth = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.RepositoryItemSpinEdit8 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.BarCrop = New DevExpress.XtraBars.Bar()
        Me.tbtnNegate = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnPrevDoc = New DevExpress.XtraBars.BarButtonItem()
        Me.bstDoc = New DevExpress.XtraBars.BarStaticItem()
        Me.tbtnNextDoc = New DevExpress.XtraBars.BarButtonItem()
        Me.bstspace = New DevExpress.XtraBars.BarStaticItem()
        Me.PropProfSim = New ProfileProperty.ProfileProperty()
        Me.PopContlCntrUndo = New DevExpress.XtraBars.PopupControlContainer()
        Me.gdUndo = New DevExpress.XtraGrid.GridControl()
        Me.gvUndo = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tbtnUndo = New DevExpress.XtraBars.BarButtonItem()
        Me.RepoGridLookUp_Undo = New DevExpress.XtraEditors.Repository.RepositoryItemGridLookUpEdit()
        Me.RepositoryItemGridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.RepositoryItemCheckedComboBoxEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckedComboBoxEdit()
        Me.repLkupUndo = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.RepositoryItemComboBox3 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.PopupMenuUndo = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.BarEditItem3 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemComboBox2 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection()
        Me.tbstBlbkPg = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit7 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.Label3 = New DevExpress.XtraEditors.LabelControl()
        Me.PopupMenu8 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.ImglstSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.lkpSimSection = New DevExpress.XtraEditors.LookUpEdit()
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnSimImport = New DevExpress.XtraEditors.SimpleButton()
        Me.chkDplx = New DevExpress.XtraEditors.CheckEdit()
        Me.grpsimprofile = New DevExpress.XtraEditors.GroupControl()
        Me.Label19 = New DevExpress.XtraEditors.LabelControl()
        Me.btnsimopt = New DevExpress.XtraEditors.SimpleButton()
        Me.BarToolbarsListItem1 = New DevExpress.XtraBars.BarToolbarsListItem()
        Me.PopupControlContainer1 = New DevExpress.XtraBars.PopupControlContainer()
        Me.StandaloneBarDockControl2 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemPopupContainerEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit()
        Me.BarEditItem2 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemPopupContainerEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit()
        Me.popDocument = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.Bar4 = New DevExpress.XtraBars.Bar()
        Me.poptbtnSplit = New DevExpress.XtraBars.BarButtonItem()
        Me.poptbtncut = New DevExpress.XtraBars.BarButtonItem()
        Me.poptbtncopy = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnpgDelete = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnpgDeletetillend = New DevExpress.XtraBars.BarButtonItem()
        Me.test = New DevExpress.XtraEditors.SimpleButton()
        Me.poppgbtnSplit = New DevExpress.XtraBars.BarButtonItem()
        Me.poppgNewDoc = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubItem2 = New DevExpress.XtraBars.BarSubItem()
        Me.popDocDelete = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtndocMergeprev = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtndocMergNext = New DevExpress.XtraBars.BarButtonItem()
        Me.ttbarzoomth = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemZoomTrackBar7 = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar()
        Me.RepositoryItemZoomTrackBar6 = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar()
        Me.BarEditItem22 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemColorEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
        Me.BarButtonItem56 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem57 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem58 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarEditItem23 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemPictureEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.BarEditItem24 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemPictureEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.BarEditItem25 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemPictureEdit5 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.BarButtonItem59 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarEditItem26 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemPictureEdit6 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.BarEditItem27 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemColorEdit5 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
        Me.popgreen = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemColorEdit6 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
        Me.PopupMenu7 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.popyellow = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemColorEdit7 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
        Me.BarEditItem30 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemPictureEdit7 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.BarButtonItem60 = New DevExpress.XtraBars.BarButtonItem()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.BarEditItem31 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemPictureEdit8 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.BarEditItem32 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit5 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.BarEditItem33 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit6 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.PopupMenu6 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.BarEditItem20 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemPictureEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.BarEditItem21 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemPictureEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.tbtnActualSize = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnFitWidth = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnFitHeight = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnfitpage = New DevExpress.XtraBars.BarButtonItem()
        Me.ttbarzoompg = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemZoomTrackBar5 = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar()
        Me.BarButtonItem52 = New DevExpress.XtraBars.BarButtonItem()
        Me.DvFilenameTemplate1 = New dvFilenameTemplate.dvFilenameTemplate()
        Me.DvFilenameTemplateListing1 = New dvFilenameTemplateListing.dvFilenameTemplateListing()
        Me.BarButtonItem21 = New DevExpress.XtraBars.BarButtonItem()
        Me.SplitterControlleft = New DevExpress.XtraEditors.SplitterControl()
        Me.lblscanner_options = New DevExpress.XtraEditors.LabelControl()
        Me.hypSelScan_Options = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.rdgfeeder = New DevExpress.XtraEditors.RadioGroup()
        Me.pnlScannerinfo = New DevExpress.XtraEditors.PanelControl()
        Me.btnopenoptions = New DevExpress.XtraEditors.SimpleButton()
        Me.lblJobName = New DevExpress.XtraEditors.LabelControl()
        Me.lblScannerName = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.PanelLeft = New DevExpress.XtraEditors.PanelControl()
        Me.cmbFileFormat = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.popbtnDelpage = New DevExpress.XtraBars.BarButtonItem()
        Me.btnImportSel = New DevExpress.XtraEditors.SimpleButton()
        Me.tbtnDocFirst11 = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnlastdoc11 = New DevExpress.XtraBars.BarButtonItem()
        Me.Bar5 = New DevExpress.XtraBars.Bar()
        Me.BarStaticItem3 = New DevExpress.XtraBars.BarStaticItem()
        Me.tbtnPrevDoc11 = New DevExpress.XtraBars.BarButtonItem()
        Me.bstDoc1 = New DevExpress.XtraBars.BarStaticItem()
        Me.tbtnNextDoc11 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarStaticItem4 = New DevExpress.XtraBars.BarStaticItem()
        Me.StandaloneBarDockControl3 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.pnlbottom = New DevExpress.XtraEditors.PanelControl()
        Me.BarEditItem19 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemColorEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
        Me.tbtnBatesNumber = New DevExpress.XtraBars.BarButtonItem()
        Me.rpgBates = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RepositoryItemPopupContainerEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit()
        Me.RepositoryItemTextEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.tbtFile_Docs = New DevExpress.XtraBars.BarButtonItem()
        Me.StandaloneBarDockControl1 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.pnlMiddle = New System.Windows.Forms.Panel()
        Me.chkOCR = New DevExpress.XtraEditors.CheckEdit()
        Me.Label18 = New DevExpress.XtraEditors.LabelControl()
        Me.spnBlnkPg = New DevExpress.XtraEditors.SpinEdit()
        Me.tbtnStamp = New DevExpress.XtraBars.BarButtonItem()
        Me.rpgHighlight = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.tbtnHighlight = New DevExpress.XtraBars.BarButtonItem()
        Me.tbClrHigh = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemColorEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
        Me.fbd1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.BarButtonItem53 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem54 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarEditItem17 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemSpinEdit7 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.BarEditItem18 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemColorEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
        Me.btxtprefix = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.bspnstartnum = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemSpinEdit5 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.bspndigits = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemSpinEdit6 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.btxtSuffix = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.BarEditItem5 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemDateEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
        Me.BarEditItem14 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemFontEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemFontEdit()
        Me.BarEditItem15 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.RepositoryItemCheckEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemDateEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
        Me.RepositoryItemCheckEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.BarEditItem16 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.SpellChecker1 = New DevExpress.XtraSpellChecker.SpellChecker()
        Me.DefaultLookAndFeel_Skins = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.SuspendLayout()
        Me.RibbonControlScanner.Dock = DockStyle.Top
        Me.RibbonControlScanner.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.popbtndocMergeNext, Me.ttbarbrightness, Me.ttBarContrast, Me.BarButtonItem1, Me.tbtnRotateright, Me.tbtnRotateleft, Me.BarEditItem7, Me.tbtnCut, Me.tbtnCopy, Me.tbtnPaste, Me.tbtnDelPg, Me.tbtnDeleteDoc, Me.tbtnDeletetillend, Me.BarEditItem8, Me.BarButtonItem7, Me.BarButtonItem8, Me.tbtnSplit, Me.BarButtonItem11, Me.BarButtonItem12, Me.BarButtonItem13, Me.BarButtonItem14, Me.BarButtonItem15, Me.tbtnPgViewDelPg, Me.tbtnDespek, Me.tbtnDeskew, Me.tbtnCrop, Me.tbtnBorderRemoval, Me.tbtnDilate, Me.tbtnErode, Me.tbtnRGB, Me.tbtnBnW, Me.tbtnGrayS, Me.ttbarRed, Me.ttbargreen, Me.ttbarblue, Me.tbtnReset, Me.BarButtonItem29, Me.BarButtonItem30, Me.BarButtonItem5, Me.BarButtonItem6, Me.tbtnThumbnail, Me.tbtnPageView, Me.BarButtonItem10, Me.BarButtonItem31, Me.tbtnDeleteBlnkPg, Me.BarEditItem6, Me.tbtnDelblnkpg, Me.BarEditItem12, Me.tbtnReplaceRescan, Me.tbtnInsertRescan, Me.tbtnReplaceSelRescan, Me.BarButtonItem36, Me.BarButtonItem37, Me.ttbarGamma, Me.BarEditItem4, Me.tbtnMrgPrev, Me.tbtnMrgNext, Me.BarButtonItem28, Me.tbtnArrow, Me.tbtnpan, Me.tbtnZoom, Me.tbtnAreaSelection, Me.tbtnFirstPg, Me.tbtnPrevPg, Me.tbstPageno, Me.tbtnNextPg, Me.tbtnLastPg, Me.tbtnApngPage, Me.tbtnSelectJob, Me.tbtnProfilebasedfiling, Me.tbtnregularfilling, Me.tbtnSavetodisk, Me.tbtnRemovePunchHole, Me.tbtnRedact, Me.tbtnEdgeFillup, Me.tbtnApplytoAllEdgeFillup, Me.tbtnSettingsEdgeFillup, Me.btnMousewheel, Me.btnMouseWheelMode, Me.btnMouseWheelPageChanging, Me.btnMouseWheelPageScroll, Me.btnMouseWheelZoomChange, Me.tbtnFolderRename, Me.tbtnFolderRefresh, Me.tbtnFolderNew, Me.tbtnFolderDelete, Me.popbtnOCRArabic, Me.popbtnOCRBulgarian, Me.popbtnOCRCatalan, Me.popbtnOCRChinese_Sim, Me.popbtnOCRChinese_Tra, Me.popbtnOCRCroatian, Me.popbtnOCRCzech, Me.popbtnOCRDanish_Frak, Me.popbtnOCRDanish_Stan, Me.popbtnOCRFinnish, Me.popbtnOCRGreek, Me.popbtnOCRHebrew, Me.popbtnOCRHindi, Me.popbtnOCRHungarian, Me.popbtnOCRIndonesian, Me.popbtnOCRJapanese, Me.popbtnOCRKorean, Me.popbtnOCRLatvian, Me.popbtnOCRLithuanian, Me.popbtnOCRNorwegian, Me.popbtnOCRRomaian, Me.popbtnOCRRussian, Me.popbtnOCRSerbian, Me.popbtnOCRSlovak_Frak, Me.popbtnOCRSlovak_Stan, Me.popbtnOCRSlovenian, Me.popbtnOCRSwedish, Me.popbtnOCRTagalog, Me.popbtnOCRThai, Me.popbtnOCRUkrainian, Me.tbtnTurkish, Me.tbtnApplytoallcrop, Me.BarButtonItem17, Me.BarButtonItem18, Me.BarButtonItem19, Me.BarButtonItem20, Me.tbtnSplitPgView, Me.tbtnDeskewPg, Me.popbtnOCRFrench, Me.popbtnOCRItalian, Me.popbtnOCRDutch, Me.popbtnOCRPortuguese, Me.popbtnOCRSpanish, Me.popbtnOCRVietnamese, Me.popbtnOCRPolish, Me.popbtnOCRBasque, Me.popbtnOCRGerman, Me.popbtnOCRFranktur, Me.popbtnOCREnglish, Me.tbtbZoneOCR, Me.tbstTotalPages, Me.BarButtonItem3, Me.BarButtonItem4, Me.BarButtonItem9, Me.BarButtonItem16, Me.tbtnScanSettings, Me.poptbtnPaste, Me.tbtnSelectionErase, Me.tbtnclosecrop, Me.tbtnapplycrop, Me.tbtnresetcrop, Me.tbtnclosecrop1, Me.tbtnApplycrop1, Me.BarStaticItem1, Me.tbtnresetcrop1, Me.tbtnSmallErase, Me.tbtnMediumErase, Me.tbtnLargeErase, Me.tbtnErase, Me.tbspnLeft, Me.tbspnTop, Me.tbspnHeight, Me.tbspnWidth, Me.BarButtonItem2, Me.tbtnNegate, Me.tbtnPrevDoc, Me.bstDoc, Me.tbtnNextDoc, Me.bstspace, Me.tbtnUndo, Me.BarEditItem3, Me.tbstBlbkPg, Me.BarToolbarsListItem1, Me.BarEditItem1, Me.BarEditItem2, Me.poptbtnSplit, Me.poptbtncut, Me.poptbtncopy, Me.popbtnpgDelete, Me.popbtnpgDeletetillend, Me.poppgbtnSplit, Me.poppgNewDoc, Me.BarSubItem2, Me.popDocDelete, Me.popbtndocMergeprev, Me.popbtndocMergNext, Me.ttbarzoomth, Me.BarEditItem22, Me.BarButtonItem56, Me.BarButtonItem57, Me.BarButtonItem58, Me.BarEditItem23, Me.BarEditItem24, Me.BarEditItem25, Me.BarButtonItem59, Me.BarEditItem26, Me.BarEditItem27, Me.popgreen, Me.popyellow, Me.BarEditItem30, Me.BarButtonItem60, Me.BarEditItem31, Me.BarEditItem32, Me.BarEditItem33, Me.BarEditItem20, Me.BarEditItem21, Me.tbtnActualSize, Me.tbtnFitWidth, Me.tbtnFitHeight, Me.tbtnfitpage, Me.ttbarzoompg, Me.BarButtonItem52, Me.BarButtonItem21, Me.popbtnDelpage, Me.tbtnDocFirst11, Me.tbtnlastdoc11, Me.BarStaticItem3, Me.tbtnPrevDoc11, Me.bstDoc1, Me.tbtnNextDoc11, Me.BarStaticItem4, Me.BarEditItem19, Me.tbtnBatesNumber, Me.tbtFile_Docs, Me.tbtnStamp, Me.tbtnHighlight, Me.tbClrHigh, Me.BarButtonItem53, Me.BarButtonItem54, Me.BarEditItem17, Me.BarEditItem18, Me.btxtprefix, Me.bspnstartnum, Me.bspndigits, Me.btxtSuffix, Me.BarEditItem5, Me.BarEditItem14, Me.BarEditItem15, Me.BarEditItem16})
        Me.RibbonControlScanner.RepositoryItems.Add(Me.rptbBrightness)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.rptbContrast)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemTrackBar4)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemTrackBar3)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemTrackBar5)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemTrackBar6)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemTrackBar7)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemTrackBar8)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemRadioGroup1)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemZoomTrackBar1)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemSpinEdit1)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemZoomTrackBar4)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemZoomTrackBar3)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemZoomTrackBar2)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemSpinEdit2)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.rptbred)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.rptbgreen)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.rptbblue)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemTrackBar12)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemCheckEdit1)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemSpinEdit4)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemSpinEdit3)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemTrackBar13)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.rptbGamma)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemTrackBar15)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemTextEdit8)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemSpinEditLeft)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemSpinEditTop)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemSpinEditHeight)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemSpinEditWidth)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemSpinEdit8)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepoGridLookUp_Undo)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemCheckedComboBoxEdit1)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.repLkupUndo)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemComboBox3)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemComboBox2)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemTextEdit7)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemPopupContainerEdit2)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemPopupContainerEdit3)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemZoomTrackBar7)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemZoomTrackBar6)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemColorEdit4)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemPictureEdit3)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemPictureEdit4)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemPictureEdit5)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemPictureEdit6)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemColorEdit5)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemColorEdit6)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemColorEdit7)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemPictureEdit7)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemPictureEdit8)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemTextEdit5)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemTextEdit6)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemPictureEdit1)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemPictureEdit2)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemZoomTrackBar5)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemColorEdit3)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemPopupContainerEdit1)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemTextEdit4)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemColorEdit2)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemSpinEdit7)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemColorEdit1)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemTextEdit1)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemSpinEdit5)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemSpinEdit6)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemTextEdit2)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemDateEdit2)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemFontEdit1)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemComboBox1)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemCheckEdit2)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemDateEdit1)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemCheckEdit3)
        Me.RibbonControlScanner.RepositoryItems.Add(Me.RepositoryItemTextEdit3)
        Me.RibbonControlScanner.Pages.Add(Me.RibbonPage1)
        Me.RibbonPage1.Text = "Scan"
        ' the commands in groups by their work; page view shows the page groups, the thumbnails the document groups
        Me.RibbonPage1.Groups.Add(Me.rpgView)
        Me.rpgView.Text = "View"
        Me.rpgView.ItemLinks.Add(Me.tbtnThumbnail)
        Me.rpgView.ItemLinks.Add(Me.tbtnPageView)
        Me.rpgView.ItemLinks.Add(Me.ttbarzoomth)
        Me.rpgView.ItemLinks.Add(Me.ttbarzoompg)
        Me.rpgView.ItemLinks.Add(Me.tbtnActualSize)
        Me.rpgView.ItemLinks.Add(Me.tbtnFitWidth)
        Me.rpgView.ItemLinks.Add(Me.tbtnFitHeight)
        Me.rpgView.ItemLinks.Add(Me.tbtnfitpage)
        Me.rpgView.ItemLinks.Add(Me.tbtnZoom)
        Me.rpgView.ItemLinks.Add(Me.tbtnpan)
        Me.rpgView.ItemLinks.Add(Me.tbtnAreaSelection)
        Me.rpgView.ItemLinks.Add(Me.btnMousewheel)
        Me.RibbonPage1.Groups.Add(Me.rpgRotate)
        Me.rpgRotate.Text = "Rotate"
        Me.rpgRotate.ItemLinks.Add(Me.tbtnRotateleft)
        Me.rpgRotate.ItemLinks.Add(Me.tbtnRotateright)
        Me.rpgRotate.ItemLinks.Add(Me.tbtnDeskew)
        Me.RibbonPage1.Groups.Add(Me.rpgEdit)
        Me.rpgEdit.Text = "Edit"
        Me.rpgEdit.ItemLinks.Add(Me.tbtnCut)
        Me.rpgEdit.ItemLinks.Add(Me.tbtnCopy)
        Me.rpgEdit.ItemLinks.Add(Me.tbtnPaste)
        Me.rpgEdit.ItemLinks.Add(Me.tbtnSplit)
        Me.rpgEdit.ItemLinks.Add(Me.tbtnDelPg)
        Me.rpgEdit.ItemLinks.Add(Me.tbtnDeleteDoc)
        Me.rpgEdit.ItemLinks.Add(Me.tbtnDeletetillend)
        Me.rpgEdit.ItemLinks.Add(Me.tbtnDelblnkpg)
        Me.RibbonPage1.Groups.Add(Me.rpgMerge)
        Me.rpgMerge.Text = "Merge"
        Me.rpgMerge.ItemLinks.Add(Me.tbtnMrgPrev)
        Me.rpgMerge.ItemLinks.Add(Me.tbtnMrgNext)
        Me.RibbonPage1.Groups.Add(Me.rpgRescan)
        Me.rpgRescan.Text = "Rescan"
        Me.rpgRescan.ItemLinks.Add(Me.tbtnReplaceRescan)
        Me.rpgRescan.ItemLinks.Add(Me.tbtnInsertRescan)
        Me.rpgRescan.ItemLinks.Add(Me.tbtnReplaceSelRescan)
        Me.rpgRescan.ItemLinks.Add(Me.tbtnApngPage)
        Me.RibbonPage1.Groups.Add(Me.rpgSplitPgview)
        Me.rpgSplitPgview.Text = "Pages"
        Me.rpgSplitPgview.ItemLinks.Add(Me.tbtnFirstPg)
        Me.rpgSplitPgview.ItemLinks.Add(Me.tbtnPrevPg)
        Me.rpgSplitPgview.ItemLinks.Add(Me.tbstPageno)
        Me.rpgSplitPgview.ItemLinks.Add(Me.tbtnNextPg)
        Me.rpgSplitPgview.ItemLinks.Add(Me.tbtnLastPg)
        Me.rpgSplitPgview.ItemLinks.Add(Me.tbtnPrevDoc)
        Me.rpgSplitPgview.ItemLinks.Add(Me.bstDoc)
        Me.rpgSplitPgview.ItemLinks.Add(Me.tbtnNextDoc)
        Me.rpgSplitPgview.ItemLinks.Add(Me.tbtnSplitPgView)
        Me.rpgSplitPgview.ItemLinks.Add(Me.tbtnPgViewDelPg)
        Me.RibbonPage1.Groups.Add(Me.rpgClarity)
        Me.rpgClarity.Text = "Clarity"
        Me.rpgClarity.ItemLinks.Add(Me.ttbarbrightness)
        Me.rpgClarity.ItemLinks.Add(Me.ttBarContrast)
        Me.rpgClarity.ItemLinks.Add(Me.ttbarGamma)
        Me.RibbonPage1.Groups.Add(Me.rpgColor)
        Me.rpgColor.Text = "Colour"
        Me.rpgColor.ItemLinks.Add(Me.tbtnNegate)
        Me.rpgColor.ItemLinks.Add(Me.tbtnGrayS)
        Me.rpgColor.ItemLinks.Add(Me.tbtnBnW)
        Me.rpgColor.ItemLinks.Add(Me.tbtnRGB)
        Me.rpgColor.ItemLinks.Add(Me.ttbarRed)
        Me.rpgColor.ItemLinks.Add(Me.ttbargreen)
        Me.rpgColor.ItemLinks.Add(Me.ttbarblue)
        Me.RibbonPage1.Groups.Add(Me.rpgImageCorr)
        Me.rpgImageCorr.Text = "Image correction"
        Me.rpgImageCorr.ItemLinks.Add(Me.tbtnDespek)
        Me.rpgImageCorr.ItemLinks.Add(Me.tbtnBorderRemoval)
        Me.rpgImageCorr.ItemLinks.Add(Me.tbtnDilate)
        Me.rpgImageCorr.ItemLinks.Add(Me.tbtnErode)
        Me.rpgImageCorr.ItemLinks.Add(Me.tbtnRemovePunchHole)
        Me.rpgImageCorr.ItemLinks.Add(Me.tbtnEdgeFillup)
        Me.rpgImageCorr.ItemLinks.Add(Me.tbtnApplytoAllEdgeFillup)
        Me.rpgImageCorr.ItemLinks.Add(Me.tbtnSettingsEdgeFillup)
        Me.rpgImageCorr.ItemLinks.Add(Me.tbtnDeskewPg)
        Me.RibbonPage1.Groups.Add(Me.rpgDelete)
        Me.rpgDelete.Text = "Crop and erase"
        Me.rpgDelete.ItemLinks.Add(Me.tbtnCrop)
        Me.rpgDelete.ItemLinks.Add(Me.tbspnLeft)
        Me.rpgDelete.ItemLinks.Add(Me.tbspnTop)
        Me.rpgDelete.ItemLinks.Add(Me.tbspnWidth)
        Me.rpgDelete.ItemLinks.Add(Me.tbspnHeight)
        Me.rpgDelete.ItemLinks.Add(Me.tbtnapplycrop)
        Me.rpgDelete.ItemLinks.Add(Me.tbtnresetcrop)
        Me.rpgDelete.ItemLinks.Add(Me.tbtnclosecrop)
        Me.rpgDelete.ItemLinks.Add(Me.tbtnApplytoallcrop)
        Me.rpgDelete.ItemLinks.Add(Me.tbtnErase)
        Me.rpgDelete.ItemLinks.Add(Me.tbtnSelectionErase)
        Me.rpgDelete.ItemLinks.Add(Me.tbtnRedact)
        Me.RibbonPage1.Groups.Add(Me.rpgHighlight)
        Me.rpgHighlight.Text = "Annotate"
        Me.rpgHighlight.ItemLinks.Add(Me.tbtnHighlight)
        Me.rpgHighlight.ItemLinks.Add(Me.tbClrHigh)
        Me.rpgHighlight.ItemLinks.Add(Me.tbtnStamp)
        Me.RibbonPage1.Groups.Add(Me.rpgOCR)
        Me.rpgOCR.Text = "OCR"
        Me.rpgOCR.ItemLinks.Add(Me.tbtbZoneOCR)
        Me.RibbonPage1.Groups.Add(Me.rpgReset)
        Me.rpgReset.Text = "Undo"
        Me.rpgReset.ItemLinks.Add(Me.tbtnUndo)
        Me.rpgReset.ItemLinks.Add(Me.BarEditItem3)
        Me.rpgReset.ItemLinks.Add(Me.tbtnReset)
        Me.RibbonPage1.Groups.Add(Me.rpgSettings)
        Me.rpgSettings.Text = "Scan"
        Me.rpgSettings.ItemLinks.Add(Me.tbtnScanSettings)
        Me.rpgSettings.ItemLinks.Add(Me.tbtnProfilebasedfiling)
        Me.rpgSettings.ItemLinks.Add(Me.tbtnregularfilling)
        Me.rpgSettings.ItemLinks.Add(Me.BarButtonItem57)
        Me.rpgSettings.ItemLinks.Add(Me.tbstTotalPages)
        Me.rpgSettings.ItemLinks.Add(Me.tbstBlbkPg)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRArabic)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRBulgarian)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRCatalan)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRChinese_Sim)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRChinese_Tra)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRCroatian)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRCzech)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRDanish_Frak)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRDanish_Stan)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRFinnish)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRGreek)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRHebrew)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRHindi)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRHungarian)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRIndonesian)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRJapanese)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRKorean)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRLatvian)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRLithuanian)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRNorwegian)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRRomaian)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRRussian)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRSerbian)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRSlovak_Frak)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRSlovak_Stan)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRSlovenian)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRSwedish)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRTagalog)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRThai)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRUkrainian)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRFrench)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRItalian)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRDutch)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRPortuguese)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRSpanish)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRVietnamese)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRPolish)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRBasque)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRGerman)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCRFranktur)
        Me.popmnuOCRLang.ItemLinks.Add(Me.popbtnOCREnglish)
        ' the filing-location tree's menu (a right click on a cabinet or folder)
        Me.PopupTrvFilingLoc.ItemLinks.Add(Me.tbtnFolderNew)
        Me.PopupTrvFilingLoc.ItemLinks.Add(Me.tbtnFolderRename)
        Me.PopupTrvFilingLoc.ItemLinks.Add(Me.tbtnFolderRefresh)
        Me.PopupTrvFilingLoc.ItemLinks.Add(Me.tbtnFolderDelete)
        ' the OCR menu's languages, captioned with the names the OCR language check takes
        Me.popbtnOCRArabic.Caption = "ARABIC" : Me.popbtnOCRArabic.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRBulgarian.Caption = "BULGARIAN" : Me.popbtnOCRBulgarian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRCatalan.Caption = "CATALAN" : Me.popbtnOCRCatalan.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRChinese_Sim.Caption = "CHINESE-SIMPLIFIED" : Me.popbtnOCRChinese_Sim.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRChinese_Tra.Caption = "CHINESE-TRADITIONAL" : Me.popbtnOCRChinese_Tra.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRCroatian.Caption = "CROATIAN" : Me.popbtnOCRCroatian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRCzech.Caption = "CZECH" : Me.popbtnOCRCzech.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRDanish_Frak.Caption = "DANISH-FRAKTUR" : Me.popbtnOCRDanish_Frak.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRDanish_Stan.Caption = "DANISH" : Me.popbtnOCRDanish_Stan.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRFinnish.Caption = "FINNISH" : Me.popbtnOCRFinnish.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRGreek.Caption = "GREEK" : Me.popbtnOCRGreek.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRHebrew.Caption = "HEBREW" : Me.popbtnOCRHebrew.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRHindi.Caption = "HINDI" : Me.popbtnOCRHindi.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRHungarian.Caption = "HUNGARIAN" : Me.popbtnOCRHungarian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRIndonesian.Caption = "INDONESIAN" : Me.popbtnOCRIndonesian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRJapanese.Caption = "JAPANESE" : Me.popbtnOCRJapanese.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRKorean.Caption = "KOREAN" : Me.popbtnOCRKorean.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRLatvian.Caption = "LATVIAN" : Me.popbtnOCRLatvian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRLithuanian.Caption = "LITHUANIAN" : Me.popbtnOCRLithuanian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRNorwegian.Caption = "NORWEGIAN" : Me.popbtnOCRNorwegian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRRomaian.Caption = "ROMANIAN" : Me.popbtnOCRRomaian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRRussian.Caption = "RUSSIAN" : Me.popbtnOCRRussian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRSerbian.Caption = "SERBIAN" : Me.popbtnOCRSerbian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRSlovak_Frak.Caption = "SLOVAK-FRAKTUR" : Me.popbtnOCRSlovak_Frak.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRSlovak_Stan.Caption = "SLOVAK" : Me.popbtnOCRSlovak_Stan.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRSlovenian.Caption = "SLOVENIAN" : Me.popbtnOCRSlovenian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRSwedish.Caption = "SWEDISH" : Me.popbtnOCRSwedish.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRTagalog.Caption = "TAGALOG" : Me.popbtnOCRTagalog.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRThai.Caption = "THAI" : Me.popbtnOCRThai.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRUkrainian.Caption = "UKRANIAN" : Me.popbtnOCRUkrainian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRFrench.Caption = "FRENCH" : Me.popbtnOCRFrench.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRItalian.Caption = "ITALIAN" : Me.popbtnOCRItalian.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRDutch.Caption = "DUTCH" : Me.popbtnOCRDutch.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRPortuguese.Caption = "PORTUGUESE" : Me.popbtnOCRPortuguese.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRSpanish.Caption = "SPANISH" : Me.popbtnOCRSpanish.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRVietnamese.Caption = "VIETNAMESE" : Me.popbtnOCRVietnamese.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRPolish.Caption = "POLISH" : Me.popbtnOCRPolish.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRBasque.Caption = "BASQUE" : Me.popbtnOCRBasque.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRGerman.Caption = "GERMAN" : Me.popbtnOCRGerman.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCRFranktur.Caption = "FRAKTUR" : Me.popbtnOCRFranktur.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.popbtnOCREnglish.Caption = "ENGLISH" : Me.popbtnOCREnglish.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.tbtnTurkish.Caption = "TURKISH" : Me.tbtnTurkish.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.PopupMenu2.Manager = Me.BarManager1
        Me.PopupMenu3.Manager = Me.BarManager1
        Me.PopupMenu4.Manager = Me.BarManager1
        Me.PopupMenu5.Manager = Me.BarManager1
        Me.PopupMenu1.Manager = Me.BarManager1
        Me.PopMnuScanJobs.Manager = Me.BarManager1
        Me.PopupMenuEdgeFillup.Manager = Me.BarManager1
        Me.PopupTrvFilingLoc.Manager = Me.BarManager1
        Me.popmnuOCRLang.Manager = Me.BarManager1
        Me.popmnuEraser.Manager = Me.BarManager1
        Me.PopupMenuUndo.Manager = Me.BarManager1
        Me.PopupMenu8.Manager = Me.BarManager1
        Me.popDocument.Manager = Me.BarManager1
        Me.PopupMenu7.Manager = Me.BarManager1
        Me.PopupMenu6.Manager = Me.BarManager1
        Me.BarManager1.Form = Me
        Me.ttbarbrightness.Edit = Me.rptbBrightness
        Me.ttBarContrast.Edit = Me.rptbContrast
        ' each command's caption: the project's text where one fits, else its name
        Me.tbtnThumbnail.Caption = My.Resources.Resources.Thumbnail_Text
        Me.tbtnPageView.Caption = My.Resources.Resources.Scanner_RibbonPagePg_Text
        Me.ttbarzoomth.Caption = "Zoom"
        Me.ttbarzoompg.Caption = "Zoom"
        Me.tbtnActualSize.Caption = "Actual size"
        Me.tbtnFitWidth.Caption = "Fit width"
        Me.tbtnFitHeight.Caption = "Fit height"
        Me.tbtnfitpage.Caption = "Fit page"
        Me.tbtnZoom.Caption = "Zoom area"
        Me.tbtnpan.Caption = "Pan"
        Me.tbtnAreaSelection.Caption = "Select area"
        Me.btnMousewheel.Caption = "Mouse wheel"
        Me.btnMouseWheelPageChanging.Caption = "Change page"
        Me.btnMouseWheelPageScroll.Caption = "Scroll page"
        Me.btnMouseWheelZoomChange.Caption = "Zoom"
        Me.tbtnRotateleft.Caption = My.Resources.Resources.Scanner_dtchanges_act_rotateleft
        Me.tbtnRotateright.Caption = My.Resources.Resources.Scanner_dtchanges_act_rotateright
        Me.tbtnDeskew.Caption = My.Resources.Resources.Scanner_dtchanges_act_deskew
        Me.tbtnCut.Caption = My.Resources.Resources.Scanner_Cut
        Me.tbtnCopy.Caption = "Copy"
        Me.tbtnPaste.Caption = My.Resources.Resources.Scanner_Paste
        Me.tbtnSplit.Caption = My.Resources.Resources.Scanner_dtchanges_act_split
        Me.tbtnDelPg.Caption = My.Resources.Resources.Scanner_dtchanges_act_delpg
        Me.tbtnDeleteDoc.Caption = My.Resources.Resources.Scanner_dtchanges_act_deldoc
        Me.tbtnDeletetillend.Caption = My.Resources.Resources.Scanner_dtchanges_act_delEnd
        Me.tbtnDelblnkpg.Caption = My.Resources.Resources.Scanner_dtchanges_act_delblnkpg
        Me.tbtnMrgPrev.Caption = My.Resources.Resources.Scanner_dtchanges_act_MrgPrev
        Me.tbtnMrgNext.Caption = My.Resources.Resources.Scanner_dtchanges_act_mrgnxt
        Me.tbtnReplaceRescan.Caption = My.Resources.Resources.Scanner_dtchanges_act_rescanreplace
        Me.tbtnInsertRescan.Caption = My.Resources.Resources.Scanner_dtchanges_act_rescanIns
        Me.tbtnReplaceSelRescan.Caption = "Rescan and replace selected"
        Me.tbtnApngPage.Caption = "Append page"
        Me.tbtnFirstPg.Caption = "First page"
        Me.tbtnPrevPg.Caption = "Previous page"
        Me.tbstPageno.Caption = My.Resources.Resources.App_Page
        Me.tbtnNextPg.Caption = "Next page"
        Me.tbtnLastPg.Caption = "Last page"
        Me.tbtnPrevDoc.Caption = "Previous document"
        Me.bstDoc.Caption = My.Resources.Resources.Scanner_bstDoc_Caption
        Me.tbtnNextDoc.Caption = "Next document"
        Me.tbtnSplitPgView.Caption = My.Resources.Resources.Scanner_dtchanges_act_split
        Me.tbtnPgViewDelPg.Caption = My.Resources.Resources.Scanner_dtchanges_act_delpg
        Me.ttbarbrightness.Caption = My.Resources.Resources.Scanner_dtchanges_act_Bright
        Me.ttBarContrast.Caption = My.Resources.Resources.Scanner_dtchanges_act_contra
        Me.ttbarGamma.Caption = My.Resources.Resources.Scanner_dtchanges_act_Gamma
        Me.tbtnNegate.Caption = My.Resources.Resources.Scanner_dtChanges_act_negate
        Me.tbtnGrayS.Caption = My.Resources.Resources.Scanner_dtchanges_act_gray
        Me.tbtnBnW.Caption = My.Resources.Resources.Scanner_dtchanges_act_BW
        Me.tbtnRGB.Caption = My.Resources.Resources.Scanner_dtchanges_act_clr
        Me.ttbarRed.Caption = My.Resources.Resources.Scanner_dtchanges_act_red
        Me.ttbargreen.Caption = My.Resources.Resources.Scanner_dtchanges_act_green
        Me.ttbarblue.Caption = My.Resources.Resources.Scanner_dtchanges_act_blue
        Me.tbtnDespek.Caption = My.Resources.Resources.Scanner_dtchanges_act_despeck
        Me.tbtnBorderRemoval.Caption = My.Resources.Resources.Scanner_dtchanges_act_rmvbrdr
        Me.tbtnDilate.Caption = My.Resources.Resources.Scanner_dtchanges_act_dilate
        Me.tbtnErode.Caption = My.Resources.Resources.Scanner_dtchanges_act_erode
        Me.tbtnRemovePunchHole.Caption = My.Resources.Resources.Scanner_dtchanges_act_removepunchholes
        Me.tbtnEdgeFillup.Caption = My.Resources.Resources.Scanner_dtchanges_act_edgefill
        Me.tbtnApplytoAllEdgeFillup.Caption = My.Resources.Resources.Scanner_btnApplyToAll_Text
        Me.tbtnSettingsEdgeFillup.Caption = "Edge fill settings"
        Me.tbtnDeskewPg.Caption = My.Resources.Resources.Scanner_dtchanges_act_deskew
        Me.tbtnCrop.Caption = My.Resources.Resources.Scanner_dtChanges_act_crop
        Me.tbspnLeft.Caption = "Left"
        Me.tbspnTop.Caption = "Top"
        Me.tbspnWidth.Caption = "Width"
        Me.tbspnHeight.Caption = "Height"
        Me.tbtnapplycrop.Caption = "Apply crop"
        Me.tbtnresetcrop.Caption = "Reset crop"
        Me.tbtnclosecrop.Caption = My.Resources.Resources.ButtonCaptionClose
        Me.tbtnApplytoallcrop.Caption = My.Resources.Resources.Scanner_btnApplyToAll_Text
        Me.tbtnErase.Caption = My.Resources.Resources.Scanner_dtchanges_act_erase
        Me.tbtnSelectionErase.Caption = "Erase selection"
        Me.tbtnRedact.Caption = "Redact"
        Me.tbtnHighlight.Caption = My.Resources.Resources.Scanner_dtchanges_act_highlight
        Me.tbClrHigh.Caption = "Colour"
        Me.tbtnStamp.Caption = "Stamp"
        Me.tbtbZoneOCR.Caption = "Zone OCR"
        Me.tbtnUndo.Caption = "Undo"
        Me.BarEditItem3.Caption = "Changes"
        Me.tbtnReset.Caption = "Reset"
        Me.tbtnScanSettings.Caption = "Scan settings"
        Me.tbtnProfilebasedfiling.Caption = "Profile based filing"
        Me.tbtnregularfilling.Caption = "Regular filing"
        Me.BarButtonItem57.Caption = "OCR language"
        Me.tbtnFolderNew.Caption = "New folder"
        Me.tbtnFolderRename.Caption = "Rename"
        Me.tbtnFolderRefresh.Caption = "Refresh"
        Me.tbtnFolderDelete.Caption = "Delete"
        Me.popbtnDelpage.Caption = My.Resources.Resources.Scanner_dtchanges_act_delpg
        Me.popDocDelete.Caption = My.Resources.Resources.Scanner_dtchanges_act_deldoc
        Me.popbtndocMergeprev.Caption = My.Resources.Resources.Scanner_dtchanges_act_MrgPrev
        Me.popbtndocMergNext.Caption = My.Resources.Resources.Scanner_dtchanges_act_mrgnxt
        Me.poptbtnPaste.Caption = My.Resources.Resources.Scanner_Paste
        Me.poptbtnSplit.Caption = My.Resources.Resources.Scanner_dtchanges_act_split
        Me.poptbtncut.Caption = My.Resources.Resources.Scanner_Cut
        Me.poptbtncopy.Caption = "Copy"
        Me.popgreen.Caption = My.Resources.Resources.Scanner_dtchanges_act_green
        Me.popyellow.Caption = "Yellow"
        Me.ttbarzoomth.Edit = Me.RepositoryItemZoomTrackBar7
        For Each tb As DevExpress.XtraEditors.Repository.RepositoryItemTrackBar In {Me.rptbBrightness, Me.rptbContrast, Me.rptbGamma, Me.rptbred, Me.rptbgreen, Me.rptbblue}
            tb.Minimum = -100 : tb.Maximum = 100
        Next
        Me.RepositoryItemZoomTrackBar5.Minimum = 10 : Me.RepositoryItemZoomTrackBar5.Maximum = 400 : Me.ttbarzoompg.EditValue = 100
        Me.RepositoryItemZoomTrackBar7.Minimum = 10 : Me.RepositoryItemZoomTrackBar7.Maximum = 200 : Me.ttbarzoomth.EditValue = 50
        Me.tbstBlbkPg.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        Me.ttbarzoompg.Edit = Me.RepositoryItemZoomTrackBar5
        Me.ttbarGamma.Edit = Me.rptbGamma
        Me.ttbarRed.Edit = Me.rptbred
        Me.ttbargreen.Edit = Me.rptbgreen
        Me.ttbarblue.Edit = Me.rptbblue
        Me.tbClrHigh.Edit = Me.RepositoryItemColorEdit2
        Me.tbspnLeft.Edit = Me.RepositoryItemSpinEditLeft
        Me.tbspnTop.Edit = Me.RepositoryItemSpinEditTop
        Me.tbspnWidth.Edit = Me.RepositoryItemSpinEditWidth
        Me.tbspnHeight.Edit = Me.RepositoryItemSpinEditHeight
        Me.BarEditItem3.Edit = Me.repLkupUndo
        Me.btnMousewheel.ItemLinks.Add(Me.btnMouseWheelPageChanging)
        Me.btnMousewheel.ItemLinks.Add(Me.btnMouseWheelPageScroll)
        Me.btnMousewheel.ItemLinks.Add(Me.btnMouseWheelZoomChange)
        ' the OCR language menu drops down from its button
        Me.BarButtonItem57.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.BarButtonItem57.ActAsDropDown = True
        Me.BarButtonItem57.DropDownControl = Me.popmnuOCRLang
        Me.trvLocation.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.Folder, Me.Path, Me.Notes, Me.SEID, Me.OWNERID, Me.ICONID})
        Me.Folder.FieldName = "FOLDER"
        Me.Folder.Caption = "Folder"
        Me.Path.FieldName = "PATH"
        Me.Path.Caption = "Path"
        Me.Notes.FieldName = "NOTES"
        Me.Notes.Caption = "Notes"
        Me.SEID.FieldName = "SEID"
        Me.SEID.Caption = "SEID"
        Me.OWNERID.FieldName = "OWNERID"
        Me.OWNERID.Caption = "OWNERID"
        Me.ICONID.FieldName = "ICONID"
        Me.ICONID.Caption = "ICONID"
        Me.Folder.Visible = True
        Me.trvLocation.Dock = DockStyle.Fill
        ' the tree's cells open no editor but for a Rename (which makes the tree editable for it)
        Me.trvLocation.OptionsBehavior.Editable = False
        Me.PropProfSim.Dock = DockStyle.Bottom
        Me.PropProfSim.Height = 260
        ' file names and base locations are made from the index values (the mappings stay when a document's values are shown)
        Me.PropProfSim.DynamicFileName = True
        ' the index values are typed in the panel (its edit columns are shown from the start, as after an Import, which sets it again)
        Me.PropProfSim.AllowEdit = True
        ' the filing panel: the scan button and the job's options, the file's name, description and section, the
        ' folder tree, the profile and the import buttons
        Dim pnlFields As New Panel With {.Dock = DockStyle.Top, .Height = 248}
        Dim place = Sub(c As Control, x As Integer, y As Integer, w As Integer, text As String)
                        c.SetBounds(x, y, w, If(TypeOf c Is DevExpress.XtraEditors.SimpleButton, 26, 22))
                        If text IsNot Nothing Then c.Text = text
                        pnlFields.Controls.Add(c)
                    End Sub
        place(Me.btnScan, 8, 6, 90, My.Resources.Resources.Scanner_btnScan_Text1)
        place(Me.lblSimScannerName, 106, 10, 206, Nothing)
        place(Me.chkSkpBlnkPg, 8, 38, 122, "Skip blank pages")
        place(Me.Label18, 130, 40, 128, My.Resources.Resources.Scan_PageSkipMsg)
        place(Me.spnBlnkPg, 258, 38, 54, Nothing)
        place(Me.chkAutoDeskew, 8, 62, 140, "Auto deskew")
        place(Me.chkDplx, 150, 62, 140, "Duplex")
        place(Me.chkOCR, 8, 86, 140, "OCR")
        place(Me.chkScanUI, 150, 86, 160, "Show scanner dialog")
        place(Me.cmbScanMode, 8, 112, 100, Nothing)
        place(Me.cmbQuality, 110, 112, 110, Nothing)
        place(Me.cmbPaperSize, 222, 112, 90, Nothing)
        place(Me.Label1, 8, 142, 80, My.Resources.Resources.Scanner_txtSimFlNm_Text1)
        place(Me.mrusim_filename, 90, 140, 222, Nothing)
        place(Me.Label2, 8, 168, 80, "Description")
        place(Me.txtSimDesc, 90, 166, 222, Nothing)
        place(Me.Label3, 8, 194, 80, My.Resources.Resources.Section_Cap_Name)
        place(Me.lkpSimSection, 90, 192, 222, Nothing)
        place(Me.mruSrchFldr, 8, 220, 304, Nothing)
        ' the folder search box's buttons: Search (the first, which also drops down the recent searches) and Clear, shown
        ' after a search in the Search button's place
        Me.mruSrchFldr.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Search, "Search"), New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Clear, "Clear") With {.Visible = False}})
        Me.Label18.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Dim pnlImport As New Panel With {.Dock = DockStyle.Bottom, .Height = 36}
        Me.btnSimImport.SetBounds(8, 5, 100, 26)
        Me.btnSimImport.Text = My.Resources.Resources.Scanner_btnSimImport_Text1
        Me.btnImportSel.SetBounds(116, 5, 150, 26)
        Me.btnImportSel.Text = "Import selected"
        pnlImport.Controls.AddRange(New Control() {Me.btnSimImport, Me.btnImportSel})
        Me.PanelLeft.Dock = DockStyle.Right
        Me.PanelLeft.Width = 320
        ' the folder tree's panel, which profile-based filing hides
        Me.pnltree.Dock = DockStyle.Fill
        Me.pnltree.Controls.Add(Me.trvLocation)
        ' the folder search's results, shown in the folder tree's place: each folder's name and the path it is in
        Me.trvtop.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.FNAME, Me.FPATH, Me.FOLID})
        Me.FNAME.FieldName = "FNAME"
        Me.FNAME.Caption = "Folder"
        Me.FNAME.Visible = True
        Me.FPATH.FieldName = "FPATH"
        Me.FPATH.Caption = "Path"
        Me.FPATH.Visible = True
        Me.FOLID.FieldName = "FOLID"
        Me.FOLID.Caption = "FOLID"
        Me.trvtop.Dock = DockStyle.Fill
        Me.trvtop.OptionsBehavior.Editable = False
        Me.trvtop.Visible = False
        Me.pnltree.Controls.Add(Me.trvtop)
        Me.PanelLeft.Controls.Add(Me.pnltree)
        Me.PanelLeft.Controls.Add(Me.PropProfSim)
        Me.PanelLeft.Controls.Add(pnlImport)
        Me.PanelLeft.Controls.Add(pnlFields)
        Me.sylaLin.Dock = DockStyle.Left
        Me.sylaLin.Width = 220
        Me.GdViewer1.Dock = DockStyle.Fill
        Me.Controls.Add(Me.GdViewer1)
        Me.Controls.Add(Me.sylaLin)
        Me.Controls.Add(Me.PanelLeft)
        Me.Controls.Add(Me.RibbonControlScanner)
        Me.ClientSize = New Size(1240, 940)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Name = "frmgdpict_scanner"
        Me.Text = "Scanner"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
