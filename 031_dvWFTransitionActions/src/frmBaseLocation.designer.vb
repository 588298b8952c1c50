<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBaseLocation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBaseLocation))
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim EditorButtonImageOptions2 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject6 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject7 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject8 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.btnBrowseBaseLoc = New DevExpress.XtraEditors.ButtonEdit()
        Me.txtDynamicLoc = New DevExpress.XtraEditors.TextEdit()
        Me.DynamicMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.barClear = New DevExpress.XtraBars.BarButtonItem()
        Me.barFolderSep = New DevExpress.XtraBars.BarButtonItem()
        Me.barUserName = New DevExpress.XtraBars.BarButtonItem()
        Me.barIndex = New DevExpress.XtraBars.BarSubItem()
        Me.barDate = New DevExpress.XtraBars.BarSubItem()
        Me.barTime = New DevExpress.XtraBars.BarSubItem()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.barText = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.pnlMain = New DevExpress.XtraEditors.PanelControl()
        Me.chkSepCsv = New DevExpress.XtraEditors.CheckEdit()
        Me.rdExpOption = New DevExpress.XtraEditors.RadioGroup()
        Me.DropDownButton1 = New DevExpress.XtraEditors.DropDownButton()
        Me.lblInfo = New DevExpress.XtraEditors.LabelControl()
        Me.lblBase2 = New DevExpress.XtraEditors.LabelControl()
        Me.lblBase1 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.btnBrowseBaseLoc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDynamicLoc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DynamicMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        CType(Me.chkSepCsv.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdExpOption.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'btnBrowseBaseLoc
        '
        resources.ApplyResources(Me.btnBrowseBaseLoc, "btnBrowseBaseLoc")
        Me.btnBrowseBaseLoc.Name = "btnBrowseBaseLoc"
        Me.btnBrowseBaseLoc.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("btnBrowseBaseLoc.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("btnBrowseBaseLoc.Properties.Buttons1"), CType(resources.GetObject("btnBrowseBaseLoc.Properties.Buttons2"), Integer), CType(resources.GetObject("btnBrowseBaseLoc.Properties.Buttons3"), Boolean), CType(resources.GetObject("btnBrowseBaseLoc.Properties.Buttons4"), Boolean), CType(resources.GetObject("btnBrowseBaseLoc.Properties.Buttons5"), Boolean), EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, resources.GetString("btnBrowseBaseLoc.Properties.Buttons6"), resources.GetObject("btnBrowseBaseLoc.Properties.Buttons7"), CType(resources.GetObject("btnBrowseBaseLoc.Properties.Buttons8"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("btnBrowseBaseLoc.Properties.Buttons9"), DevExpress.Utils.ToolTipAnchor)), New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("btnBrowseBaseLoc.Properties.Buttons10"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("btnBrowseBaseLoc.Properties.Buttons11"), CType(resources.GetObject("btnBrowseBaseLoc.Properties.Buttons12"), Integer), CType(resources.GetObject("btnBrowseBaseLoc.Properties.Buttons13"), Boolean), CType(resources.GetObject("btnBrowseBaseLoc.Properties.Buttons14"), Boolean), CType(resources.GetObject("btnBrowseBaseLoc.Properties.Buttons15"), Boolean), EditorButtonImageOptions2, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, SerializableAppearanceObject6, SerializableAppearanceObject7, SerializableAppearanceObject8, resources.GetString("btnBrowseBaseLoc.Properties.Buttons16"), resources.GetObject("btnBrowseBaseLoc.Properties.Buttons17"), CType(resources.GetObject("btnBrowseBaseLoc.Properties.Buttons18"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("btnBrowseBaseLoc.Properties.Buttons19"), DevExpress.Utils.ToolTipAnchor))})
        Me.btnBrowseBaseLoc.Properties.ReadOnly = True
        Me.btnBrowseBaseLoc.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'txtDynamicLoc
        '
        resources.ApplyResources(Me.txtDynamicLoc, "txtDynamicLoc")
        Me.txtDynamicLoc.Name = "txtDynamicLoc"
        Me.txtDynamicLoc.Properties.MaxLength = 1000
        '
        'DynamicMenu
        '
        Me.DynamicMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.barClear), New DevExpress.XtraBars.LinkPersistInfo(Me.barFolderSep, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barUserName), New DevExpress.XtraBars.LinkPersistInfo(Me.barIndex, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barDate, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barTime, True)})
        Me.DynamicMenu.Manager = Me.BarManager1
        Me.DynamicMenu.Name = "DynamicMenu"
        '
        'barClear
        '
        resources.ApplyResources(Me.barClear, "barClear")
        Me.barClear.Id = 56
        Me.barClear.Name = "barClear"
        Me.barClear.Tag = "Clear"
        '
        'barFolderSep
        '
        resources.ApplyResources(Me.barFolderSep, "barFolderSep")
        Me.barFolderSep.Id = 54
        Me.barFolderSep.Name = "barFolderSep"
        Me.barFolderSep.Tag = "<<\>>"
        '
        'barUserName
        '
        resources.ApplyResources(Me.barUserName, "barUserName")
        Me.barUserName.Id = 58
        Me.barUserName.Name = "barUserName"
        Me.barUserName.Tag = "<<Melranex User>>"
        Me.barUserName.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'barIndex
        '
        resources.ApplyResources(Me.barIndex, "barIndex")
        Me.barIndex.Id = 57
        Me.barIndex.Name = "barIndex"
        '
        'barDate
        '
        Me.barDate.AllowRightClickInMenu = False
        resources.ApplyResources(Me.barDate, "barDate")
        Me.barDate.Id = 25
        Me.barDate.Name = "barDate"
        '
        'barTime
        '
        resources.ApplyResources(Me.barTime, "barTime")
        Me.barTime.Id = 36
        Me.barTime.Name = "barTime"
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
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.barDate, Me.barTime, Me.barFolderSep, Me.barClear, Me.barIndex, Me.barUserName, Me.barText})
        Me.BarManager1.MaxItemId = 60
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1, Me.RepositoryItemTextEdit2, Me.RepositoryItemTextEdit3})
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
        'barText
        '
        Me.barText.Edit = Me.RepositoryItemTextEdit3
        Me.barText.Id = 59
        Me.barText.Name = "barText"
        '
        'RepositoryItemTextEdit3
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit3, "RepositoryItemTextEdit3")
        Me.RepositoryItemTextEdit3.Name = "RepositoryItemTextEdit3"
        '
        'RepositoryItemTextEdit1
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit1, "RepositoryItemTextEdit1")
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'RepositoryItemTextEdit2
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit2, "RepositoryItemTextEdit2")
        Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.chkSepCsv)
        Me.pnlMain.Controls.Add(Me.rdExpOption)
        Me.pnlMain.Controls.Add(Me.DropDownButton1)
        Me.pnlMain.Controls.Add(Me.lblInfo)
        Me.pnlMain.Controls.Add(Me.lblBase2)
        Me.pnlMain.Controls.Add(Me.lblBase1)
        Me.pnlMain.Controls.Add(Me.txtDynamicLoc)
        Me.pnlMain.Controls.Add(Me.btnBrowseBaseLoc)
        Me.pnlMain.Controls.Add(Me.LabelControl1)
        resources.ApplyResources(Me.pnlMain, "pnlMain")
        Me.pnlMain.Name = "pnlMain"
        '
        'chkSepCsv
        '
        resources.ApplyResources(Me.chkSepCsv, "chkSepCsv")
        Me.chkSepCsv.MenuManager = Me.BarManager1
        Me.chkSepCsv.Name = "chkSepCsv"
        Me.chkSepCsv.Properties.Caption = resources.GetString("chkSepCsv.Properties.Caption")
        '
        'rdExpOption
        '
        resources.ApplyResources(Me.rdExpOption, "rdExpOption")
        Me.rdExpOption.MenuManager = Me.BarManager1
        Me.rdExpOption.Name = "rdExpOption"
        Me.rdExpOption.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdExpOption.Properties.Appearance.Options.UseBackColor = True
        Me.rdExpOption.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdExpOption.Properties.Columns = 1
        Me.rdExpOption.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdExpOption.Properties.Items"), resources.GetString("rdExpOption.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdExpOption.Properties.Items2"), resources.GetString("rdExpOption.Properties.Items3"))})
        '
        'DropDownButton1
        '
        Me.DropDownButton1.DropDownControl = Me.DynamicMenu
        resources.ApplyResources(Me.DropDownButton1, "DropDownButton1")
        Me.DropDownButton1.MenuManager = Me.BarManager1
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'lblInfo
        '
        Me.lblInfo.Appearance.BackColor = System.Drawing.Color.White
        Me.lblInfo.Appearance.Image = CType(resources.GetObject("lblInfo.Appearance.Image"), System.Drawing.Image)
        Me.lblInfo.Appearance.Options.UseBackColor = True
        Me.lblInfo.Appearance.Options.UseImage = True
        resources.ApplyResources(Me.lblInfo, "lblInfo")
        Me.lblInfo.Name = "lblInfo"
        '
        'lblBase2
        '
        resources.ApplyResources(Me.lblBase2, "lblBase2")
        Me.lblBase2.Name = "lblBase2"
        '
        'lblBase1
        '
        resources.ApplyResources(Me.lblBase1, "lblBase1")
        Me.lblBase1.Name = "lblBase1"
        '
        'frmBaseLocation
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBaseLocation"
        Me.ShowInTaskbar = False
        CType(Me.btnBrowseBaseLoc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDynamicLoc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DynamicMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        CType(Me.chkSepCsv.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdExpOption.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnBrowseBaseLoc As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents txtDynamicLoc As DevExpress.XtraEditors.TextEdit
    Friend WithEvents pnlMain As DevExpress.XtraEditors.PanelControl
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents barDate As DevExpress.XtraBars.BarSubItem
    Friend WithEvents barTime As DevExpress.XtraBars.BarSubItem
    Friend WithEvents barFolderSep As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barClear As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents DynamicMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents barIndex As DevExpress.XtraBars.BarSubItem
    Friend WithEvents barUserName As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barText As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents lblBase2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblBase1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblInfo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DropDownButton1 As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents chkSepCsv As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents rdExpOption As DevExpress.XtraEditors.RadioGroup
End Class
