<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class dvWFTransitionActions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dvWFTransitionActions))
        Me.gdAction = New DevExpress.XtraGrid.GridControl()
        Me.gvAction = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ImgFlag = New DevExpress.Utils.ImageCollection(Me.components)
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.barClear = New DevExpress.XtraBars.BarButtonItem()
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem()
        Me.barDate = New DevExpress.XtraBars.BarSubItem()
        Me.barTime = New DevExpress.XtraBars.BarSubItem()
        Me.barIndex = New DevExpress.XtraBars.BarSubItem()
        Me.popupRenameMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        CType(Me.gdAction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvAction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImgFlag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupRenameMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gdAction
        '
        resources.ApplyResources(Me.gdAction, "gdAction")
        '
        'gdAction.EmbeddedNavigator
        '
        Me.gdAction.EmbeddedNavigator.Margin = CType(resources.GetObject("gdAction.EmbeddedNavigator.Margin"), System.Windows.Forms.Padding)
        Me.gdAction.MainView = Me.gvAction
        Me.gdAction.Name = "gdAction"
        Me.gdAction.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvAction})
        '
        'gvAction
        '
        Me.gvAction.Appearance.Row.Options.UseTextOptions = True
        Me.gvAction.Appearance.Row.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.gvAction.Appearance.Row.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.gvAction.GridControl = Me.gdAction
        Me.gvAction.Name = "gvAction"
        Me.gvAction.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvAction.OptionsCustomization.AllowColumnMoving = False
        Me.gvAction.OptionsCustomization.AllowColumnResizing = False
        Me.gvAction.OptionsCustomization.AllowFilter = False
        Me.gvAction.OptionsCustomization.AllowGroup = False
        Me.gvAction.OptionsCustomization.AllowSort = False
        Me.gvAction.OptionsMenu.EnableColumnMenu = False
        Me.gvAction.OptionsMenu.EnableFooterMenu = False
        Me.gvAction.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvAction.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvAction.OptionsView.RowAutoHeight = True
        Me.gvAction.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvAction.OptionsView.ShowGroupPanel = False
        Me.gvAction.OptionsView.ShowIndicator = False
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
        'BarManager1
        '
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.barClear, Me.BarStaticItem1, Me.barDate, Me.barTime, Me.barIndex})
        Me.BarManager1.MaxItemId = 5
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
        'barClear
        '
        resources.ApplyResources(Me.barClear, "barClear")
        Me.barClear.Id = 0
        Me.barClear.Name = "barClear"
        '
        'BarStaticItem1
        '
        resources.ApplyResources(Me.BarStaticItem1, "BarStaticItem1")
        Me.BarStaticItem1.Id = 1
        Me.BarStaticItem1.Name = "BarStaticItem1"
        '
        'barDate
        '
        resources.ApplyResources(Me.barDate, "barDate")
        Me.barDate.Id = 2
        Me.barDate.Name = "barDate"
        '
        'barTime
        '
        resources.ApplyResources(Me.barTime, "barTime")
        Me.barTime.Id = 3
        Me.barTime.Name = "barTime"
        '
        'barIndex
        '
        resources.ApplyResources(Me.barIndex, "barIndex")
        Me.barIndex.Id = 4
        Me.barIndex.Name = "barIndex"
        '
        'popupRenameMenu
        '
        Me.popupRenameMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.barClear), New DevExpress.XtraBars.LinkPersistInfo(Me.barIndex, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barDate, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barTime, True)})
        Me.popupRenameMenu.Manager = Me.BarManager1
        Me.popupRenameMenu.Name = "popupRenameMenu"
        '
        'dvWFTransitionActions
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.gdAction)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "dvWFTransitionActions"
        CType(Me.gdAction, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvAction, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImgFlag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupRenameMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gdAction As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvAction As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ImgFlag As DevExpress.Utils.ImageCollection
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barClear As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarStaticItem1 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents barDate As DevExpress.XtraBars.BarSubItem
    Friend WithEvents barTime As DevExpress.XtraBars.BarSubItem
    Friend WithEvents barIndex As DevExpress.XtraBars.BarSubItem
    Friend WithEvents popupRenameMenu As DevExpress.XtraBars.PopupMenu

End Class
