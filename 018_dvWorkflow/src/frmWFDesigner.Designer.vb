<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWFDesigner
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWFDesigner))
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.btnSaveWF = New DevExpress.XtraBars.BarButtonItem()
        Me.btnEditWF = New DevExpress.XtraBars.BarButtonItem()
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem()
        Me.btnArrow = New DevExpress.XtraBars.BarButtonItem()
        Me.btnAddStep = New DevExpress.XtraBars.BarButtonItem()
        Me.btnEndWF = New DevExpress.XtraBars.BarButtonItem()
        Me.btnDelete = New DevExpress.XtraBars.BarButtonItem()
        Me.btnMoveLeft = New DevExpress.XtraBars.BarButtonItem()
        Me.btnMoveRight = New DevExpress.XtraBars.BarButtonItem()
        Me.btnMoveUp = New DevExpress.XtraBars.BarButtonItem()
        Me.btnMoveDown = New DevExpress.XtraBars.BarButtonItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        resources.ApplyResources(Me.WebBrowser1, "WebBrowser1")
        Me.WebBrowser1.IsWebBrowserContextMenuEnabled = False
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.WebBrowserShortcutsEnabled = False
        '
        'BarManager1
        '
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar1})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Images = Me.ImageCollection1
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnSaveWF, Me.btnArrow, Me.btnAddStep, Me.btnEndWF, Me.btnDelete, Me.BarStaticItem1, Me.btnEditWF, Me.btnMoveRight, Me.btnMoveLeft, Me.btnMoveUp, Me.btnMoveDown})
        Me.BarManager1.MaxItemId = 13
        '
        'Bar1
        '
        Me.Bar1.BarName = "Tools"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnSaveWF), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditWF, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem1, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnArrow), New DevExpress.XtraBars.LinkPersistInfo(Me.btnAddStep, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEndWF, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnDelete, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnMoveLeft, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnMoveRight), New DevExpress.XtraBars.LinkPersistInfo(Me.btnMoveUp), New DevExpress.XtraBars.LinkPersistInfo(Me.btnMoveDown)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.DrawDragBorder = False
        Me.Bar1.OptionsBar.UseWholeRow = True
        resources.ApplyResources(Me.Bar1, "Bar1")
        '
        'btnSaveWF
        '
        resources.ApplyResources(Me.btnSaveWF, "btnSaveWF")
        Me.btnSaveWF.Id = 0
        Me.btnSaveWF.ImageOptions.ImageIndex = CType(resources.GetObject("btnSaveWF.ImageOptions.ImageIndex"), Integer)
        Me.btnSaveWF.Name = "btnSaveWF"
        Me.btnSaveWF.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnEditWF
        '
        resources.ApplyResources(Me.btnEditWF, "btnEditWF")
        Me.btnEditWF.Id = 6
        Me.btnEditWF.ImageOptions.ImageIndex = CType(resources.GetObject("btnEditWF.ImageOptions.ImageIndex"), Integer)
        Me.btnEditWF.Name = "btnEditWF"
        Me.btnEditWF.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'BarStaticItem1
        '
        resources.ApplyResources(Me.BarStaticItem1, "BarStaticItem1")
        Me.BarStaticItem1.Id = 5
        Me.BarStaticItem1.Name = "BarStaticItem1"
        '
        'btnArrow
        '
        Me.btnArrow.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.btnArrow, "btnArrow")
        Me.btnArrow.Down = True
        Me.btnArrow.Id = 1
        Me.btnArrow.ImageOptions.ImageIndex = CType(resources.GetObject("btnArrow.ImageOptions.ImageIndex"), Integer)
        Me.btnArrow.Name = "btnArrow"
        '
        'btnAddStep
        '
        Me.btnAddStep.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        resources.ApplyResources(Me.btnAddStep, "btnAddStep")
        Me.btnAddStep.Id = 2
        Me.btnAddStep.ImageOptions.ImageIndex = CType(resources.GetObject("btnAddStep.ImageOptions.ImageIndex"), Integer)
        Me.btnAddStep.Name = "btnAddStep"
        Me.btnAddStep.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnEndWF
        '
        resources.ApplyResources(Me.btnEndWF, "btnEndWF")
        Me.btnEndWF.Id = 3
        Me.btnEndWF.ImageOptions.ImageIndex = CType(resources.GetObject("btnEndWF.ImageOptions.ImageIndex"), Integer)
        Me.btnEndWF.Name = "btnEndWF"
        Me.btnEndWF.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Id = 4
        Me.btnDelete.ImageOptions.ImageIndex = CType(resources.GetObject("btnDelete.ImageOptions.ImageIndex"), Integer)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnMoveLeft
        '
        Me.btnMoveLeft.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.btnMoveLeft, "btnMoveLeft")
        Me.btnMoveLeft.Id = 8
        Me.btnMoveLeft.ImageOptions.ImageIndex = CType(resources.GetObject("btnMoveLeft.ImageOptions.ImageIndex"), Integer)
        Me.btnMoveLeft.Name = "btnMoveLeft"
        Me.btnMoveLeft.Tag = "L"
        '
        'btnMoveRight
        '
        Me.btnMoveRight.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.btnMoveRight, "btnMoveRight")
        Me.btnMoveRight.Id = 7
        Me.btnMoveRight.ImageOptions.ImageIndex = CType(resources.GetObject("btnMoveRight.ImageOptions.ImageIndex"), Integer)
        Me.btnMoveRight.Name = "btnMoveRight"
        Me.btnMoveRight.Tag = "R"
        '
        'btnMoveUp
        '
        Me.btnMoveUp.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.btnMoveUp, "btnMoveUp")
        Me.btnMoveUp.Id = 9
        Me.btnMoveUp.ImageOptions.ImageIndex = CType(resources.GetObject("btnMoveUp.ImageOptions.ImageIndex"), Integer)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Tag = "U"
        '
        'btnMoveDown
        '
        Me.btnMoveDown.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.btnMoveDown, "btnMoveDown")
        Me.btnMoveDown.Id = 10
        Me.btnMoveDown.ImageOptions.ImageIndex = CType(resources.GetObject("btnMoveDown.ImageOptions.ImageIndex"), Integer)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Tag = "D"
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
        'ImageCollection1
        '
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.Images.SetKeyName(0, "savewf.png")
        Me.ImageCollection1.Images.SetKeyName(1, "cursor.png")
        Me.ImageCollection1.Images.SetKeyName(2, "addstep.png")
        Me.ImageCollection1.Images.SetKeyName(3, "endwf.png")
        Me.ImageCollection1.Images.SetKeyName(4, "Delete.png")
        Me.ImageCollection1.Images.SetKeyName(5, "properties.png")
        Me.ImageCollection1.InsertGalleryImage("edit_16x16.png", "images/edit/edit_16x16.png", DevExpress.Images.ImageResourceCache.Default.GetImage("images/edit/edit_16x16.png"), 6)
        Me.ImageCollection1.Images.SetKeyName(6, "edit_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(7, "arrow-000-medium.png")
        Me.ImageCollection1.Images.SetKeyName(8, "arrow-180-medium.png")
        Me.ImageCollection1.Images.SetKeyName(9, "arrow-090-medium.png")
        Me.ImageCollection1.Images.SetKeyName(10, "arrow-270-medium.png")
        Me.ImageCollection1.Images.SetKeyName(11, "arrow-270.png")
        Me.ImageCollection1.Images.SetKeyName(12, "arrow-090.png")
        Me.ImageCollection1.Images.SetKeyName(13, "arrow-180.png")
        Me.ImageCollection1.Images.SetKeyName(14, "arrow.png")
        '
        'frmWFDesigner
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "frmWFDesigner"
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents btnSaveWF As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnArrow As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnAddStep As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnEndWF As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnDelete As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarStaticItem1 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
    Friend WithEvents btnEditWF As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnMoveRight As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnMoveLeft As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnMoveUp As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnMoveDown As DevExpress.XtraBars.BarButtonItem
End Class
