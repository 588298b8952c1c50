Partial Class valvoTix
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(valvoTix))
        Dim EditorButtonImageOptions4 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim EditorButtonImageOptions5 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject6 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject7 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject8 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim EditorButtonImageOptions6 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject9 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject10 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject11 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject12 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.pnlTop = New DevExpress.XtraEditors.PanelControl()
        Me.cmdFullscreen = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdclose = New DevExpress.XtraEditors.SimpleButton()
        Me.lblTitle = New DevExpress.XtraEditors.LabelControl()
        Me.pnlMain = New DevExpress.XtraEditors.PanelControl()
        Me.pnlDrawing = New System.Windows.Forms.Panel()
        Me.CadViewerControl = New CADImport.CADImportControls.CADViewerControl()
        Me.stdDockCad = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.BarSheet = New DevExpress.XtraBars.Bar()
        Me.tbSSSaveAs = New DevExpress.XtraBars.BarButtonItem()
        Me.btnSSSaveAs = New DevExpress.XtraBars.BarButtonItem()
        Me.SSSaveAsOptions = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.btnSSSaveToMelranex = New DevExpress.XtraBars.BarButtonItem()
        Me.btnSSSaveToLocalComputer = New DevExpress.XtraBars.BarButtonItem()
        Me.tbSSExportPDF = New DevExpress.XtraBars.BarButtonItem()
        Me.tbSSCheckout = New DevExpress.XtraBars.BarButtonItem()
        Me.tbSSPrint = New DevExpress.XtraBars.BarButtonItem()
        Me.tbSSZoomIn = New DevExpress.XtraBars.BarButtonItem()
        Me.tbSSZoomOut = New DevExpress.XtraBars.BarButtonItem()
        Me.tbSSActualSize = New DevExpress.XtraBars.BarButtonItem()
        Me.tbSSSearch1 = New DevExpress.XtraBars.BarEditItem()
        Me.rpSSSearch = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.stdDockSheet = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.barRTF = New DevExpress.XtraBars.Bar()
        Me.tbRTFSaveAs = New DevExpress.XtraBars.BarButtonItem()
        Me.btnRTFSaveAs = New DevExpress.XtraBars.BarButtonItem()
        Me.RTFSaveAsoptions = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.btnRTFSaveToMelranex = New DevExpress.XtraBars.BarButtonItem()
        Me.btnRTFSaveToLocalComputer = New DevExpress.XtraBars.BarButtonItem()
        Me.tbRTFExportPDF = New DevExpress.XtraBars.BarButtonItem()
        Me.tbRTFCheckOut = New DevExpress.XtraBars.BarButtonItem()
        Me.tbRTFPrint = New DevExpress.XtraBars.BarButtonItem()
        Me.tbRTFZoomIn = New DevExpress.XtraBars.BarButtonItem()
        Me.tbRTFZoomOut = New DevExpress.XtraBars.BarButtonItem()
        Me.tbRTFActualSize = New DevExpress.XtraBars.BarButtonItem()
        Me.tbRTFFittoWidth = New DevExpress.XtraBars.BarButtonItem()
        Me.tbRTFSearchText = New DevExpress.XtraBars.BarEditItem()
        Me.rpRTFSearch = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.tbRTFSearch = New DevExpress.XtraBars.BarButtonItem()
        Me.stdDockRTF = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.barPDF = New DevExpress.XtraBars.Bar()
        Me.tbPDFSaveAs = New DevExpress.XtraBars.BarButtonItem()
        Me.btnPDFSaveAs = New DevExpress.XtraBars.BarButtonItem()
        Me.PDFSaveAsOptions = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.btnPDFSaveCopyToMelranex = New DevExpress.XtraBars.BarButtonItem()
        Me.btnPDFSaveCopyToLocalComputer = New DevExpress.XtraBars.BarButtonItem()
        Me.tbPDFCheckout = New DevExpress.XtraBars.BarButtonItem()
        Me.tbPDFPrint = New DevExpress.XtraBars.BarButtonItem()
        Me.tbPDFRotateLeft = New DevExpress.XtraBars.BarButtonItem()
        Me.tbPDFRotateRight = New DevExpress.XtraBars.BarButtonItem()
        Me.tbPDFZoomIn = New DevExpress.XtraBars.BarButtonItem()
        Me.tbPDFZoomOut = New DevExpress.XtraBars.BarButtonItem()
        Me.tbPDFActualSize = New DevExpress.XtraBars.BarButtonItem()
        Me.tbRDFFitToWidth = New DevExpress.XtraBars.BarButtonItem()
        Me.tbPDFSelectText = New DevExpress.XtraBars.BarButtonItem()
        Me.tbPDFSearch = New DevExpress.XtraBars.BarEditItem()
        Me.rpPDFSearch = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.tbPDFPan = New DevExpress.XtraBars.BarButtonItem()
        Me.tbDicomEnableWL = New DevExpress.XtraBars.BarButtonItem()
        Me.tbDicomRestore = New DevExpress.XtraBars.BarButtonItem()
        Me.tbDicomAnimate = New DevExpress.XtraBars.BarButtonItem()
        Me.tbDicomProp = New DevExpress.XtraBars.BarButtonItem()
        Me.tbPDFFittoScreen = New DevExpress.XtraBars.BarButtonItem()
        Me.stdDockPDF = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.tbPDFPageCounter = New DevExpress.XtraBars.BarStaticItem()
        Me.tbPDFFirst = New DevExpress.XtraBars.BarButtonItem()
        Me.tbPDFPrev = New DevExpress.XtraBars.BarButtonItem()
        Me.tbstNoOfPage = New DevExpress.XtraBars.BarStaticItem()
        Me.tbPDFNext = New DevExpress.XtraBars.BarButtonItem()
        Me.tbPDFLast = New DevExpress.XtraBars.BarButtonItem()
        Me.StandaloneBarDockControl1 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.barCAD = New DevExpress.XtraBars.Bar()
        Me.tbCADSaveAs = New DevExpress.XtraBars.BarButtonItem()
        Me.btnCADSaveAs = New DevExpress.XtraBars.BarButtonItem()
        Me.CADSaveAsOptions = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.btnCADSaveCopyToMelranex = New DevExpress.XtraBars.BarButtonItem()
        Me.btnCADSaveCopyToLocalComputer = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADExport = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADChekIn = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADPrint = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADZoomIn = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADZoomOut = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADactualSize = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADRotLeft = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADRotateRight = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADRotate10 = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCAD3DOrbit = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADOrbitViews = New DevExpress.XtraBars.BarSubItem()
        Me.miInitialView = New DevExpress.XtraBars.BarButtonItem()
        Me.miTopView = New DevExpress.XtraBars.BarButtonItem()
        Me.miBottomView = New DevExpress.XtraBars.BarButtonItem()
        Me.miLeftView = New DevExpress.XtraBars.BarButtonItem()
        Me.miRightView = New DevExpress.XtraBars.BarButtonItem()
        Me.miFrontView = New DevExpress.XtraBars.BarButtonItem()
        Me.miBackView = New DevExpress.XtraBars.BarButtonItem()
        Me.miSWIsometric = New DevExpress.XtraBars.BarButtonItem()
        Me.miSEIsometric = New DevExpress.XtraBars.BarButtonItem()
        Me.miNEIsometric = New DevExpress.XtraBars.BarButtonItem()
        Me.miNWIsometric = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADLayer = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADBackgroundColor = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADBackground_White = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADBackground_Black = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADColorDrawing = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADBlackDrawing = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADAxes = New DevExpress.XtraBars.BarCheckItem()
        Me.tbCADShowDimention = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADBuffering = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADShowText = New DevExpress.XtraBars.BarButtonItem()
        Me.tbCADSHXfont = New DevExpress.XtraBars.BarButtonItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.imgViewer = New DevExpress.Utils.ImageCollection(Me.components)
        Me.tbSSSearch = New DevExpress.XtraBars.BarButtonItem()
        Me.tbPageChanging = New DevExpress.XtraBars.BarButtonItem()
        Me.tbPageScrolling = New DevExpress.XtraBars.BarButtonItem()
        Me.tbZoomChanging = New DevExpress.XtraBars.BarButtonItem()
        Me.rpRTFZoom = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar()
        Me.rpSSZoom = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar()
        Me.rpPDFZoom = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar()
        Me.pnlEmail = New System.Windows.Forms.Panel()
        Me.DvEmailViewer = New dvEmailReader.dvEmailReader()
        Me.pnlPDF = New System.Windows.Forms.Panel()
        Me.gdPDFViewer = New GdPicture10.GdViewer()
        Me.pnlRTF = New System.Windows.Forms.Panel()
        Me.rtfViewer = New DevExpress.XtraRichEdit.RichEditControl()
        Me.pnlSheet = New System.Windows.Forms.Panel()
        Me.SheetViewer = New DevExpress.XtraSpreadsheet.SpreadsheetControl()
        Me.pnlNoPrev = New System.Windows.Forms.Panel()
        Me.PictureEdit1 = New DevExpress.XtraEditors.PictureEdit()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        Me.pnlDrawing.SuspendLayout()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SSSaveAsOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rpSSSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RTFSaveAsoptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rpRTFSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PDFSaveAsOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rpPDFSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CADSaveAsOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgViewer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rpRTFZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rpSSZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rpPDFZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEmail.SuspendLayout()
        Me.pnlPDF.SuspendLayout()
        Me.pnlRTF.SuspendLayout()
        Me.pnlSheet.SuspendLayout()
        Me.pnlNoPrev.SuspendLayout()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlTop.Controls.Add(Me.cmdFullscreen)
        Me.pnlTop.Controls.Add(Me.cmdclose)
        Me.pnlTop.Controls.Add(Me.lblTitle)
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.Name = "pnlTop"
        '
        'cmdFullscreen
        '
        Me.cmdFullscreen.AllowFocus = False
        resources.ApplyResources(Me.cmdFullscreen, "cmdFullscreen")
        Me.cmdFullscreen.Appearance.Options.UseFont = True
        Me.cmdFullscreen.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.cmdFullscreen.ImageOptions.Image = CType(resources.GetObject("cmdFullscreen.ImageOptions.Image"), System.Drawing.Image)
        Me.cmdFullscreen.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.cmdFullscreen.Name = "cmdFullscreen"
        '
        'cmdclose
        '
        Me.cmdclose.AllowFocus = False
        resources.ApplyResources(Me.cmdclose, "cmdclose")
        Me.cmdclose.Appearance.Font = CType(resources.GetObject("cmdclose.Appearance.Font"), System.Drawing.Font)
        Me.cmdclose.Appearance.Options.UseFont = True
        Me.cmdclose.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.cmdclose.ImageOptions.Image = CType(resources.GetObject("cmdclose.ImageOptions.Image"), System.Drawing.Image)
        Me.cmdclose.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.cmdclose.Name = "cmdclose"
        '
        'lblTitle
        '
        Me.lblTitle.Appearance.Font = CType(resources.GetObject("lblTitle.Appearance.Font"), System.Drawing.Font)
        Me.lblTitle.Appearance.Options.UseFont = True
        Me.lblTitle.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.Name = "lblTitle"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlDrawing)
        Me.pnlMain.Controls.Add(Me.pnlEmail)
        Me.pnlMain.Controls.Add(Me.pnlPDF)
        Me.pnlMain.Controls.Add(Me.pnlRTF)
        Me.pnlMain.Controls.Add(Me.pnlSheet)
        Me.pnlMain.Controls.Add(Me.pnlNoPrev)
        Me.pnlMain.Controls.Add(Me.pnlTop)
        resources.ApplyResources(Me.pnlMain, "pnlMain")
        Me.pnlMain.Name = "pnlMain"
        '
        'pnlDrawing
        '
        Me.pnlDrawing.Controls.Add(Me.CadViewerControl)
        Me.pnlDrawing.Controls.Add(Me.stdDockCad)
        resources.ApplyResources(Me.pnlDrawing, "pnlDrawing")
        Me.pnlDrawing.Name = "pnlDrawing"
        '
        'CadViewerControl
        '
        Me.CadViewerControl.ColorDraw = True
        Me.CadViewerControl.DimensionVisible = True
        resources.ApplyResources(Me.CadViewerControl, "CadViewerControl")
        Me.CadViewerControl.EntityPropertyGridVisible = False
        Me.CadViewerControl.EntityTreeVisible = False
        Me.CadViewerControl.Image = Nothing
        Me.CadViewerControl.ImagePreviousScale = 1.0!
        Me.CadViewerControl.ImageScale = 1.0!
        Me.CadViewerControl.InFileName = ""
        Me.CadViewerControl.LayoutsPanelVisible = False
        Me.CadViewerControl.LeftImagePosition = 0.0!
        Me.CadViewerControl.Name = "CadViewerControl"
        Me.CadViewerControl.OutFileName = ""
        Me.CadViewerControl.Position = CType(resources.GetObject("CadViewerControl.Position"), System.Drawing.PointF)
        Me.CadViewerControl.PreviousPosition = CType(resources.GetObject("CadViewerControl.PreviousPosition"), System.Drawing.PointF)
        Me.CadViewerControl.PropertyEntityPanelVisible = False
        Me.CadViewerControl.ShowLineWeight = False
        Me.CadViewerControl.StatusBarPanelVisible = True
        Me.CadViewerControl.TextVisible = True
        Me.CadViewerControl.ToolsPanelVisible = False
        Me.CadViewerControl.TopImagePosition = 0.0!
        Me.CadViewerControl.VisibleAreaSize = New System.Drawing.SizeF(0.0!, 0.0!)
        '
        'stdDockCad
        '
        resources.ApplyResources(Me.stdDockCad, "stdDockCad")
        Me.stdDockCad.CausesValidation = False
        Me.stdDockCad.Manager = Me.BarManager1
        Me.stdDockCad.Name = "stdDockCad"
        '
        'BarManager1
        '
        Me.BarManager1.AllowCustomization = False
        Me.BarManager1.AllowShowToolbarsPopup = False
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.BarSheet, Me.barRTF, Me.barPDF, Me.Bar1, Me.barCAD})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.DockControls.Add(Me.stdDockSheet)
        Me.BarManager1.DockControls.Add(Me.stdDockRTF)
        Me.BarManager1.DockControls.Add(Me.stdDockPDF)
        Me.BarManager1.DockControls.Add(Me.StandaloneBarDockControl1)
        Me.BarManager1.DockControls.Add(Me.stdDockCad)
        Me.BarManager1.Form = Me
        Me.BarManager1.Images = Me.imgViewer
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.tbRTFSearch, Me.tbRTFActualSize, Me.tbRTFFittoWidth, Me.tbSSSearch, Me.tbSSActualSize, Me.tbRTFSearchText, Me.tbRTFCheckOut, Me.tbRTFSaveAs, Me.tbRTFExportPDF, Me.tbSSSaveAs, Me.tbSSExportPDF, Me.tbSSCheckout, Me.tbPDFFirst, Me.tbPDFPrev, Me.tbPDFNext, Me.tbPDFLast, Me.tbPDFRotateLeft, Me.tbPDFRotateRight, Me.tbPDFCheckout, Me.tbPDFPan, Me.tbPageChanging, Me.tbPageScrolling, Me.tbZoomChanging, Me.tbPDFFittoScreen, Me.tbPDFActualSize, Me.tbPDFSearch, Me.tbstNoOfPage, Me.tbSSZoomIn, Me.tbSSZoomOut, Me.tbRTFZoomIn, Me.tbRTFZoomOut, Me.tbPDFZoomIn, Me.tbPDFZoomOut, Me.tbRDFFitToWidth, Me.tbPDFSaveAs, Me.tbPDFPageCounter, Me.tbSSPrint, Me.tbRTFPrint, Me.tbPDFPrint, Me.tbCADZoomIn, Me.tbCADZoomOut, Me.tbCADactualSize, Me.tbCADOrbitViews, Me.miInitialView, Me.miTopView, Me.miBottomView, Me.miLeftView, Me.miRightView, Me.miFrontView, Me.miBackView, Me.miSWIsometric, Me.miSEIsometric, Me.miNEIsometric, Me.miNWIsometric, Me.tbCADRotLeft, Me.tbCADRotateRight, Me.tbCADLayer, Me.tbCADRotate10, Me.tbCADBackgroundColor, Me.tbCADBackground_White, Me.tbCADBackground_Black, Me.tbCADColorDrawing, Me.tbCADBlackDrawing, Me.tbCADAxes, Me.tbCAD3DOrbit, Me.tbCADChekIn, Me.tbCADExport, Me.tbCADPrint, Me.tbCADSaveAs, Me.tbCADBuffering, Me.tbCADShowText, Me.tbCADShowDimention, Me.tbCADSHXfont, Me.tbDicomEnableWL, Me.tbDicomRestore, Me.tbDicomAnimate, Me.tbDicomProp, Me.tbPDFSelectText, Me.tbSSSearch1, Me.btnSSSaveAs, Me.btnSSSaveToMelranex, Me.btnSSSaveToLocalComputer, Me.btnRTFSaveAs, Me.btnRTFSaveToLocalComputer, Me.btnRTFSaveToMelranex, Me.btnCADSaveAs, Me.btnCADSaveCopyToMelranex, Me.btnCADSaveCopyToLocalComputer, Me.btnPDFSaveAs, Me.btnPDFSaveCopyToMelranex, Me.btnPDFSaveCopyToLocalComputer})
        Me.BarManager1.MaxItemId = 115
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.rpRTFZoom, Me.rpSSZoom, Me.rpRTFSearch, Me.rpPDFZoom, Me.rpPDFSearch, Me.rpSSSearch})
        '
        'BarSheet
        '
        Me.BarSheet.BarItemHorzIndent = 5
        Me.BarSheet.BarName = "Custom 2"
        Me.BarSheet.DockCol = 0
        Me.BarSheet.DockRow = 0
        Me.BarSheet.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.BarSheet.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.tbSSSaveAs), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSSSaveAs), New DevExpress.XtraBars.LinkPersistInfo(Me.tbSSExportPDF), New DevExpress.XtraBars.LinkPersistInfo(Me.tbSSCheckout), New DevExpress.XtraBars.LinkPersistInfo(Me.tbSSPrint), New DevExpress.XtraBars.LinkPersistInfo(Me.tbSSZoomIn, True), New DevExpress.XtraBars.LinkPersistInfo(Me.tbSSZoomOut), New DevExpress.XtraBars.LinkPersistInfo(Me.tbSSActualSize), New DevExpress.XtraBars.LinkPersistInfo(Me.tbSSSearch1, True)})
        Me.BarSheet.OptionsBar.AllowQuickCustomization = False
        Me.BarSheet.OptionsBar.DrawDragBorder = False
        Me.BarSheet.OptionsBar.MultiLine = True
        Me.BarSheet.OptionsBar.UseWholeRow = True
        Me.BarSheet.StandaloneBarDockControl = Me.stdDockSheet
        resources.ApplyResources(Me.BarSheet, "BarSheet")
        '
        'tbSSSaveAs
        '
        resources.ApplyResources(Me.tbSSSaveAs, "tbSSSaveAs")
        Me.tbSSSaveAs.Id = 12
        Me.tbSSSaveAs.ImageOptions.ImageIndex = CType(resources.GetObject("tbSSSaveAs.ImageOptions.ImageIndex"), Integer)
        Me.tbSSSaveAs.Name = "tbSSSaveAs"
        Me.tbSSSaveAs.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnSSSaveAs
        '
        Me.btnSSSaveAs.ActAsDropDown = True
        Me.btnSSSaveAs.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnSSSaveAs.DropDownControl = Me.SSSaveAsOptions
        Me.btnSSSaveAs.Id = 103
        Me.btnSSSaveAs.ImageOptions.ImageIndex = CType(resources.GetObject("btnSSSaveAs.ImageOptions.ImageIndex"), Integer)
        Me.btnSSSaveAs.Name = "btnSSSaveAs"
        '
        'SSSaveAsOptions
        '
        Me.SSSaveAsOptions.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnSSSaveToMelranex), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSSSaveToLocalComputer)})
        Me.SSSaveAsOptions.Manager = Me.BarManager1
        Me.SSSaveAsOptions.Name = "SSSaveAsOptions"
        '
        'btnSSSaveToMelranex
        '
        resources.ApplyResources(Me.btnSSSaveToMelranex, "btnSSSaveToMelranex")
        Me.btnSSSaveToMelranex.Id = 104
        Me.btnSSSaveToMelranex.Name = "btnSSSaveToMelranex"
        '
        'btnSSSaveToLocalComputer
        '
        resources.ApplyResources(Me.btnSSSaveToLocalComputer, "btnSSSaveToLocalComputer")
        Me.btnSSSaveToLocalComputer.Id = 105
        Me.btnSSSaveToLocalComputer.Name = "btnSSSaveToLocalComputer"
        '
        'tbSSExportPDF
        '
        resources.ApplyResources(Me.tbSSExportPDF, "tbSSExportPDF")
        Me.tbSSExportPDF.Id = 13
        Me.tbSSExportPDF.ImageOptions.ImageIndex = CType(resources.GetObject("tbSSExportPDF.ImageOptions.ImageIndex"), Integer)
        Me.tbSSExportPDF.Name = "tbSSExportPDF"
        '
        'tbSSCheckout
        '
        resources.ApplyResources(Me.tbSSCheckout, "tbSSCheckout")
        Me.tbSSCheckout.Id = 14
        Me.tbSSCheckout.ImageOptions.ImageIndex = CType(resources.GetObject("tbSSCheckout.ImageOptions.ImageIndex"), Integer)
        Me.tbSSCheckout.Name = "tbSSCheckout"
        '
        'tbSSPrint
        '
        resources.ApplyResources(Me.tbSSPrint, "tbSSPrint")
        Me.tbSSPrint.Id = 44
        Me.tbSSPrint.ImageOptions.ImageIndex = CType(resources.GetObject("tbSSPrint.ImageOptions.ImageIndex"), Integer)
        Me.tbSSPrint.Name = "tbSSPrint"
        '
        'tbSSZoomIn
        '
        resources.ApplyResources(Me.tbSSZoomIn, "tbSSZoomIn")
        Me.tbSSZoomIn.Id = 33
        Me.tbSSZoomIn.ImageOptions.ImageIndex = CType(resources.GetObject("tbSSZoomIn.ImageOptions.ImageIndex"), Integer)
        Me.tbSSZoomIn.Name = "tbSSZoomIn"
        '
        'tbSSZoomOut
        '
        resources.ApplyResources(Me.tbSSZoomOut, "tbSSZoomOut")
        Me.tbSSZoomOut.Id = 34
        Me.tbSSZoomOut.ImageOptions.ImageIndex = CType(resources.GetObject("tbSSZoomOut.ImageOptions.ImageIndex"), Integer)
        Me.tbSSZoomOut.Name = "tbSSZoomOut"
        '
        'tbSSActualSize
        '
        resources.ApplyResources(Me.tbSSActualSize, "tbSSActualSize")
        Me.tbSSActualSize.Id = 6
        Me.tbSSActualSize.ImageOptions.ImageIndex = CType(resources.GetObject("tbSSActualSize.ImageOptions.ImageIndex"), Integer)
        Me.tbSSActualSize.Name = "tbSSActualSize"
        '
        'tbSSSearch1
        '
        resources.ApplyResources(Me.tbSSSearch1, "tbSSSearch1")
        Me.tbSSSearch1.Edit = Me.rpSSSearch
        Me.tbSSSearch1.Id = 102
        Me.tbSSSearch1.Name = "tbSSSearch1"
        Me.tbSSSearch1.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.Caption
        '
        'rpSSSearch
        '
        resources.ApplyResources(Me.rpSSSearch, "rpSSSearch")
        resources.ApplyResources(EditorButtonImageOptions4, "EditorButtonImageOptions4")
        Me.rpSSSearch.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rpSSSearch.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("rpSSSearch.Buttons1"), CType(resources.GetObject("rpSSSearch.Buttons2"), Integer), CType(resources.GetObject("rpSSSearch.Buttons3"), Boolean), CType(resources.GetObject("rpSSSearch.Buttons4"), Boolean), CType(resources.GetObject("rpSSSearch.Buttons5"), Boolean), EditorButtonImageOptions4, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, resources.GetString("rpSSSearch.Buttons6"), resources.GetObject("rpSSSearch.Buttons7"), CType(resources.GetObject("rpSSSearch.Buttons8"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("rpSSSearch.Buttons9"), DevExpress.Utils.ToolTipAnchor))})
        Me.rpSSSearch.Name = "rpSSSearch"
        '
        'stdDockSheet
        '
        resources.ApplyResources(Me.stdDockSheet, "stdDockSheet")
        Me.stdDockSheet.CausesValidation = False
        Me.stdDockSheet.Manager = Me.BarManager1
        Me.stdDockSheet.Name = "stdDockSheet"
        '
        'barRTF
        '
        Me.barRTF.BarItemHorzIndent = 5
        Me.barRTF.BarName = "Custom 3"
        Me.barRTF.DockCol = 0
        Me.barRTF.DockRow = 0
        Me.barRTF.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.barRTF.FloatSize = New System.Drawing.Size(0, 28)
        Me.barRTF.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.tbRTFSaveAs), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRTFSaveAs), New DevExpress.XtraBars.LinkPersistInfo(Me.tbRTFExportPDF), New DevExpress.XtraBars.LinkPersistInfo(Me.tbRTFCheckOut), New DevExpress.XtraBars.LinkPersistInfo(Me.tbRTFPrint), New DevExpress.XtraBars.LinkPersistInfo(Me.tbRTFZoomIn, True), New DevExpress.XtraBars.LinkPersistInfo(Me.tbRTFZoomOut), New DevExpress.XtraBars.LinkPersistInfo(Me.tbRTFActualSize), New DevExpress.XtraBars.LinkPersistInfo(Me.tbRTFFittoWidth), New DevExpress.XtraBars.LinkPersistInfo(Me.tbRTFSearchText, True), New DevExpress.XtraBars.LinkPersistInfo(Me.tbRTFSearch)})
        Me.barRTF.OptionsBar.AllowQuickCustomization = False
        Me.barRTF.OptionsBar.DrawDragBorder = False
        Me.barRTF.OptionsBar.DrawSizeGrip = True
        Me.barRTF.OptionsBar.MultiLine = True
        Me.barRTF.OptionsBar.UseWholeRow = True
        Me.barRTF.StandaloneBarDockControl = Me.stdDockRTF
        resources.ApplyResources(Me.barRTF, "barRTF")
        '
        'tbRTFSaveAs
        '
        resources.ApplyResources(Me.tbRTFSaveAs, "tbRTFSaveAs")
        Me.tbRTFSaveAs.Id = 10
        Me.tbRTFSaveAs.ImageOptions.ImageIndex = CType(resources.GetObject("tbRTFSaveAs.ImageOptions.ImageIndex"), Integer)
        Me.tbRTFSaveAs.Name = "tbRTFSaveAs"
        Me.tbRTFSaveAs.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnRTFSaveAs
        '
        Me.btnRTFSaveAs.ActAsDropDown = True
        Me.btnRTFSaveAs.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnRTFSaveAs.DropDownControl = Me.RTFSaveAsoptions
        Me.btnRTFSaveAs.Id = 106
        Me.btnRTFSaveAs.ImageOptions.ImageIndex = CType(resources.GetObject("btnRTFSaveAs.ImageOptions.ImageIndex"), Integer)
        Me.btnRTFSaveAs.Name = "btnRTFSaveAs"
        '
        'RTFSaveAsoptions
        '
        Me.RTFSaveAsoptions.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnRTFSaveToMelranex), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRTFSaveToLocalComputer)})
        Me.RTFSaveAsoptions.Manager = Me.BarManager1
        Me.RTFSaveAsoptions.Name = "RTFSaveAsoptions"
        '
        'btnRTFSaveToMelranex
        '
        resources.ApplyResources(Me.btnRTFSaveToMelranex, "btnRTFSaveToMelranex")
        Me.btnRTFSaveToMelranex.Id = 108
        Me.btnRTFSaveToMelranex.Name = "btnRTFSaveToMelranex"
        '
        'btnRTFSaveToLocalComputer
        '
        resources.ApplyResources(Me.btnRTFSaveToLocalComputer, "btnRTFSaveToLocalComputer")
        Me.btnRTFSaveToLocalComputer.Id = 107
        Me.btnRTFSaveToLocalComputer.Name = "btnRTFSaveToLocalComputer"
        '
        'tbRTFExportPDF
        '
        resources.ApplyResources(Me.tbRTFExportPDF, "tbRTFExportPDF")
        Me.tbRTFExportPDF.Id = 11
        Me.tbRTFExportPDF.ImageOptions.ImageIndex = CType(resources.GetObject("tbRTFExportPDF.ImageOptions.ImageIndex"), Integer)
        Me.tbRTFExportPDF.Name = "tbRTFExportPDF"
        '
        'tbRTFCheckOut
        '
        Me.tbRTFCheckOut.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        resources.ApplyResources(Me.tbRTFCheckOut, "tbRTFCheckOut")
        Me.tbRTFCheckOut.Id = 9
        Me.tbRTFCheckOut.ImageOptions.ImageIndex = CType(resources.GetObject("tbRTFCheckOut.ImageOptions.ImageIndex"), Integer)
        Me.tbRTFCheckOut.Name = "tbRTFCheckOut"
        '
        'tbRTFPrint
        '
        resources.ApplyResources(Me.tbRTFPrint, "tbRTFPrint")
        Me.tbRTFPrint.Id = 45
        Me.tbRTFPrint.ImageOptions.ImageIndex = CType(resources.GetObject("tbRTFPrint.ImageOptions.ImageIndex"), Integer)
        Me.tbRTFPrint.Name = "tbRTFPrint"
        '
        'tbRTFZoomIn
        '
        resources.ApplyResources(Me.tbRTFZoomIn, "tbRTFZoomIn")
        Me.tbRTFZoomIn.Id = 35
        Me.tbRTFZoomIn.ImageOptions.ImageIndex = CType(resources.GetObject("tbRTFZoomIn.ImageOptions.ImageIndex"), Integer)
        Me.tbRTFZoomIn.Name = "tbRTFZoomIn"
        '
        'tbRTFZoomOut
        '
        resources.ApplyResources(Me.tbRTFZoomOut, "tbRTFZoomOut")
        Me.tbRTFZoomOut.Id = 36
        Me.tbRTFZoomOut.ImageOptions.ImageIndex = CType(resources.GetObject("tbRTFZoomOut.ImageOptions.ImageIndex"), Integer)
        Me.tbRTFZoomOut.Name = "tbRTFZoomOut"
        '
        'tbRTFActualSize
        '
        resources.ApplyResources(Me.tbRTFActualSize, "tbRTFActualSize")
        Me.tbRTFActualSize.Id = 2
        Me.tbRTFActualSize.ImageOptions.ImageIndex = CType(resources.GetObject("tbRTFActualSize.ImageOptions.ImageIndex"), Integer)
        Me.tbRTFActualSize.Name = "tbRTFActualSize"
        '
        'tbRTFFittoWidth
        '
        resources.ApplyResources(Me.tbRTFFittoWidth, "tbRTFFittoWidth")
        Me.tbRTFFittoWidth.Id = 3
        Me.tbRTFFittoWidth.ImageOptions.ImageIndex = CType(resources.GetObject("tbRTFFittoWidth.ImageOptions.ImageIndex"), Integer)
        Me.tbRTFFittoWidth.Name = "tbRTFFittoWidth"
        '
        'tbRTFSearchText
        '
        resources.ApplyResources(Me.tbRTFSearchText, "tbRTFSearchText")
        Me.tbRTFSearchText.Edit = Me.rpRTFSearch
        Me.tbRTFSearchText.Id = 7
        Me.tbRTFSearchText.Name = "tbRTFSearchText"
        Me.tbRTFSearchText.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.Caption
        '
        'rpRTFSearch
        '
        resources.ApplyResources(Me.rpRTFSearch, "rpRTFSearch")
        resources.ApplyResources(EditorButtonImageOptions5, "EditorButtonImageOptions5")
        Me.rpRTFSearch.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rpRTFSearch.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("rpRTFSearch.Buttons1"), CType(resources.GetObject("rpRTFSearch.Buttons2"), Integer), CType(resources.GetObject("rpRTFSearch.Buttons3"), Boolean), CType(resources.GetObject("rpRTFSearch.Buttons4"), Boolean), CType(resources.GetObject("rpRTFSearch.Buttons5"), Boolean), EditorButtonImageOptions5, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.F3), SerializableAppearanceObject5, SerializableAppearanceObject6, SerializableAppearanceObject7, SerializableAppearanceObject8, resources.GetString("rpRTFSearch.Buttons6"), resources.GetObject("rpRTFSearch.Buttons7"), CType(resources.GetObject("rpRTFSearch.Buttons8"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("rpRTFSearch.Buttons9"), DevExpress.Utils.ToolTipAnchor))})
        Me.rpRTFSearch.Name = "rpRTFSearch"
        '
        'tbRTFSearch
        '
        Me.tbRTFSearch.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.tbRTFSearch, "tbRTFSearch")
        Me.tbRTFSearch.Id = 0
        Me.tbRTFSearch.ImageOptions.ImageIndex = CType(resources.GetObject("tbRTFSearch.ImageOptions.ImageIndex"), Integer)
        Me.tbRTFSearch.Name = "tbRTFSearch"
        Me.tbRTFSearch.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'stdDockRTF
        '
        resources.ApplyResources(Me.stdDockRTF, "stdDockRTF")
        Me.stdDockRTF.CausesValidation = False
        Me.stdDockRTF.Manager = Me.BarManager1
        Me.stdDockRTF.Name = "stdDockRTF"
        '
        'barPDF
        '
        Me.barPDF.BarItemHorzIndent = 5
        Me.barPDF.BarName = "Custom 4"
        Me.barPDF.DockCol = 0
        Me.barPDF.DockRow = 0
        Me.barPDF.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.barPDF.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.tbPDFSaveAs), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPDFSaveAs), New DevExpress.XtraBars.LinkPersistInfo(Me.tbPDFCheckout), New DevExpress.XtraBars.LinkPersistInfo(Me.tbPDFPrint), New DevExpress.XtraBars.LinkPersistInfo(Me.tbPDFRotateLeft, True), New DevExpress.XtraBars.LinkPersistInfo(Me.tbPDFRotateRight), New DevExpress.XtraBars.LinkPersistInfo(Me.tbPDFZoomIn, True), New DevExpress.XtraBars.LinkPersistInfo(Me.tbPDFZoomOut), New DevExpress.XtraBars.LinkPersistInfo(Me.tbPDFActualSize), New DevExpress.XtraBars.LinkPersistInfo(Me.tbRDFFitToWidth), New DevExpress.XtraBars.LinkPersistInfo(Me.tbPDFSelectText), New DevExpress.XtraBars.LinkPersistInfo(Me.tbPDFSearch, True), New DevExpress.XtraBars.LinkPersistInfo(Me.tbPDFPan), New DevExpress.XtraBars.LinkPersistInfo(Me.tbDicomEnableWL), New DevExpress.XtraBars.LinkPersistInfo(Me.tbDicomRestore), New DevExpress.XtraBars.LinkPersistInfo(Me.tbDicomAnimate), New DevExpress.XtraBars.LinkPersistInfo(Me.tbDicomProp), New DevExpress.XtraBars.LinkPersistInfo(Me.tbPDFFittoScreen)})
        Me.barPDF.OptionsBar.AllowQuickCustomization = False
        Me.barPDF.OptionsBar.DrawDragBorder = False
        Me.barPDF.OptionsBar.MultiLine = True
        Me.barPDF.OptionsBar.UseWholeRow = True
        Me.barPDF.StandaloneBarDockControl = Me.stdDockPDF
        resources.ApplyResources(Me.barPDF, "barPDF")
        '
        'tbPDFSaveAs
        '
        resources.ApplyResources(Me.tbPDFSaveAs, "tbPDFSaveAs")
        Me.tbPDFSaveAs.Id = 40
        Me.tbPDFSaveAs.ImageOptions.ImageIndex = CType(resources.GetObject("tbPDFSaveAs.ImageOptions.ImageIndex"), Integer)
        Me.tbPDFSaveAs.Name = "tbPDFSaveAs"
        Me.tbPDFSaveAs.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnPDFSaveAs
        '
        Me.btnPDFSaveAs.ActAsDropDown = True
        Me.btnPDFSaveAs.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnPDFSaveAs.DropDownControl = Me.PDFSaveAsOptions
        Me.btnPDFSaveAs.Id = 112
        Me.btnPDFSaveAs.ImageOptions.ImageIndex = CType(resources.GetObject("btnPDFSaveAs.ImageOptions.ImageIndex"), Integer)
        Me.btnPDFSaveAs.Name = "btnPDFSaveAs"
        '
        'PDFSaveAsOptions
        '
        Me.PDFSaveAsOptions.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnPDFSaveCopyToMelranex), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPDFSaveCopyToLocalComputer)})
        Me.PDFSaveAsOptions.Manager = Me.BarManager1
        Me.PDFSaveAsOptions.Name = "PDFSaveAsOptions"
        '
        'btnPDFSaveCopyToMelranex
        '
        resources.ApplyResources(Me.btnPDFSaveCopyToMelranex, "btnPDFSaveCopyToMelranex")
        Me.btnPDFSaveCopyToMelranex.Id = 113
        Me.btnPDFSaveCopyToMelranex.Name = "btnPDFSaveCopyToMelranex"
        '
        'btnPDFSaveCopyToLocalComputer
        '
        resources.ApplyResources(Me.btnPDFSaveCopyToLocalComputer, "btnPDFSaveCopyToLocalComputer")
        Me.btnPDFSaveCopyToLocalComputer.Id = 114
        Me.btnPDFSaveCopyToLocalComputer.Name = "btnPDFSaveCopyToLocalComputer"
        '
        'tbPDFCheckout
        '
        resources.ApplyResources(Me.tbPDFCheckout, "tbPDFCheckout")
        Me.tbPDFCheckout.Id = 21
        Me.tbPDFCheckout.ImageOptions.ImageIndex = CType(resources.GetObject("tbPDFCheckout.ImageOptions.ImageIndex"), Integer)
        Me.tbPDFCheckout.Name = "tbPDFCheckout"
        '
        'tbPDFPrint
        '
        resources.ApplyResources(Me.tbPDFPrint, "tbPDFPrint")
        Me.tbPDFPrint.Id = 46
        Me.tbPDFPrint.ImageOptions.ImageIndex = CType(resources.GetObject("tbPDFPrint.ImageOptions.ImageIndex"), Integer)
        Me.tbPDFPrint.Name = "tbPDFPrint"
        '
        'tbPDFRotateLeft
        '
        resources.ApplyResources(Me.tbPDFRotateLeft, "tbPDFRotateLeft")
        Me.tbPDFRotateLeft.Id = 19
        Me.tbPDFRotateLeft.ImageOptions.ImageIndex = CType(resources.GetObject("tbPDFRotateLeft.ImageOptions.ImageIndex"), Integer)
        Me.tbPDFRotateLeft.Name = "tbPDFRotateLeft"
        '
        'tbPDFRotateRight
        '
        resources.ApplyResources(Me.tbPDFRotateRight, "tbPDFRotateRight")
        Me.tbPDFRotateRight.Id = 20
        Me.tbPDFRotateRight.ImageOptions.ImageIndex = CType(resources.GetObject("tbPDFRotateRight.ImageOptions.ImageIndex"), Integer)
        Me.tbPDFRotateRight.Name = "tbPDFRotateRight"
        '
        'tbPDFZoomIn
        '
        resources.ApplyResources(Me.tbPDFZoomIn, "tbPDFZoomIn")
        Me.tbPDFZoomIn.Id = 37
        Me.tbPDFZoomIn.ImageOptions.ImageIndex = CType(resources.GetObject("tbPDFZoomIn.ImageOptions.ImageIndex"), Integer)
        Me.tbPDFZoomIn.Name = "tbPDFZoomIn"
        '
        'tbPDFZoomOut
        '
        resources.ApplyResources(Me.tbPDFZoomOut, "tbPDFZoomOut")
        Me.tbPDFZoomOut.Id = 38
        Me.tbPDFZoomOut.ImageOptions.ImageIndex = CType(resources.GetObject("tbPDFZoomOut.ImageOptions.ImageIndex"), Integer)
        Me.tbPDFZoomOut.Name = "tbPDFZoomOut"
        '
        'tbPDFActualSize
        '
        resources.ApplyResources(Me.tbPDFActualSize, "tbPDFActualSize")
        Me.tbPDFActualSize.Id = 30
        Me.tbPDFActualSize.ImageOptions.ImageIndex = CType(resources.GetObject("tbPDFActualSize.ImageOptions.ImageIndex"), Integer)
        Me.tbPDFActualSize.Name = "tbPDFActualSize"
        '
        'tbRDFFitToWidth
        '
        resources.ApplyResources(Me.tbRDFFitToWidth, "tbRDFFitToWidth")
        Me.tbRDFFitToWidth.Id = 39
        Me.tbRDFFitToWidth.ImageOptions.ImageIndex = CType(resources.GetObject("tbRDFFitToWidth.ImageOptions.ImageIndex"), Integer)
        Me.tbRDFFitToWidth.Name = "tbRDFFitToWidth"
        '
        'tbPDFSelectText
        '
        Me.tbPDFSelectText.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbPDFSelectText, "tbPDFSelectText")
        Me.tbPDFSelectText.Id = 101
        Me.tbPDFSelectText.ImageOptions.ImageIndex = CType(resources.GetObject("tbPDFSelectText.ImageOptions.ImageIndex"), Integer)
        Me.tbPDFSelectText.Name = "tbPDFSelectText"
        '
        'tbPDFSearch
        '
        resources.ApplyResources(Me.tbPDFSearch, "tbPDFSearch")
        Me.tbPDFSearch.Edit = Me.rpPDFSearch
        Me.tbPDFSearch.Id = 31
        Me.tbPDFSearch.Name = "tbPDFSearch"
        Me.tbPDFSearch.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.Caption
        '
        'rpPDFSearch
        '
        resources.ApplyResources(Me.rpPDFSearch, "rpPDFSearch")
        resources.ApplyResources(EditorButtonImageOptions6, "EditorButtonImageOptions6")
        Me.rpPDFSearch.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rpPDFSearch.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("rpPDFSearch.Buttons1"), CType(resources.GetObject("rpPDFSearch.Buttons2"), Integer), CType(resources.GetObject("rpPDFSearch.Buttons3"), Boolean), CType(resources.GetObject("rpPDFSearch.Buttons4"), Boolean), CType(resources.GetObject("rpPDFSearch.Buttons5"), Boolean), EditorButtonImageOptions6, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.F3), SerializableAppearanceObject9, SerializableAppearanceObject10, SerializableAppearanceObject11, SerializableAppearanceObject12, resources.GetString("rpPDFSearch.Buttons6"), resources.GetObject("rpPDFSearch.Buttons7"), CType(resources.GetObject("rpPDFSearch.Buttons8"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("rpPDFSearch.Buttons9"), DevExpress.Utils.ToolTipAnchor))})
        Me.rpPDFSearch.Name = "rpPDFSearch"
        '
        'tbPDFPan
        '
        resources.ApplyResources(Me.tbPDFPan, "tbPDFPan")
        Me.tbPDFPan.Id = 22
        Me.tbPDFPan.ImageOptions.ImageIndex = CType(resources.GetObject("tbPDFPan.ImageOptions.ImageIndex"), Integer)
        Me.tbPDFPan.Name = "tbPDFPan"
        '
        'tbDicomEnableWL
        '
        Me.tbDicomEnableWL.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbDicomEnableWL, "tbDicomEnableWL")
        Me.tbDicomEnableWL.Down = True
        Me.tbDicomEnableWL.Id = 95
        Me.tbDicomEnableWL.ImageOptions.DisabledImageIndex = 40
        Me.tbDicomEnableWL.ImageOptions.ImageIndex = CType(resources.GetObject("tbDicomEnableWL.ImageOptions.ImageIndex"), Integer)
        Me.tbDicomEnableWL.Name = "tbDicomEnableWL"
        '
        'tbDicomRestore
        '
        resources.ApplyResources(Me.tbDicomRestore, "tbDicomRestore")
        Me.tbDicomRestore.Id = 96
        Me.tbDicomRestore.ImageOptions.ImageIndex = CType(resources.GetObject("tbDicomRestore.ImageOptions.ImageIndex"), Integer)
        Me.tbDicomRestore.Name = "tbDicomRestore"
        '
        'tbDicomAnimate
        '
        Me.tbDicomAnimate.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbDicomAnimate, "tbDicomAnimate")
        Me.tbDicomAnimate.Id = 97
        Me.tbDicomAnimate.ImageOptions.ImageIndex = CType(resources.GetObject("tbDicomAnimate.ImageOptions.ImageIndex"), Integer)
        Me.tbDicomAnimate.Name = "tbDicomAnimate"
        '
        'tbDicomProp
        '
        resources.ApplyResources(Me.tbDicomProp, "tbDicomProp")
        Me.tbDicomProp.Id = 98
        Me.tbDicomProp.ImageOptions.ImageIndex = CType(resources.GetObject("tbDicomProp.ImageOptions.ImageIndex"), Integer)
        Me.tbDicomProp.Name = "tbDicomProp"
        '
        'tbPDFFittoScreen
        '
        Me.tbPDFFittoScreen.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.tbPDFFittoScreen, "tbPDFFittoScreen")
        Me.tbPDFFittoScreen.Id = 29
        Me.tbPDFFittoScreen.ImageOptions.ImageIndex = CType(resources.GetObject("tbPDFFittoScreen.ImageOptions.ImageIndex"), Integer)
        Me.tbPDFFittoScreen.Name = "tbPDFFittoScreen"
        Me.tbPDFFittoScreen.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'stdDockPDF
        '
        resources.ApplyResources(Me.stdDockPDF, "stdDockPDF")
        Me.stdDockPDF.CausesValidation = False
        Me.stdDockPDF.Manager = Me.BarManager1
        Me.stdDockPDF.Name = "stdDockPDF"
        '
        'Bar1
        '
        Me.Bar1.BarName = "Custom 5"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.tbPDFPageCounter), New DevExpress.XtraBars.LinkPersistInfo(Me.tbPDFFirst), New DevExpress.XtraBars.LinkPersistInfo(Me.tbPDFPrev), New DevExpress.XtraBars.LinkPersistInfo(Me.tbstNoOfPage), New DevExpress.XtraBars.LinkPersistInfo(Me.tbPDFNext), New DevExpress.XtraBars.LinkPersistInfo(Me.tbPDFLast)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.DrawDragBorder = False
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.StandaloneBarDockControl = Me.StandaloneBarDockControl1
        resources.ApplyResources(Me.Bar1, "Bar1")
        '
        'tbPDFPageCounter
        '
        Me.tbPDFPageCounter.AutoSize = DevExpress.XtraBars.BarStaticItemSize.None
        Me.tbPDFPageCounter.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.tbPDFPageCounter.Id = 42
        Me.tbPDFPageCounter.Name = "tbPDFPageCounter"
        resources.ApplyResources(Me.tbPDFPageCounter, "tbPDFPageCounter")
        Me.tbPDFPageCounter.Width = 120
        '
        'tbPDFFirst
        '
        resources.ApplyResources(Me.tbPDFFirst, "tbPDFFirst")
        Me.tbPDFFirst.Id = 15
        Me.tbPDFFirst.ImageOptions.ImageIndex = CType(resources.GetObject("tbPDFFirst.ImageOptions.ImageIndex"), Integer)
        Me.tbPDFFirst.Name = "tbPDFFirst"
        '
        'tbPDFPrev
        '
        resources.ApplyResources(Me.tbPDFPrev, "tbPDFPrev")
        Me.tbPDFPrev.Id = 16
        Me.tbPDFPrev.ImageOptions.ImageIndex = CType(resources.GetObject("tbPDFPrev.ImageOptions.ImageIndex"), Integer)
        Me.tbPDFPrev.Name = "tbPDFPrev"
        '
        'tbstNoOfPage
        '
        Me.tbstNoOfPage.AutoSize = DevExpress.XtraBars.BarStaticItemSize.None
        Me.tbstNoOfPage.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.tbstNoOfPage, "tbstNoOfPage")
        Me.tbstNoOfPage.Id = 32
        Me.tbstNoOfPage.Name = "tbstNoOfPage"
        Me.tbstNoOfPage.TextAlignment = System.Drawing.StringAlignment.Center
        Me.tbstNoOfPage.Width = 85
        '
        'tbPDFNext
        '
        resources.ApplyResources(Me.tbPDFNext, "tbPDFNext")
        Me.tbPDFNext.Id = 17
        Me.tbPDFNext.ImageOptions.ImageIndex = CType(resources.GetObject("tbPDFNext.ImageOptions.ImageIndex"), Integer)
        Me.tbPDFNext.Name = "tbPDFNext"
        '
        'tbPDFLast
        '
        resources.ApplyResources(Me.tbPDFLast, "tbPDFLast")
        Me.tbPDFLast.Id = 18
        Me.tbPDFLast.ImageOptions.ImageIndex = CType(resources.GetObject("tbPDFLast.ImageOptions.ImageIndex"), Integer)
        Me.tbPDFLast.Name = "tbPDFLast"
        '
        'StandaloneBarDockControl1
        '
        Me.StandaloneBarDockControl1.CausesValidation = False
        resources.ApplyResources(Me.StandaloneBarDockControl1, "StandaloneBarDockControl1")
        Me.StandaloneBarDockControl1.Manager = Me.BarManager1
        Me.StandaloneBarDockControl1.Name = "StandaloneBarDockControl1"
        '
        'barCAD
        '
        Me.barCAD.BarName = "Custom 6"
        Me.barCAD.DockCol = 0
        Me.barCAD.DockRow = 0
        Me.barCAD.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.barCAD.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADSaveAs), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCADSaveAs), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADExport), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADChekIn), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADPrint), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADZoomIn, True), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADZoomOut), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADactualSize), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADRotLeft, True), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADRotateRight), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADRotate10), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCAD3DOrbit), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADOrbitViews, True), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADLayer), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADBackgroundColor), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADBackground_White), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADBackground_Black), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADColorDrawing), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADBlackDrawing), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADAxes), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADShowDimention, True), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADBuffering), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADShowText), New DevExpress.XtraBars.LinkPersistInfo(Me.tbCADSHXfont)})
        Me.barCAD.OptionsBar.AllowQuickCustomization = False
        Me.barCAD.OptionsBar.DrawDragBorder = False
        Me.barCAD.OptionsBar.MultiLine = True
        Me.barCAD.OptionsBar.UseWholeRow = True
        Me.barCAD.StandaloneBarDockControl = Me.stdDockCad
        resources.ApplyResources(Me.barCAD, "barCAD")
        '
        'tbCADSaveAs
        '
        resources.ApplyResources(Me.tbCADSaveAs, "tbCADSaveAs")
        Me.tbCADSaveAs.Id = 86
        Me.tbCADSaveAs.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADSaveAs.ImageOptions.ImageIndex"), Integer)
        Me.tbCADSaveAs.Name = "tbCADSaveAs"
        Me.tbCADSaveAs.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnCADSaveAs
        '
        Me.btnCADSaveAs.ActAsDropDown = True
        Me.btnCADSaveAs.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnCADSaveAs.DropDownControl = Me.CADSaveAsOptions
        Me.btnCADSaveAs.Id = 109
        Me.btnCADSaveAs.ImageOptions.ImageIndex = CType(resources.GetObject("btnCADSaveAs.ImageOptions.ImageIndex"), Integer)
        Me.btnCADSaveAs.Name = "btnCADSaveAs"
        '
        'CADSaveAsOptions
        '
        Me.CADSaveAsOptions.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnCADSaveCopyToMelranex), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCADSaveCopyToLocalComputer)})
        Me.CADSaveAsOptions.Manager = Me.BarManager1
        Me.CADSaveAsOptions.Name = "CADSaveAsOptions"
        '
        'btnCADSaveCopyToMelranex
        '
        resources.ApplyResources(Me.btnCADSaveCopyToMelranex, "btnCADSaveCopyToMelranex")
        Me.btnCADSaveCopyToMelranex.Id = 110
        Me.btnCADSaveCopyToMelranex.Name = "btnCADSaveCopyToMelranex"
        '
        'btnCADSaveCopyToLocalComputer
        '
        resources.ApplyResources(Me.btnCADSaveCopyToLocalComputer, "btnCADSaveCopyToLocalComputer")
        Me.btnCADSaveCopyToLocalComputer.Id = 111
        Me.btnCADSaveCopyToLocalComputer.Name = "btnCADSaveCopyToLocalComputer"
        '
        'tbCADExport
        '
        resources.ApplyResources(Me.tbCADExport, "tbCADExport")
        Me.tbCADExport.Id = 84
        Me.tbCADExport.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADExport.ImageOptions.ImageIndex"), Integer)
        Me.tbCADExport.Name = "tbCADExport"
        '
        'tbCADChekIn
        '
        resources.ApplyResources(Me.tbCADChekIn, "tbCADChekIn")
        Me.tbCADChekIn.Id = 83
        Me.tbCADChekIn.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADChekIn.ImageOptions.ImageIndex"), Integer)
        Me.tbCADChekIn.Name = "tbCADChekIn"
        '
        'tbCADPrint
        '
        resources.ApplyResources(Me.tbCADPrint, "tbCADPrint")
        Me.tbCADPrint.Id = 85
        Me.tbCADPrint.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADPrint.ImageOptions.ImageIndex"), Integer)
        Me.tbCADPrint.Name = "tbCADPrint"
        '
        'tbCADZoomIn
        '
        resources.ApplyResources(Me.tbCADZoomIn, "tbCADZoomIn")
        Me.tbCADZoomIn.Id = 47
        Me.tbCADZoomIn.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADZoomIn.ImageOptions.ImageIndex"), Integer)
        Me.tbCADZoomIn.Name = "tbCADZoomIn"
        '
        'tbCADZoomOut
        '
        resources.ApplyResources(Me.tbCADZoomOut, "tbCADZoomOut")
        Me.tbCADZoomOut.Id = 48
        Me.tbCADZoomOut.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADZoomOut.ImageOptions.ImageIndex"), Integer)
        Me.tbCADZoomOut.Name = "tbCADZoomOut"
        '
        'tbCADactualSize
        '
        resources.ApplyResources(Me.tbCADactualSize, "tbCADactualSize")
        Me.tbCADactualSize.Id = 49
        Me.tbCADactualSize.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADactualSize.ImageOptions.ImageIndex"), Integer)
        Me.tbCADactualSize.Name = "tbCADactualSize"
        '
        'tbCADRotLeft
        '
        resources.ApplyResources(Me.tbCADRotLeft, "tbCADRotLeft")
        Me.tbCADRotLeft.Id = 65
        Me.tbCADRotLeft.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADRotLeft.ImageOptions.ImageIndex"), Integer)
        Me.tbCADRotLeft.Name = "tbCADRotLeft"
        '
        'tbCADRotateRight
        '
        resources.ApplyResources(Me.tbCADRotateRight, "tbCADRotateRight")
        Me.tbCADRotateRight.Id = 66
        Me.tbCADRotateRight.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADRotateRight.ImageOptions.ImageIndex"), Integer)
        Me.tbCADRotateRight.Name = "tbCADRotateRight"
        '
        'tbCADRotate10
        '
        resources.ApplyResources(Me.tbCADRotate10, "tbCADRotate10")
        Me.tbCADRotate10.Id = 68
        Me.tbCADRotate10.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADRotate10.ImageOptions.ImageIndex"), Integer)
        Me.tbCADRotate10.Name = "tbCADRotate10"
        '
        'tbCAD3DOrbit
        '
        Me.tbCAD3DOrbit.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbCAD3DOrbit, "tbCAD3DOrbit")
        Me.tbCAD3DOrbit.Id = 82
        Me.tbCAD3DOrbit.ImageOptions.ImageIndex = CType(resources.GetObject("tbCAD3DOrbit.ImageOptions.ImageIndex"), Integer)
        Me.tbCAD3DOrbit.Name = "tbCAD3DOrbit"
        '
        'tbCADOrbitViews
        '
        resources.ApplyResources(Me.tbCADOrbitViews, "tbCADOrbitViews")
        Me.tbCADOrbitViews.Id = 51
        Me.tbCADOrbitViews.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADOrbitViews.ImageOptions.ImageIndex"), Integer)
        Me.tbCADOrbitViews.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.miInitialView), New DevExpress.XtraBars.LinkPersistInfo(Me.miTopView), New DevExpress.XtraBars.LinkPersistInfo(Me.miBottomView), New DevExpress.XtraBars.LinkPersistInfo(Me.miLeftView), New DevExpress.XtraBars.LinkPersistInfo(Me.miRightView), New DevExpress.XtraBars.LinkPersistInfo(Me.miFrontView), New DevExpress.XtraBars.LinkPersistInfo(Me.miBackView), New DevExpress.XtraBars.LinkPersistInfo(Me.miSWIsometric), New DevExpress.XtraBars.LinkPersistInfo(Me.miSEIsometric), New DevExpress.XtraBars.LinkPersistInfo(Me.miNEIsometric), New DevExpress.XtraBars.LinkPersistInfo(Me.miNWIsometric)})
        Me.tbCADOrbitViews.Name = "tbCADOrbitViews"
        Me.tbCADOrbitViews.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu
        '
        'miInitialView
        '
        resources.ApplyResources(Me.miInitialView, "miInitialView")
        Me.miInitialView.Id = 52
        Me.miInitialView.Name = "miInitialView"
        '
        'miTopView
        '
        resources.ApplyResources(Me.miTopView, "miTopView")
        Me.miTopView.Id = 53
        Me.miTopView.Name = "miTopView"
        '
        'miBottomView
        '
        resources.ApplyResources(Me.miBottomView, "miBottomView")
        Me.miBottomView.Id = 54
        Me.miBottomView.Name = "miBottomView"
        '
        'miLeftView
        '
        resources.ApplyResources(Me.miLeftView, "miLeftView")
        Me.miLeftView.Id = 55
        Me.miLeftView.Name = "miLeftView"
        '
        'miRightView
        '
        resources.ApplyResources(Me.miRightView, "miRightView")
        Me.miRightView.Id = 56
        Me.miRightView.Name = "miRightView"
        '
        'miFrontView
        '
        resources.ApplyResources(Me.miFrontView, "miFrontView")
        Me.miFrontView.Id = 57
        Me.miFrontView.Name = "miFrontView"
        '
        'miBackView
        '
        resources.ApplyResources(Me.miBackView, "miBackView")
        Me.miBackView.Id = 58
        Me.miBackView.Name = "miBackView"
        '
        'miSWIsometric
        '
        resources.ApplyResources(Me.miSWIsometric, "miSWIsometric")
        Me.miSWIsometric.Id = 59
        Me.miSWIsometric.Name = "miSWIsometric"
        '
        'miSEIsometric
        '
        resources.ApplyResources(Me.miSEIsometric, "miSEIsometric")
        Me.miSEIsometric.Id = 61
        Me.miSEIsometric.Name = "miSEIsometric"
        '
        'miNEIsometric
        '
        resources.ApplyResources(Me.miNEIsometric, "miNEIsometric")
        Me.miNEIsometric.Id = 62
        Me.miNEIsometric.Name = "miNEIsometric"
        '
        'miNWIsometric
        '
        resources.ApplyResources(Me.miNWIsometric, "miNWIsometric")
        Me.miNWIsometric.Id = 63
        Me.miNWIsometric.Name = "miNWIsometric"
        '
        'tbCADLayer
        '
        resources.ApplyResources(Me.tbCADLayer, "tbCADLayer")
        Me.tbCADLayer.Id = 67
        Me.tbCADLayer.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADLayer.ImageOptions.ImageIndex"), Integer)
        Me.tbCADLayer.Name = "tbCADLayer"
        '
        'tbCADBackgroundColor
        '
        resources.ApplyResources(Me.tbCADBackgroundColor, "tbCADBackgroundColor")
        Me.tbCADBackgroundColor.Id = 71
        Me.tbCADBackgroundColor.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADBackgroundColor.ImageOptions.ImageIndex"), Integer)
        Me.tbCADBackgroundColor.Name = "tbCADBackgroundColor"
        '
        'tbCADBackground_White
        '
        Me.tbCADBackground_White.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbCADBackground_White, "tbCADBackground_White")
        Me.tbCADBackground_White.Id = 76
        Me.tbCADBackground_White.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADBackground_White.ImageOptions.ImageIndex"), Integer)
        Me.tbCADBackground_White.Name = "tbCADBackground_White"
        '
        'tbCADBackground_Black
        '
        Me.tbCADBackground_Black.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbCADBackground_Black, "tbCADBackground_Black")
        Me.tbCADBackground_Black.Down = True
        Me.tbCADBackground_Black.Id = 77
        Me.tbCADBackground_Black.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADBackground_Black.ImageOptions.ImageIndex"), Integer)
        Me.tbCADBackground_Black.Name = "tbCADBackground_Black"
        '
        'tbCADColorDrawing
        '
        Me.tbCADColorDrawing.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbCADColorDrawing, "tbCADColorDrawing")
        Me.tbCADColorDrawing.Down = True
        Me.tbCADColorDrawing.Id = 78
        Me.tbCADColorDrawing.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADColorDrawing.ImageOptions.ImageIndex"), Integer)
        Me.tbCADColorDrawing.Name = "tbCADColorDrawing"
        '
        'tbCADBlackDrawing
        '
        Me.tbCADBlackDrawing.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbCADBlackDrawing, "tbCADBlackDrawing")
        Me.tbCADBlackDrawing.Id = 79
        Me.tbCADBlackDrawing.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADBlackDrawing.ImageOptions.ImageIndex"), Integer)
        Me.tbCADBlackDrawing.Name = "tbCADBlackDrawing"
        '
        'tbCADAxes
        '
        resources.ApplyResources(Me.tbCADAxes, "tbCADAxes")
        Me.tbCADAxes.Id = 81
        Me.tbCADAxes.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADAxes.ImageOptions.ImageIndex"), Integer)
        Me.tbCADAxes.Name = "tbCADAxes"
        '
        'tbCADShowDimention
        '
        Me.tbCADShowDimention.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbCADShowDimention, "tbCADShowDimention")
        Me.tbCADShowDimention.Id = 92
        Me.tbCADShowDimention.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADShowDimention.ImageOptions.ImageIndex"), Integer)
        Me.tbCADShowDimention.Name = "tbCADShowDimention"
        '
        'tbCADBuffering
        '
        Me.tbCADBuffering.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbCADBuffering, "tbCADBuffering")
        Me.tbCADBuffering.Id = 89
        Me.tbCADBuffering.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADBuffering.ImageOptions.ImageIndex"), Integer)
        Me.tbCADBuffering.Name = "tbCADBuffering"
        '
        'tbCADShowText
        '
        Me.tbCADShowText.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbCADShowText, "tbCADShowText")
        Me.tbCADShowText.Id = 91
        Me.tbCADShowText.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADShowText.ImageOptions.ImageIndex"), Integer)
        Me.tbCADShowText.Name = "tbCADShowText"
        '
        'tbCADSHXfont
        '
        Me.tbCADSHXfont.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbCADSHXfont, "tbCADSHXfont")
        Me.tbCADSHXfont.Id = 93
        Me.tbCADSHXfont.ImageOptions.ImageIndex = CType(resources.GetObject("tbCADSHXfont.ImageOptions.ImageIndex"), Integer)
        Me.tbCADSHXfont.Name = "tbCADSHXfont"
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
        Me.imgViewer.Images.SetKeyName(8, "Fit_Page_1.png")
        Me.imgViewer.Images.SetKeyName(9, "rubber_bandZoom.png")
        Me.imgViewer.Images.SetKeyName(10, "icon_pan.png")
        Me.imgViewer.Images.SetKeyName(11, "Delete.png")
        Me.imgViewer.Images.SetKeyName(12, "mouse-wheel.png")
        Me.imgViewer.Images.SetKeyName(13, "OCR_16.png")
        Me.imgViewer.Images.SetKeyName(14, "find.png")
        Me.imgViewer.Images.SetKeyName(15, "fitWidth.png")
        Me.imgViewer.Images.SetKeyName(16, "checkout.png")
        Me.imgViewer.Images.SetKeyName(17, "SAVE.png")
        Me.imgViewer.Images.SetKeyName(18, "Actual_Size_1.png")
        Me.imgViewer.Images.SetKeyName(19, "3_Rotate_3d.png")
        Me.imgViewer.Images.SetKeyName(20, "layer-brown.png")
        Me.imgViewer.Images.SetKeyName(21, "pdf_16.png")
        Me.imgViewer.Images.SetKeyName(22, "printer1.png")
        Me.imgViewer.Images.SetKeyName(23, "rotate7.png")
        Me.imgViewer.Images.SetKeyName(24, "bufferring-blue.png")
        Me.imgViewer.Images.SetKeyName(25, "text3.png")
        Me.imgViewer.Images.SetKeyName(26, "shx-font.png")
        Me.imgViewer.Images.SetKeyName(27, "axis3.png")
        Me.imgViewer.Images.SetKeyName(28, "color drawing3.png")
        Me.imgViewer.Images.SetKeyName(29, "blackr-drawing1.png")
        Me.imgViewer.Images.SetKeyName(30, "black color4.png")
        Me.imgViewer.Images.SetKeyName(31, "color drawing  white.png")
        Me.imgViewer.Images.SetKeyName(32, "red color.png")
        Me.imgViewer.Images.SetKeyName(33, "dimension2.png")
        Me.imgViewer.Images.SetKeyName(34, "view.png")
        Me.imgViewer.Images.SetKeyName(35, "animate.png")
        Me.imgViewer.Images.SetKeyName(36, "profile_property1.png")
        Me.imgViewer.Images.SetKeyName(37, "restore.png")
        Me.imgViewer.Images.SetKeyName(38, "select-text-1.png")
        Me.imgViewer.Images.SetKeyName(39, "windows-level.png")
        Me.imgViewer.Images.SetKeyName(40, "windows-level-diabled.png")
        '
        'tbSSSearch
        '
        Me.tbSSSearch.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.tbSSSearch, "tbSSSearch")
        Me.tbSSSearch.Id = 4
        Me.tbSSSearch.ImageOptions.ImageIndex = CType(resources.GetObject("tbSSSearch.ImageOptions.ImageIndex"), Integer)
        Me.tbSSSearch.Name = "tbSSSearch"
        Me.tbSSSearch.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'tbPageChanging
        '
        Me.tbPageChanging.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbPageChanging, "tbPageChanging")
        Me.tbPageChanging.Id = 26
        Me.tbPageChanging.Name = "tbPageChanging"
        '
        'tbPageScrolling
        '
        Me.tbPageScrolling.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbPageScrolling, "tbPageScrolling")
        Me.tbPageScrolling.Id = 27
        Me.tbPageScrolling.Name = "tbPageScrolling"
        '
        'tbZoomChanging
        '
        Me.tbZoomChanging.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.tbZoomChanging, "tbZoomChanging")
        Me.tbZoomChanging.Id = 28
        Me.tbZoomChanging.Name = "tbZoomChanging"
        '
        'rpRTFZoom
        '
        Me.rpRTFZoom.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rpRTFZoom.Maximum = 300
        Me.rpRTFZoom.Middle = 155
        Me.rpRTFZoom.Minimum = 10
        Me.rpRTFZoom.Name = "rpRTFZoom"
        '
        'rpSSZoom
        '
        Me.rpSSZoom.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rpSSZoom.Maximum = 300
        Me.rpSSZoom.Middle = 155
        Me.rpSSZoom.Minimum = 10
        Me.rpSSZoom.Name = "rpSSZoom"
        '
        'rpPDFZoom
        '
        Me.rpPDFZoom.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rpPDFZoom.Maximum = 100
        Me.rpPDFZoom.Middle = 50
        Me.rpPDFZoom.Minimum = 1
        Me.rpPDFZoom.Name = "rpPDFZoom"
        '
        'pnlEmail
        '
        Me.pnlEmail.Controls.Add(Me.DvEmailViewer)
        resources.ApplyResources(Me.pnlEmail, "pnlEmail")
        Me.pnlEmail.Name = "pnlEmail"
        '
        'DvEmailViewer
        '
        resources.ApplyResources(Me.DvEmailViewer, "DvEmailViewer")
        Me.DvEmailViewer.ExportFileName = Nothing
        Me.DvEmailViewer.Name = "DvEmailViewer"
        '
        'pnlPDF
        '
        Me.pnlPDF.Controls.Add(Me.gdPDFViewer)
        Me.pnlPDF.Controls.Add(Me.StandaloneBarDockControl1)
        Me.pnlPDF.Controls.Add(Me.stdDockPDF)
        resources.ApplyResources(Me.pnlPDF, "pnlPDF")
        Me.pnlPDF.Name = "pnlPDF"
        '
        'gdPDFViewer
        '
        Me.gdPDFViewer.AllowDropFile = False
        Me.gdPDFViewer.AnimateGIF = False
        Me.gdPDFViewer.AnnotationDropShadow = False
        resources.ApplyResources(Me.gdPDFViewer, "gdPDFViewer")
        Me.gdPDFViewer.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.gdPDFViewer.BackgroundImage = Nothing
        Me.gdPDFViewer.ContinuousViewMode = True
        Me.gdPDFViewer.Cursor = System.Windows.Forms.Cursors.Default
        Me.gdPDFViewer.DisplayQuality = CType(4, GdPicture10.DisplayQuality)
        Me.gdPDFViewer.DisplayQualityAuto = False
        Me.gdPDFViewer.DocumentAlignment = CType(4, GdPicture10.ViewerDocumentAlignment)
        Me.gdPDFViewer.DocumentPosition = CType(2, GdPicture10.ViewerDocumentPosition)
        Me.gdPDFViewer.EnabledProgressBar = True
        Me.gdPDFViewer.EnableICM = False
        Me.gdPDFViewer.EnableMenu = False
        Me.gdPDFViewer.EnableMouseWheel = True
        Me.gdPDFViewer.ForceScrollBars = False
        Me.gdPDFViewer.ForceTemporaryModeForImage = False
        Me.gdPDFViewer.ForceTemporaryModeForPDF = False
        Me.gdPDFViewer.ForeColor = System.Drawing.Color.Black
        Me.gdPDFViewer.Gamma = 1.0!
        Me.gdPDFViewer.HQAnnotationRendering = True
        Me.gdPDFViewer.IgnoreDocumentResolution = False
        Me.gdPDFViewer.KeepDocumentPosition = True
        Me.gdPDFViewer.LockViewer = False
        Me.gdPDFViewer.MagnifierHeight = 90
        Me.gdPDFViewer.MagnifierWidth = 160
        Me.gdPDFViewer.MagnifierZoomX = 2.0!
        Me.gdPDFViewer.MagnifierZoomY = 2.0!
        Me.gdPDFViewer.MouseButtonForMouseMode = CType(1, GdPicture10.MouseButton)
        Me.gdPDFViewer.MouseMode = CType(2, GdPicture10.ViewerMouseMode)
        Me.gdPDFViewer.MouseWheelMode = CType(0, GdPicture10.ViewerMouseWheelMode)
        Me.gdPDFViewer.Name = "gdPDFViewer"
        Me.gdPDFViewer.OptimizeDrawingSpeed = True
        Me.gdPDFViewer.PdfDisplayFormField = True
        Me.gdPDFViewer.PdfEnableFileLinks = True
        Me.gdPDFViewer.PdfEnableLinks = True
        Me.gdPDFViewer.PdfShowDialogForPassword = True
        Me.gdPDFViewer.PdfVerifyDigitalCertificates = False
        Me.gdPDFViewer.RectBorderColor = System.Drawing.Color.Black
        Me.gdPDFViewer.RectBorderSize = 1
        Me.gdPDFViewer.RectIsEditable = False
        Me.gdPDFViewer.RegionsAreEditable = False
        Me.gdPDFViewer.ScrollBars = True
        Me.gdPDFViewer.ScrollLargeChange = CType(50, Short)
        Me.gdPDFViewer.ScrollSmallChange = CType(1, Short)
        Me.gdPDFViewer.SilentMode = False
        Me.gdPDFViewer.Zoom = 0.001R
        Me.gdPDFViewer.ZoomCenterAtMousePosition = False
        Me.gdPDFViewer.ZoomMode = CType(2, GdPicture10.ViewerZoomMode)
        Me.gdPDFViewer.ZoomStep = 25
        '
        'pnlRTF
        '
        Me.pnlRTF.Controls.Add(Me.rtfViewer)
        Me.pnlRTF.Controls.Add(Me.stdDockRTF)
        resources.ApplyResources(Me.pnlRTF, "pnlRTF")
        Me.pnlRTF.Name = "pnlRTF"
        '
        'rtfViewer
        '
        resources.ApplyResources(Me.rtfViewer, "rtfViewer")
        Me.rtfViewer.MenuManager = Me.BarManager1
        Me.rtfViewer.Name = "rtfViewer"
        Me.rtfViewer.Options.HorizontalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Me.rtfViewer.Options.VerticalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Me.rtfViewer.ReadOnly = True
        Me.rtfViewer.Views.PrintLayoutView.AdjustColorsToSkins = True
        Me.rtfViewer.Views.PrintLayoutView.BackColor = System.Drawing.Color.White
        '
        'pnlSheet
        '
        Me.pnlSheet.Controls.Add(Me.SheetViewer)
        Me.pnlSheet.Controls.Add(Me.stdDockSheet)
        resources.ApplyResources(Me.pnlSheet, "pnlSheet")
        Me.pnlSheet.Name = "pnlSheet"
        '
        'SheetViewer
        '
        resources.ApplyResources(Me.SheetViewer, "SheetViewer")
        Me.SheetViewer.MenuManager = Me.BarManager1
        Me.SheetViewer.Name = "SheetViewer"
        Me.SheetViewer.ReadOnly = True
        '
        'pnlNoPrev
        '
        Me.pnlNoPrev.Controls.Add(Me.PictureEdit1)
        resources.ApplyResources(Me.pnlNoPrev, "pnlNoPrev")
        Me.pnlNoPrev.Name = "pnlNoPrev"
        '
        'PictureEdit1
        '
        Me.PictureEdit1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.PictureEdit1, "PictureEdit1")
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Properties.NullText = resources.GetString("PictureEdit1.Properties.NullText")
        Me.PictureEdit1.Properties.ShowMenu = False
        '
        'valvoTix
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "valvoTix"
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlDrawing.ResumeLayout(False)
        Me.pnlDrawing.PerformLayout()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SSSaveAsOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rpSSSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RTFSaveAsoptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rpRTFSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PDFSaveAsOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rpPDFSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CADSaveAsOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgViewer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rpRTFZoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rpSSZoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rpPDFZoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEmail.ResumeLayout(False)
        Me.pnlPDF.ResumeLayout(False)
        Me.pnlPDF.PerformLayout()
        Me.pnlRTF.ResumeLayout(False)
        Me.pnlRTF.PerformLayout()
        Me.pnlSheet.ResumeLayout(False)
        Me.pnlSheet.PerformLayout()
        Me.pnlNoPrev.ResumeLayout(False)
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
