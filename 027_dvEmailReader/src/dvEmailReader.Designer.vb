<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dvEmailReader
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dvEmailReader))
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.imglstMain = New DevExpress.Utils.ImageCollection(Me.components)
        Me.pnlMain = New DevExpress.XtraEditors.PanelControl()
        Me.pnlBody = New DevExpress.XtraEditors.PanelControl()
        Me.rtfEmailViewer = New DevExpress.XtraRichEdit.RichEditControl()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.tbExport_1 = New DevExpress.XtraBars.BarButtonItem()
        Me.btnSaveAsPDF = New DevExpress.XtraBars.BarButtonItem()
        Me.SaveAsOptions = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.btnSaveCopyToMelranex = New DevExpress.XtraBars.BarButtonItem()
        Me.btnSaveCopyToLocalComputer = New DevExpress.XtraBars.BarButtonItem()
        Me.tbPrint = New DevExpress.XtraBars.BarButtonItem()
        Me.tbZoomIn = New DevExpress.XtraBars.BarButtonItem()
        Me.tbZoomOut = New DevExpress.XtraBars.BarButtonItem()
        Me.tbActualSize = New DevExpress.XtraBars.BarButtonItem()
        Me.tbSearch = New DevExpress.XtraBars.BarEditItem()
        Me.rpSearch = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.StandaloneBarDockControl1 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.imgViewer = New DevExpress.Utils.ImageCollection(Me.components)
        Me.pnlSep2 = New System.Windows.Forms.Panel()
        Me.pnlAttachment = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl10 = New DevExpress.XtraEditors.PanelControl()
        Me.gdIcon = New DevExpress.XtraGrid.GridControl()
        Me.layoutIcon = New DevExpress.XtraGrid.Views.Layout.LayoutView()
        Me.layoutIconCard = New DevExpress.XtraGrid.Views.Layout.LayoutViewCard()
        Me.PanelControl16 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.pnlSep1 = New System.Windows.Forms.Panel()
        Me.pnlCC = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl11 = New DevExpress.XtraEditors.PanelControl()
        Me.txtCc = New DevExpress.XtraEditors.MemoEdit()
        Me.PanelControl12 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.pnlTo = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl8 = New DevExpress.XtraEditors.PanelControl()
        Me.txtTo = New DevExpress.XtraEditors.MemoEdit()
        Me.PanelControl9 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.pnlSent = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl5 = New DevExpress.XtraEditors.PanelControl()
        Me.txtSent = New DevExpress.XtraEditors.TextEdit()
        Me.PanelControl6 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.pnlFrom = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl13 = New DevExpress.XtraEditors.PanelControl()
        Me.txtFrom = New DevExpress.XtraEditors.TextEdit()
        Me.PanelControl14 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.pnlSubject = New DevExpress.XtraEditors.PanelControl()
        Me.txtSubject = New DevExpress.XtraEditors.MemoEdit()
        Me.PanelControl15 = New DevExpress.XtraEditors.PanelControl()
        CType(Me.imglstMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlBody, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBody.SuspendLayout()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SaveAsOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rpSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgViewer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlAttachment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAttachment.SuspendLayout()
        CType(Me.PanelControl10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl10.SuspendLayout()
        CType(Me.gdIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutIconCard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl16, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl16.SuspendLayout()
        CType(Me.pnlCC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCC.SuspendLayout()
        CType(Me.PanelControl11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl11.SuspendLayout()
        CType(Me.txtCc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl12.SuspendLayout()
        CType(Me.pnlTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTo.SuspendLayout()
        CType(Me.PanelControl8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl8.SuspendLayout()
        CType(Me.txtTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl9.SuspendLayout()
        CType(Me.pnlSent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSent.SuspendLayout()
        CType(Me.PanelControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl5.SuspendLayout()
        CType(Me.txtSent.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl6.SuspendLayout()
        CType(Me.pnlFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFrom.SuspendLayout()
        CType(Me.PanelControl13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl13.SuspendLayout()
        CType(Me.txtFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl14.SuspendLayout()
        CType(Me.pnlSubject, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSubject.SuspendLayout()
        CType(Me.txtSubject.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl15, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imglstMain
        '
        Me.imglstMain.ImageStream = CType(resources.GetObject("imglstMain.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        '
        'pnlMain
        '
        Me.pnlMain.Appearance.BackColor = System.Drawing.Color.White
        Me.pnlMain.Appearance.Options.UseBackColor = True
        Me.pnlMain.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlMain.Controls.Add(Me.pnlBody)
        Me.pnlMain.Controls.Add(Me.pnlSep2)
        Me.pnlMain.Controls.Add(Me.pnlAttachment)
        Me.pnlMain.Controls.Add(Me.pnlSep1)
        Me.pnlMain.Controls.Add(Me.pnlCC)
        Me.pnlMain.Controls.Add(Me.pnlTo)
        Me.pnlMain.Controls.Add(Me.pnlSent)
        Me.pnlMain.Controls.Add(Me.pnlFrom)
        Me.pnlMain.Controls.Add(Me.pnlSubject)
        Me.pnlMain.Controls.Add(Me.StandaloneBarDockControl1)
        resources.ApplyResources(Me.pnlMain, "pnlMain")
        Me.pnlMain.Name = "pnlMain"
        '
        'pnlBody
        '
        Me.pnlBody.Appearance.BackColor = System.Drawing.Color.White
        Me.pnlBody.Appearance.Options.UseBackColor = True
        Me.pnlBody.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlBody.Controls.Add(Me.rtfEmailViewer)
        resources.ApplyResources(Me.pnlBody, "pnlBody")
        Me.pnlBody.Name = "pnlBody"
        '
        'rtfEmailViewer
        '
        Me.rtfEmailViewer.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Draft
        Me.rtfEmailViewer.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.rtfEmailViewer, "rtfEmailViewer")
        Me.rtfEmailViewer.LayoutUnit = DevExpress.XtraRichEdit.DocumentLayoutUnit.Pixel
        Me.rtfEmailViewer.MenuManager = Me.BarManager1
        Me.rtfEmailViewer.Name = "rtfEmailViewer"
        Me.rtfEmailViewer.Options.Behavior.ShowPopupMenu = DevExpress.XtraRichEdit.DocumentCapability.Hidden
        Me.rtfEmailViewer.Options.HorizontalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Me.rtfEmailViewer.Options.HorizontalScrollbar.Visibility = DevExpress.XtraRichEdit.RichEditScrollbarVisibility.Visible
        Me.rtfEmailViewer.Options.VerticalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Me.rtfEmailViewer.ReadOnly = True
        '
        'BarManager1
        '
        Me.BarManager1.AllowCustomization = False
        Me.BarManager1.AllowShowToolbarsPopup = False
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar1})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.DockControls.Add(Me.StandaloneBarDockControl1)
        Me.BarManager1.Form = Me
        Me.BarManager1.Images = Me.imgViewer
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.tbExport_1, Me.tbZoomIn, Me.tbZoomOut, Me.tbSearch, Me.tbActualSize, Me.tbPrint, Me.btnSaveCopyToMelranex, Me.btnSaveCopyToLocalComputer, Me.btnSaveAsPDF})
        Me.BarManager1.MaxItemId = 13
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.rpSearch})
        '
        'Bar1
        '
        Me.Bar1.BarName = "Tools"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.tbExport_1), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSaveAsPDF), New DevExpress.XtraBars.LinkPersistInfo(Me.tbPrint), New DevExpress.XtraBars.LinkPersistInfo(Me.tbZoomIn, True), New DevExpress.XtraBars.LinkPersistInfo(Me.tbZoomOut), New DevExpress.XtraBars.LinkPersistInfo(Me.tbActualSize), New DevExpress.XtraBars.LinkPersistInfo(Me.tbSearch, True)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.DrawDragBorder = False
        Me.Bar1.OptionsBar.MultiLine = True
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.StandaloneBarDockControl = Me.StandaloneBarDockControl1
        resources.ApplyResources(Me.Bar1, "Bar1")
        '
        'tbExport_1
        '
        resources.ApplyResources(Me.tbExport_1, "tbExport_1")
        Me.tbExport_1.Id = 2
        Me.tbExport_1.ImageOptions.ImageIndex = CType(resources.GetObject("tbExport_1.ImageOptions.ImageIndex"), Integer)
        Me.tbExport_1.Name = "tbExport_1"
        Me.tbExport_1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnSaveAsPDF
        '
        Me.btnSaveAsPDF.ActAsDropDown = True
        Me.btnSaveAsPDF.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnSaveAsPDF.DropDownControl = Me.SaveAsOptions
        Me.btnSaveAsPDF.Id = 12
        Me.btnSaveAsPDF.ImageOptions.ImageIndex = CType(resources.GetObject("btnSaveAsPDF.ImageOptions.ImageIndex"), Integer)
        Me.btnSaveAsPDF.Name = "btnSaveAsPDF"
        '
        'SaveAsOptions
        '
        Me.SaveAsOptions.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnSaveCopyToMelranex), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSaveCopyToLocalComputer)})
        Me.SaveAsOptions.Manager = Me.BarManager1
        Me.SaveAsOptions.Name = "SaveAsOptions"
        '
        'btnSaveCopyToMelranex
        '
        resources.ApplyResources(Me.btnSaveCopyToMelranex, "btnSaveCopyToMelranex")
        Me.btnSaveCopyToMelranex.Id = 10
        Me.btnSaveCopyToMelranex.Name = "btnSaveCopyToMelranex"
        '
        'btnSaveCopyToLocalComputer
        '
        resources.ApplyResources(Me.btnSaveCopyToLocalComputer, "btnSaveCopyToLocalComputer")
        Me.btnSaveCopyToLocalComputer.Id = 11
        Me.btnSaveCopyToLocalComputer.Name = "btnSaveCopyToLocalComputer"
        '
        'tbPrint
        '
        resources.ApplyResources(Me.tbPrint, "tbPrint")
        Me.tbPrint.Id = 8
        Me.tbPrint.ImageOptions.ImageIndex = CType(resources.GetObject("tbPrint.ImageOptions.ImageIndex"), Integer)
        Me.tbPrint.Name = "tbPrint"
        '
        'tbZoomIn
        '
        resources.ApplyResources(Me.tbZoomIn, "tbZoomIn")
        Me.tbZoomIn.Id = 4
        Me.tbZoomIn.ImageOptions.ImageIndex = CType(resources.GetObject("tbZoomIn.ImageOptions.ImageIndex"), Integer)
        Me.tbZoomIn.Name = "tbZoomIn"
        '
        'tbZoomOut
        '
        resources.ApplyResources(Me.tbZoomOut, "tbZoomOut")
        Me.tbZoomOut.Id = 5
        Me.tbZoomOut.ImageOptions.ImageIndex = CType(resources.GetObject("tbZoomOut.ImageOptions.ImageIndex"), Integer)
        Me.tbZoomOut.Name = "tbZoomOut"
        '
        'tbActualSize
        '
        resources.ApplyResources(Me.tbActualSize, "tbActualSize")
        Me.tbActualSize.Id = 7
        Me.tbActualSize.ImageOptions.ImageIndex = CType(resources.GetObject("tbActualSize.ImageOptions.ImageIndex"), Integer)
        Me.tbActualSize.Name = "tbActualSize"
        '
        'tbSearch
        '
        resources.ApplyResources(Me.tbSearch, "tbSearch")
        Me.tbSearch.Edit = Me.rpSearch
        Me.tbSearch.Id = 6
        Me.tbSearch.Name = "tbSearch"
        Me.tbSearch.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.Caption
        '
        'rpSearch
        '
        resources.ApplyResources(Me.rpSearch, "rpSearch")
        resources.ApplyResources(EditorButtonImageOptions1, "EditorButtonImageOptions1")
        Me.rpSearch.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rpSearch.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("rpSearch.Buttons1"), CType(resources.GetObject("rpSearch.Buttons2"), Integer), CType(resources.GetObject("rpSearch.Buttons3"), Boolean), CType(resources.GetObject("rpSearch.Buttons4"), Boolean), CType(resources.GetObject("rpSearch.Buttons5"), Boolean), EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.F3), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, resources.GetString("rpSearch.Buttons6"), resources.GetObject("rpSearch.Buttons7"), CType(resources.GetObject("rpSearch.Buttons8"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("rpSearch.Buttons9"), DevExpress.Utils.ToolTipAnchor))})
        Me.rpSearch.Name = "rpSearch"
        '
        'StandaloneBarDockControl1
        '
        Me.StandaloneBarDockControl1.CausesValidation = False
        resources.ApplyResources(Me.StandaloneBarDockControl1, "StandaloneBarDockControl1")
        Me.StandaloneBarDockControl1.Manager = Me.BarManager1
        Me.StandaloneBarDockControl1.Name = "StandaloneBarDockControl1"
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
        Me.imgViewer.Images.SetKeyName(12, "Scan_And_Insert_Pages (2).png")
        Me.imgViewer.Images.SetKeyName(13, "mouse-wheel.png")
        Me.imgViewer.Images.SetKeyName(14, "OCR_16.png")
        Me.imgViewer.Images.SetKeyName(15, "find.png")
        Me.imgViewer.Images.SetKeyName(16, "fitWidth.png")
        Me.imgViewer.Images.SetKeyName(17, "checkout.png")
        Me.imgViewer.Images.SetKeyName(18, "SAVE.png")
        Me.imgViewer.Images.SetKeyName(19, "Actual_Size_1.png")
        Me.imgViewer.Images.SetKeyName(20, "pdf_16.png")
        Me.imgViewer.Images.SetKeyName(21, "printer1.png")
        '
        'pnlSep2
        '
        Me.pnlSep2.BackColor = System.Drawing.Color.Gainsboro
        resources.ApplyResources(Me.pnlSep2, "pnlSep2")
        Me.pnlSep2.Name = "pnlSep2"
        '
        'pnlAttachment
        '
        Me.pnlAttachment.Appearance.BackColor = System.Drawing.Color.White
        Me.pnlAttachment.Appearance.Options.UseBackColor = True
        Me.pnlAttachment.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlAttachment.Controls.Add(Me.PanelControl10)
        Me.pnlAttachment.Controls.Add(Me.PanelControl16)
        resources.ApplyResources(Me.pnlAttachment, "pnlAttachment")
        Me.pnlAttachment.Name = "pnlAttachment"
        '
        'PanelControl10
        '
        Me.PanelControl10.Appearance.BackColor = System.Drawing.Color.White
        Me.PanelControl10.Appearance.Options.UseBackColor = True
        Me.PanelControl10.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl10.Controls.Add(Me.gdIcon)
        resources.ApplyResources(Me.PanelControl10, "PanelControl10")
        Me.PanelControl10.Name = "PanelControl10"
        '
        'gdIcon
        '
        resources.ApplyResources(Me.gdIcon, "gdIcon")
        Me.gdIcon.EmbeddedNavigator.Margin = CType(resources.GetObject("gdIcon.EmbeddedNavigator.Margin"), System.Windows.Forms.Padding)
        Me.gdIcon.LookAndFeel.UseDefaultLookAndFeel = False
        Me.gdIcon.MainView = Me.layoutIcon
        Me.gdIcon.Name = "gdIcon"
        Me.gdIcon.TabStop = False
        Me.gdIcon.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.layoutIcon})
        '
        'layoutIcon
        '
        Me.layoutIcon.ActiveFilterEnabled = False
        Me.layoutIcon.Appearance.FieldValue.BackColor = System.Drawing.Color.White
        Me.layoutIcon.Appearance.FieldValue.Options.UseBackColor = True
        Me.layoutIcon.Appearance.ViewBackground.BackColor = System.Drawing.Color.White
        Me.layoutIcon.Appearance.ViewBackground.Options.UseBackColor = True
        Me.layoutIcon.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.layoutIcon.CardHorzInterval = 0
        Me.layoutIcon.CardMinSize = New System.Drawing.Size(16, 16)
        Me.layoutIcon.CardVertInterval = 0
        Me.layoutIcon.DetailHeight = 50
        Me.layoutIcon.GridControl = Me.gdIcon
        Me.layoutIcon.Name = "layoutIcon"
        Me.layoutIcon.OptionsBehavior.ScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Auto
        Me.layoutIcon.OptionsCustomization.AllowFilter = False
        Me.layoutIcon.OptionsCustomization.AllowSort = False
        Me.layoutIcon.OptionsHeaderPanel.ShowCustomizeButton = False
        Me.layoutIcon.OptionsHeaderPanel.ShowPanButton = False
        Me.layoutIcon.OptionsMultiRecordMode.MaxCardColumns = 4
        Me.layoutIcon.OptionsMultiRecordMode.MaxCardRows = 2
        Me.layoutIcon.OptionsMultiRecordMode.MultiRowScrollBarOrientation = DevExpress.XtraGrid.Views.Layout.ScrollBarOrientation.Horizontal
        Me.layoutIcon.OptionsSelection.MultiSelect = True
        Me.layoutIcon.OptionsView.AllowHotTrackFields = False
        Me.layoutIcon.OptionsView.ContentAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.layoutIcon.OptionsView.ShowCardCaption = False
        Me.layoutIcon.OptionsView.ShowCardExpandButton = False
        Me.layoutIcon.OptionsView.ShowCardLines = False
        Me.layoutIcon.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.layoutIcon.OptionsView.ShowHeaderPanel = False
        Me.layoutIcon.OptionsView.ViewMode = DevExpress.XtraGrid.Views.Layout.LayoutViewMode.MultiRow
        Me.layoutIcon.PaintStyleName = "Office2003"
        Me.layoutIcon.SynchronizeClones = False
        Me.layoutIcon.TemplateCard = Me.layoutIconCard
        '
        'layoutIconCard
        '
        Me.layoutIconCard.GroupBordersVisible = False
        Me.layoutIconCard.HeaderButtonsLocation = DevExpress.Utils.GroupElementLocation.AfterText
        Me.layoutIconCard.Name = "layoutViewTemplateCard"
        Me.layoutIconCard.OptionsItemText.TextToControlDistance = 5
        '
        'PanelControl16
        '
        Me.PanelControl16.Appearance.BackColor = System.Drawing.Color.White
        Me.PanelControl16.Appearance.Options.UseBackColor = True
        Me.PanelControl16.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl16.Controls.Add(Me.LabelControl5)
        resources.ApplyResources(Me.PanelControl16, "PanelControl16")
        Me.PanelControl16.Name = "PanelControl16"
        '
        'LabelControl5
        '
        resources.ApplyResources(Me.LabelControl5, "LabelControl5")
        Me.LabelControl5.Name = "LabelControl5"
        '
        'pnlSep1
        '
        Me.pnlSep1.BackColor = System.Drawing.Color.Gainsboro
        resources.ApplyResources(Me.pnlSep1, "pnlSep1")
        Me.pnlSep1.Name = "pnlSep1"
        '
        'pnlCC
        '
        Me.pnlCC.Appearance.BackColor = System.Drawing.Color.White
        Me.pnlCC.Appearance.Options.UseBackColor = True
        Me.pnlCC.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlCC.Controls.Add(Me.PanelControl11)
        Me.pnlCC.Controls.Add(Me.PanelControl12)
        resources.ApplyResources(Me.pnlCC, "pnlCC")
        Me.pnlCC.Name = "pnlCC"
        '
        'PanelControl11
        '
        Me.PanelControl11.Appearance.BackColor = System.Drawing.Color.White
        Me.PanelControl11.Appearance.Options.UseBackColor = True
        Me.PanelControl11.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl11.Controls.Add(Me.txtCc)
        resources.ApplyResources(Me.PanelControl11, "PanelControl11")
        Me.PanelControl11.Name = "PanelControl11"
        '
        'txtCc
        '
        resources.ApplyResources(Me.txtCc, "txtCc")
        Me.txtCc.Name = "txtCc"
        Me.txtCc.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtCc.Properties.Appearance.Options.UseBackColor = True
        Me.txtCc.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtCc.Properties.ReadOnly = True
        Me.txtCc.Properties.ScrollBars = System.Windows.Forms.ScrollBars.None
        '
        'PanelControl12
        '
        Me.PanelControl12.Appearance.BackColor = System.Drawing.Color.White
        Me.PanelControl12.Appearance.Options.UseBackColor = True
        Me.PanelControl12.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl12.Controls.Add(Me.LabelControl3)
        resources.ApplyResources(Me.PanelControl12, "PanelControl12")
        Me.PanelControl12.Name = "PanelControl12"
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'pnlTo
        '
        Me.pnlTo.Appearance.BackColor = System.Drawing.Color.White
        Me.pnlTo.Appearance.Options.UseBackColor = True
        Me.pnlTo.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlTo.Controls.Add(Me.PanelControl8)
        Me.pnlTo.Controls.Add(Me.PanelControl9)
        resources.ApplyResources(Me.pnlTo, "pnlTo")
        Me.pnlTo.Name = "pnlTo"
        '
        'PanelControl8
        '
        Me.PanelControl8.Appearance.BackColor = System.Drawing.Color.White
        Me.PanelControl8.Appearance.Options.UseBackColor = True
        Me.PanelControl8.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl8.Controls.Add(Me.txtTo)
        resources.ApplyResources(Me.PanelControl8, "PanelControl8")
        Me.PanelControl8.Name = "PanelControl8"
        '
        'txtTo
        '
        resources.ApplyResources(Me.txtTo, "txtTo")
        Me.txtTo.Name = "txtTo"
        Me.txtTo.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtTo.Properties.Appearance.Options.UseBackColor = True
        Me.txtTo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtTo.Properties.ReadOnly = True
        Me.txtTo.Properties.ScrollBars = System.Windows.Forms.ScrollBars.None
        '
        'PanelControl9
        '
        Me.PanelControl9.Appearance.BackColor = System.Drawing.Color.White
        Me.PanelControl9.Appearance.Options.UseBackColor = True
        Me.PanelControl9.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl9.Controls.Add(Me.LabelControl2)
        resources.ApplyResources(Me.PanelControl9, "PanelControl9")
        Me.PanelControl9.Name = "PanelControl9"
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'pnlSent
        '
        Me.pnlSent.Appearance.BackColor = System.Drawing.Color.White
        Me.pnlSent.Appearance.Options.UseBackColor = True
        Me.pnlSent.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlSent.Controls.Add(Me.PanelControl5)
        Me.pnlSent.Controls.Add(Me.PanelControl6)
        resources.ApplyResources(Me.pnlSent, "pnlSent")
        Me.pnlSent.Name = "pnlSent"
        '
        'PanelControl5
        '
        Me.PanelControl5.Appearance.BackColor = System.Drawing.Color.White
        Me.PanelControl5.Appearance.Options.UseBackColor = True
        Me.PanelControl5.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl5.Controls.Add(Me.txtSent)
        resources.ApplyResources(Me.PanelControl5, "PanelControl5")
        Me.PanelControl5.Name = "PanelControl5"
        '
        'txtSent
        '
        resources.ApplyResources(Me.txtSent, "txtSent")
        Me.txtSent.Name = "txtSent"
        Me.txtSent.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtSent.Properties.Appearance.Options.UseBackColor = True
        Me.txtSent.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtSent.Properties.ReadOnly = True
        '
        'PanelControl6
        '
        Me.PanelControl6.Appearance.BackColor = System.Drawing.Color.White
        Me.PanelControl6.Appearance.Options.UseBackColor = True
        Me.PanelControl6.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl6.Controls.Add(Me.LabelControl1)
        resources.ApplyResources(Me.PanelControl6, "PanelControl6")
        Me.PanelControl6.Name = "PanelControl6"
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'pnlFrom
        '
        Me.pnlFrom.Appearance.BackColor = System.Drawing.Color.White
        Me.pnlFrom.Appearance.Options.UseBackColor = True
        Me.pnlFrom.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlFrom.Controls.Add(Me.PanelControl13)
        Me.pnlFrom.Controls.Add(Me.PanelControl14)
        resources.ApplyResources(Me.pnlFrom, "pnlFrom")
        Me.pnlFrom.Name = "pnlFrom"
        '
        'PanelControl13
        '
        Me.PanelControl13.Appearance.BackColor = System.Drawing.Color.White
        Me.PanelControl13.Appearance.Options.UseBackColor = True
        Me.PanelControl13.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl13.Controls.Add(Me.txtFrom)
        resources.ApplyResources(Me.PanelControl13, "PanelControl13")
        Me.PanelControl13.Name = "PanelControl13"
        '
        'txtFrom
        '
        resources.ApplyResources(Me.txtFrom, "txtFrom")
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtFrom.Properties.Appearance.Options.UseBackColor = True
        Me.txtFrom.Properties.AppearanceReadOnly.Font = CType(resources.GetObject("txtFrom.Properties.AppearanceReadOnly.Font"), System.Drawing.Font)
        Me.txtFrom.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtFrom.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtFrom.Properties.ReadOnly = True
        '
        'PanelControl14
        '
        Me.PanelControl14.Appearance.BackColor = System.Drawing.Color.White
        Me.PanelControl14.Appearance.Options.UseBackColor = True
        Me.PanelControl14.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl14.Controls.Add(Me.LabelControl4)
        resources.ApplyResources(Me.PanelControl14, "PanelControl14")
        Me.PanelControl14.Name = "PanelControl14"
        '
        'LabelControl4
        '
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Name = "LabelControl4"
        '
        'pnlSubject
        '
        Me.pnlSubject.Appearance.BackColor = System.Drawing.Color.White
        Me.pnlSubject.Appearance.Options.UseBackColor = True
        Me.pnlSubject.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlSubject.Controls.Add(Me.txtSubject)
        Me.pnlSubject.Controls.Add(Me.PanelControl15)
        resources.ApplyResources(Me.pnlSubject, "pnlSubject")
        Me.pnlSubject.Name = "pnlSubject"
        '
        'txtSubject
        '
        resources.ApplyResources(Me.txtSubject, "txtSubject")
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtSubject.Properties.Appearance.Font = CType(resources.GetObject("txtSubject.Properties.Appearance.Font"), System.Drawing.Font)
        Me.txtSubject.Properties.Appearance.Options.UseBackColor = True
        Me.txtSubject.Properties.Appearance.Options.UseFont = True
        Me.txtSubject.Properties.AppearanceReadOnly.Font = CType(resources.GetObject("txtSubject.Properties.AppearanceReadOnly.Font"), System.Drawing.Font)
        Me.txtSubject.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtSubject.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtSubject.Properties.ReadOnly = True
        Me.txtSubject.Properties.ScrollBars = System.Windows.Forms.ScrollBars.None
        '
        'PanelControl15
        '
        Me.PanelControl15.Appearance.BackColor = System.Drawing.Color.White
        Me.PanelControl15.Appearance.Options.UseBackColor = True
        Me.PanelControl15.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.PanelControl15, "PanelControl15")
        Me.PanelControl15.Name = "PanelControl15"
        '
        'dvEmailReader
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "dvEmailReader"
        CType(Me.imglstMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        CType(Me.pnlBody, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBody.ResumeLayout(False)
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SaveAsOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rpSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgViewer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlAttachment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAttachment.ResumeLayout(False)
        CType(Me.PanelControl10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl10.ResumeLayout(False)
        CType(Me.gdIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutIconCard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl16, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl16.ResumeLayout(False)
        Me.PanelControl16.PerformLayout()
        CType(Me.pnlCC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCC.ResumeLayout(False)
        CType(Me.PanelControl11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl11.ResumeLayout(False)
        CType(Me.txtCc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl12.ResumeLayout(False)
        Me.PanelControl12.PerformLayout()
        CType(Me.pnlTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTo.ResumeLayout(False)
        CType(Me.PanelControl8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl8.ResumeLayout(False)
        CType(Me.txtTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl9.ResumeLayout(False)
        Me.PanelControl9.PerformLayout()
        CType(Me.pnlSent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSent.ResumeLayout(False)
        CType(Me.PanelControl5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl5.ResumeLayout(False)
        CType(Me.txtSent.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl6.ResumeLayout(False)
        Me.PanelControl6.PerformLayout()
        CType(Me.pnlFrom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFrom.ResumeLayout(False)
        CType(Me.PanelControl13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl13.ResumeLayout(False)
        CType(Me.txtFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl14.ResumeLayout(False)
        Me.PanelControl14.PerformLayout()
        CType(Me.pnlSubject, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSubject.ResumeLayout(False)
        CType(Me.txtSubject.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl15, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents imglstMain As DevExpress.Utils.ImageCollection
    Friend WithEvents pnlMain As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlBody As DevExpress.XtraEditors.PanelControl
    Friend WithEvents gdIcon As DevExpress.XtraGrid.GridControl
    Friend WithEvents layoutIcon As DevExpress.XtraGrid.Views.Layout.LayoutView
    Friend WithEvents layoutIconCard As DevExpress.XtraGrid.Views.Layout.LayoutViewCard
    Friend WithEvents pnlCC As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl11 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtCc As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents PanelControl12 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlTo As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl8 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtTo As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents PanelControl9 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlSent As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl5 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtSent As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PanelControl6 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlFrom As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl13 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtFrom As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PanelControl14 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlSubject As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtSubject As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents PanelControl15 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents StandaloneBarDockControl1 As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents pnlSep1 As System.Windows.Forms.Panel
    Friend WithEvents rtfEmailViewer As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents pnlAttachment As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl10 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl16 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlSep2 As System.Windows.Forms.Panel
    Friend WithEvents tbExport_1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbZoomIn As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbZoomOut As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents imgViewer As DevExpress.Utils.ImageCollection
    Friend WithEvents tbSearch As DevExpress.XtraBars.BarEditItem
    Friend WithEvents rpSearch As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents tbActualSize As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbPrint As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents SaveAsOptions As DevExpress.XtraBars.PopupMenu
    Friend WithEvents btnSaveCopyToMelranex As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnSaveCopyToLocalComputer As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnSaveAsPDF As DevExpress.XtraBars.BarButtonItem
End Class
