<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetIndex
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetIndex))
        Me.gdIndex = New DevExpress.XtraGrid.GridControl()
        Me.gvIndex = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.RepositoryItemLookUpEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.barCurDate = New DevExpress.XtraBars.BarButtonItem()
        Me.barAdddays = New DevExpress.XtraBars.BarEditItem()
        Me.rpAdddays = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.barMinusDays = New DevExpress.XtraBars.BarEditItem()
        Me.rpMinusDays = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.barClear = New DevExpress.XtraBars.BarButtonItem()
        Me.barClearInc = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.barIncNumner = New DevExpress.XtraBars.BarEditItem()
        Me.rpIncNumber = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.barDecNumner = New DevExpress.XtraBars.BarEditItem()
        Me.rpDecNumber = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.barIncText = New DevExpress.XtraBars.BarButtonItem()
        Me.BarHeaderItem1 = New DevExpress.XtraBars.BarHeaderItem()
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarListItem1 = New DevExpress.XtraBars.BarListItem()
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemMemoEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.BarStaticItem2 = New DevExpress.XtraBars.BarStaticItem()
        Me.barUsername = New DevExpress.XtraBars.BarButtonItem()
        Me.rpAdd = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.rpMinus = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.DynamicMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.DynamicMenuIncrement = New DevExpress.XtraBars.PopupMenu(Me.components)
        CType(Me.gdIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemLookUpEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rpAdddays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rpMinusDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rpIncNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rpDecNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rpAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rpMinus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DynamicMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DynamicMenuIncrement, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gdIndex
        '
        Me.gdIndex.EmbeddedNavigator.Margin = CType(resources.GetObject("gdIndex.EmbeddedNavigator.Margin"), System.Windows.Forms.Padding)
        resources.ApplyResources(Me.gdIndex, "gdIndex")
        Me.gdIndex.MainView = Me.gvIndex
        Me.gdIndex.Name = "gdIndex"
        Me.gdIndex.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemLookUpEdit1})
        Me.gdIndex.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvIndex})
        '
        'gvIndex
        '
        Me.gvIndex.Appearance.Row.Options.UseTextOptions = True
        Me.gvIndex.Appearance.Row.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.gvIndex.Appearance.Row.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.gvIndex.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvIndex.GridControl = Me.gdIndex
        Me.gvIndex.Name = "gvIndex"
        Me.gvIndex.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvIndex.OptionsCustomization.AllowColumnMoving = False
        Me.gvIndex.OptionsCustomization.AllowFilter = False
        Me.gvIndex.OptionsMenu.EnableColumnMenu = False
        Me.gvIndex.OptionsMenu.EnableFooterMenu = False
        Me.gvIndex.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvIndex.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvIndex.OptionsView.ColumnAutoWidth = False
        Me.gvIndex.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvIndex.OptionsView.ShowGroupPanel = False
        Me.gvIndex.OptionsView.ShowIndicator = False
        '
        'RepositoryItemLookUpEdit1
        '
        resources.ApplyResources(Me.RepositoryItemLookUpEdit1, "RepositoryItemLookUpEdit1")
        Me.RepositoryItemLookUpEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("RepositoryItemLookUpEdit1.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemLookUpEdit1.Name = "RepositoryItemLookUpEdit1"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        '
        'BarManager1
        '
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.barCurDate, Me.barAdddays, Me.barMinusDays, Me.barClear, Me.barClearInc, Me.BarButtonItem2, Me.barIncNumner, Me.barDecNumner, Me.barIncText, Me.BarHeaderItem1, Me.BarStaticItem1, Me.BarListItem1, Me.BarEditItem1, Me.BarStaticItem2, Me.barUsername})
        Me.BarManager1.MaxItemId = 21
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.rpAdd, Me.RepositoryItemButtonEdit1, Me.rpMinus, Me.rpAdddays, Me.rpMinusDays, Me.rpIncNumber, Me.rpDecNumber, Me.RepositoryItemMemoEdit1})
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
        'barCurDate
        '
        resources.ApplyResources(Me.barCurDate, "barCurDate")
        Me.barCurDate.Id = 3
        Me.barCurDate.Name = "barCurDate"
        Me.barCurDate.Tag = ""
        '
        'barAdddays
        '
        resources.ApplyResources(Me.barAdddays, "barAdddays")
        Me.barAdddays.Edit = Me.rpAdddays
        Me.barAdddays.Id = 7
        Me.barAdddays.Name = "barAdddays"
        '
        'rpAdddays
        '
        resources.ApplyResources(Me.rpAdddays, "rpAdddays")
        Me.rpAdddays.Name = "rpAdddays"
        '
        'barMinusDays
        '
        resources.ApplyResources(Me.barMinusDays, "barMinusDays")
        Me.barMinusDays.Edit = Me.rpMinusDays
        Me.barMinusDays.Id = 8
        Me.barMinusDays.Name = "barMinusDays"
        '
        'rpMinusDays
        '
        resources.ApplyResources(Me.rpMinusDays, "rpMinusDays")
        Me.rpMinusDays.Name = "rpMinusDays"
        '
        'barClear
        '
        resources.ApplyResources(Me.barClear, "barClear")
        Me.barClear.Id = 9
        Me.barClear.Name = "barClear"
        '
        'barClearInc
        '
        resources.ApplyResources(Me.barClearInc, "barClearInc")
        Me.barClearInc.Id = 10
        Me.barClearInc.Name = "barClearInc"
        '
        'BarButtonItem2
        '
        resources.ApplyResources(Me.BarButtonItem2, "BarButtonItem2")
        Me.BarButtonItem2.Id = 11
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'barIncNumner
        '
        resources.ApplyResources(Me.barIncNumner, "barIncNumner")
        Me.barIncNumner.Edit = Me.rpIncNumber
        Me.barIncNumner.EditValue = "1"
        Me.barIncNumner.Id = 12
        Me.barIncNumner.Name = "barIncNumner"
        '
        'rpIncNumber
        '
        resources.ApplyResources(Me.rpIncNumber, "rpIncNumber")
        Me.rpIncNumber.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rpIncNumber.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.rpIncNumber.MaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.rpIncNumber.Name = "rpIncNumber"
        '
        'barDecNumner
        '
        resources.ApplyResources(Me.barDecNumner, "barDecNumner")
        Me.barDecNumner.Edit = Me.rpDecNumber
        Me.barDecNumner.EditValue = "1"
        Me.barDecNumner.Id = 13
        Me.barDecNumner.Name = "barDecNumner"
        '
        'rpDecNumber
        '
        resources.ApplyResources(Me.rpDecNumber, "rpDecNumber")
        Me.rpDecNumber.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rpDecNumber.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.rpDecNumber.MaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.rpDecNumber.Name = "rpDecNumber"
        '
        'barIncText
        '
        resources.ApplyResources(Me.barIncText, "barIncText")
        Me.barIncText.Id = 14
        Me.barIncText.Name = "barIncText"
        '
        'BarHeaderItem1
        '
        resources.ApplyResources(Me.BarHeaderItem1, "BarHeaderItem1")
        Me.BarHeaderItem1.Id = 15
        Me.BarHeaderItem1.Name = "BarHeaderItem1"
        '
        'BarStaticItem1
        '
        Me.BarStaticItem1.AutoSize = DevExpress.XtraBars.BarStaticItemSize.None
        resources.ApplyResources(Me.BarStaticItem1, "BarStaticItem1")
        Me.BarStaticItem1.Id = 16
        Me.BarStaticItem1.Name = "BarStaticItem1"
        Me.BarStaticItem1.Width = 32
        '
        'BarListItem1
        '
        resources.ApplyResources(Me.BarListItem1, "BarListItem1")
        Me.BarListItem1.Id = 17
        Me.BarListItem1.MaxSubItemTextWidth = 10
        Me.BarListItem1.MenuBarWidth = 10
        Me.BarListItem1.Name = "BarListItem1"
        '
        'BarEditItem1
        '
        Me.BarEditItem1.Edit = Me.RepositoryItemMemoEdit1
        Me.BarEditItem1.EditHeight = 50
        Me.BarEditItem1.EditValue = "Selected increment/decrement will be applied to the last number or alphabet of th" & _
    "e value for this index"
        Me.BarEditItem1.Enabled = False
        Me.BarEditItem1.Id = 18
        Me.BarEditItem1.Name = "BarEditItem1"
        '
        'RepositoryItemMemoEdit1
        '
        Me.RepositoryItemMemoEdit1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RepositoryItemMemoEdit1.LinesCount = 3
        Me.RepositoryItemMemoEdit1.Name = "RepositoryItemMemoEdit1"
        Me.RepositoryItemMemoEdit1.ReadOnly = True
        '
        'BarStaticItem2
        '
        Me.BarStaticItem2.AutoSize = DevExpress.XtraBars.BarStaticItemSize.None
        resources.ApplyResources(Me.BarStaticItem2, "BarStaticItem2")
        Me.BarStaticItem2.Id = 19
        Me.BarStaticItem2.ItemAppearance.Normal.Options.UseTextOptions = True
        Me.BarStaticItem2.ItemAppearance.Normal.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BarStaticItem2.Name = "BarStaticItem2"
        Me.BarStaticItem2.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.Caption
        Me.BarStaticItem2.Width = 32
        '
        'barUsername
        '
        resources.ApplyResources(Me.barUsername, "barUsername")
        Me.barUsername.Id = 20
        Me.barUsername.Name = "barUsername"
        '
        'rpAdd
        '
        resources.ApplyResources(Me.rpAdd, "rpAdd")
        Me.rpAdd.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rpAdd.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.rpAdd.MaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.rpAdd.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.rpAdd.Name = "rpAdd"
        '
        'RepositoryItemButtonEdit1
        '
        resources.ApplyResources(Me.RepositoryItemButtonEdit1, "RepositoryItemButtonEdit1")
        Me.RepositoryItemButtonEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositoryItemButtonEdit1.Name = "RepositoryItemButtonEdit1"
        '
        'rpMinus
        '
        resources.ApplyResources(Me.rpMinus, "rpMinus")
        Me.rpMinus.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rpMinus.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.rpMinus.MaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.rpMinus.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.rpMinus.Name = "rpMinus"
        '
        'DynamicMenu
        '
        Me.DynamicMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.barClear), New DevExpress.XtraBars.LinkPersistInfo(Me.barCurDate, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barAdddays, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barMinusDays)})
        Me.DynamicMenu.Manager = Me.BarManager1
        Me.DynamicMenu.Name = "DynamicMenu"
        '
        'DynamicMenuIncrement
        '
        Me.DynamicMenuIncrement.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.barClearInc), New DevExpress.XtraBars.LinkPersistInfo(Me.barUsername, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barIncNumner, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barDecNumner), New DevExpress.XtraBars.LinkPersistInfo(Me.barIncText, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BarHeaderItem1)})
        Me.DynamicMenuIncrement.Manager = Me.BarManager1
        Me.DynamicMenuIncrement.Name = "DynamicMenuIncrement"
        '
        'frmSetIndex
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.gdIndex)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetIndex"
        Me.ShowInTaskbar = False
        CType(Me.gdIndex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvIndex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemLookUpEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rpAdddays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rpMinusDays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rpIncNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rpDecNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rpAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rpMinus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DynamicMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DynamicMenuIncrement, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents gdIndex As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvIndex As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents DynamicMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents barCurDate As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents rpAdd As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents rpMinus As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents RepositoryItemButtonEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents barAdddays As DevExpress.XtraBars.BarEditItem
    Friend WithEvents rpAdddays As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents barMinusDays As DevExpress.XtraBars.BarEditItem
    Friend WithEvents rpMinusDays As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents barClear As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RepositoryItemLookUpEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents barClearInc As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barIncNumner As DevExpress.XtraBars.BarEditItem
    Friend WithEvents rpIncNumber As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents barDecNumner As DevExpress.XtraBars.BarEditItem
    Friend WithEvents rpDecNumber As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents barIncText As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents DynamicMenuIncrement As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarHeaderItem1 As DevExpress.XtraBars.BarHeaderItem
    Friend WithEvents BarStaticItem1 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarListItem1 As DevExpress.XtraBars.BarListItem
    Friend WithEvents BarEditItem1 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemMemoEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Friend WithEvents BarStaticItem2 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents barUsername As DevExpress.XtraBars.BarButtonItem
End Class
