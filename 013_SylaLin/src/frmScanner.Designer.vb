<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScanner
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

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
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScanner))
        Me.RibbonControl1 = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.tbtnSelectJob = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnAddeditjob = New DevExpress.XtraBars.BarButtonItem()
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu()
        Me.tbtnprofilebasedfilling = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnRgularfillng = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnsinglefilescan = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup2 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonStatusBar1 = New DevExpress.XtraBars.Ribbon.RibbonStatusBar()
        Me.RibbonPage2 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.DockManager1 = New DevExpress.XtraBars.Docking.DockManager()
        Me.DockPanel1 = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanel1_Container = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.LookUpEdit1 = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl16 = New DevExpress.XtraEditors.LabelControl()
        Me.SpinEdit5 = New DevExpress.XtraEditors.SpinEdit()
        Me.LabelControl15 = New DevExpress.XtraEditors.LabelControl()
        Me.CheckEdit6 = New DevExpress.XtraEditors.CheckEdit()
        Me.CheckEdit5 = New DevExpress.XtraEditors.CheckEdit()
        Me.CheckEdit4 = New DevExpress.XtraEditors.CheckEdit()
        Me.CheckEdit7 = New DevExpress.XtraEditors.CheckEdit()
        Me.CheckEdit3 = New DevExpress.XtraEditors.CheckEdit()
        Me.CheckEdit2 = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupControl6 = New DevExpress.XtraEditors.GroupControl()
        Me.SpinEdit4 = New DevExpress.XtraEditors.SpinEdit()
        Me.SpinEdit3 = New DevExpress.XtraEditors.SpinEdit()
        Me.LabelControl13 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.SpinEdit2 = New DevExpress.XtraEditors.SpinEdit()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.pnlmid = New DevExpress.XtraEditors.PanelControl()
        Me.SylaLin = New DVImageViewer.DVViewer()
        Me.GdViewer1 = New GdPicture10.GdViewer()
        Me.ControlContainer1 = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.pnlAppend = New DevExpress.XtraEditors.PanelControl()
        Me.RadioGroup1 = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.SpinEdit1 = New DevExpress.XtraEditors.SpinEdit()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.lblscanner = New DevExpress.XtraEditors.LabelControl()
        Me.HyperLinkEdit1 = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.CheckEdit1 = New DevExpress.XtraEditors.CheckEdit()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.cmbscanmode = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbQuality = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbPaperSize = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.btnOtherOptions = New DevExpress.XtraEditors.SimpleButton()
        Me.Panel1 = New DevExpress.XtraEditors.PanelControl()
        Me.ProfPropSingleFile = New ProfileProperty.ProfileProperty()
        Me.Panel2 = New DevExpress.XtraEditors.PanelControl()
        Me.ProfileProperty2 = New ProfileProperty.ProfileProperty()
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.TextEdit4 = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl14 = New DevExpress.XtraEditors.LabelControl()
        Me.ComboBoxEdit6 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl11 = New DevExpress.XtraEditors.LabelControl()
        Me.TextEdit6 = New DevExpress.XtraEditors.TextEdit()
        Me.PnlTree = New DevExpress.XtraEditors.PanelControl()
        Me.MruEdit1 = New DevExpress.XtraEditors.MRUEdit()
        Me.TreeList1 = New DevExpress.XtraTreeList.TreeList()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton3 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton()
        Me.ControlContainer2 = New DevExpress.XtraBars.Docking.ControlContainer()
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DockPanel1.SuspendLayout()
        Me.DockPanel1_Container.SuspendLayout()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LookUpEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        CType(Me.SpinEdit5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEdit6.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEdit5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEdit4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEdit7.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEdit3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl6.SuspendLayout()
        CType(Me.SpinEdit4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpinEdit3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpinEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlmid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlmid.SuspendLayout()
        CType(Me.pnlAppend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadioGroup1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpinEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HyperLinkEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbscanmode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbQuality.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbPaperSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboBoxEdit6.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit6.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnlTree, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MruEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl1
        '
        Me.RibbonControl1.DrawGroupCaptions = DevExpress.Utils.DefaultBoolean.[False]
        Me.RibbonControl1.ExpandCollapseItem.Id = 0
        Me.RibbonControl1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl1.ExpandCollapseItem, Me.tbtnSelectJob, Me.tbtnAddeditjob, Me.tbtnprofilebasedfilling, Me.tbtnRgularfillng, Me.tbtnsinglefilescan})
        Me.RibbonControl1.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl1.MaxItemId = 1
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1})
        Me.RibbonControl1.Size = New System.Drawing.Size(1032, 130)
        Me.RibbonControl1.StatusBar = Me.RibbonStatusBar1
        '
        'tbtnSelectJob
        '
        Me.tbtnSelectJob.ActAsDropDown = True
        Me.tbtnSelectJob.Caption = "Select Job"
        Me.tbtnSelectJob.Id = 1
        Me.tbtnSelectJob.LargeWidth = 70
        Me.tbtnSelectJob.Name = "tbtnSelectJob"
        Me.tbtnSelectJob.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'tbtnAddeditjob
        '
        Me.tbtnAddeditjob.ActAsDropDown = True
        Me.tbtnAddeditjob.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.tbtnAddeditjob.Caption = "Add/Edit Jobs"
        Me.tbtnAddeditjob.DropDownControl = Me.PopupMenu1
        Me.tbtnAddeditjob.Id = 2
        Me.tbtnAddeditjob.LargeWidth = 100
        Me.tbtnAddeditjob.Name = "tbtnAddeditjob"
        Me.tbtnAddeditjob.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'PopupMenu1
        '
        Me.PopupMenu1.ItemLinks.Add(Me.tbtnprofilebasedfilling)
        Me.PopupMenu1.ItemLinks.Add(Me.tbtnRgularfillng)
        Me.PopupMenu1.ItemLinks.Add(Me.tbtnsinglefilescan)
        Me.PopupMenu1.Name = "PopupMenu1"
        Me.PopupMenu1.Ribbon = Me.RibbonControl1
        '
        'tbtnprofilebasedfilling
        '
        Me.tbtnprofilebasedfilling.Caption = "Profile based filling"
        Me.tbtnprofilebasedfilling.Id = 3
        Me.tbtnprofilebasedfilling.Name = "tbtnprofilebasedfilling"
        '
        'tbtnRgularfillng
        '
        Me.tbtnRgularfillng.Caption = "Regular scan"
        Me.tbtnRgularfillng.Id = 4
        Me.tbtnRgularfillng.Name = "tbtnRgularfillng"
        '
        'tbtnsinglefilescan
        '
        Me.tbtnsinglefilescan.Caption = "Single file scan"
        Me.tbtnsinglefilescan.Id = 5
        Me.tbtnsinglefilescan.Name = "tbtnsinglefilescan"
        Me.tbtnsinglefilescan.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1, Me.RibbonPageGroup2})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "RibbonPage1"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.tbtnSelectJob)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.tbtnAddeditjob)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "RibbonPageGroup1"
        '
        'RibbonPageGroup2
        '
        Me.RibbonPageGroup2.Name = "RibbonPageGroup2"
        Me.RibbonPageGroup2.Text = "RibbonPageGroup2"
        '
        'RibbonStatusBar1
        '
        Me.RibbonStatusBar1.Location = New System.Drawing.Point(0, 739)
        Me.RibbonStatusBar1.Name = "RibbonStatusBar1"
        Me.RibbonStatusBar1.Ribbon = Me.RibbonControl1
        Me.RibbonStatusBar1.Size = New System.Drawing.Size(1032, 23)
        '
        'RibbonPage2
        '
        Me.RibbonPage2.Name = "RibbonPage2"
        Me.RibbonPage2.Text = "RibbonPage2"
        '
        'DockManager1
        '
        Me.DockManager1.Form = Me
        Me.DockManager1.RootPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.DockPanel1})
        Me.DockManager1.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "DevExpress.XtraBars.StandaloneBarDockControl", "System.Windows.Forms.StatusBar", "System.Windows.Forms.MenuStrip", "System.Windows.Forms.StatusStrip", "DevExpress.XtraBars.Ribbon.RibbonStatusBar", "DevExpress.XtraBars.Ribbon.RibbonControl", "DevExpress.XtraBars.Navigation.OfficeNavigationBar", "DevExpress.XtraBars.Navigation.TileNavPane", "DevExpress.XtraBars.TabFormControl"})
        '
        'DockPanel1
        '
        Me.DockPanel1.Controls.Add(Me.DockPanel1_Container)
        Me.DockPanel1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Left
        Me.DockPanel1.ID = New System.Guid("9c45f577-fbf1-4831-9905-bc7f70b3b25c")
        Me.DockPanel1.Location = New System.Drawing.Point(0, 130)
        Me.DockPanel1.Name = "DockPanel1"
        Me.DockPanel1.Options.AllowFloating = False
        Me.DockPanel1.Options.ShowAutoHideButton = False
        Me.DockPanel1.Options.ShowMaximizeButton = False
        Me.DockPanel1.OriginalSize = New System.Drawing.Size(300, 200)
        Me.DockPanel1.Size = New System.Drawing.Size(300, 609)
        Me.DockPanel1.Text = "DockPanel1"
        '
        'DockPanel1_Container
        '
        Me.DockPanel1_Container.Controls.Add(Me.GridControl1)
        Me.DockPanel1_Container.Controls.Add(Me.LookUpEdit1)
        Me.DockPanel1_Container.Controls.Add(Me.LabelControl1)
        Me.DockPanel1_Container.Location = New System.Drawing.Point(3, 25)
        Me.DockPanel1_Container.Name = "DockPanel1_Container"
        Me.DockPanel1_Container.Size = New System.Drawing.Size(293, 581)
        Me.DockPanel1_Container.TabIndex = 0
        '
        'GridControl1
        '
        GridLevelNode1.RelationName = "Level1"
        Me.GridControl1.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.GridControl1.Location = New System.Drawing.Point(5, 44)
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.MenuManager = Me.RibbonControl1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.Size = New System.Drawing.Size(224, 200)
        Me.GridControl1.TabIndex = 2
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        '
        'LookUpEdit1
        '
        Me.LookUpEdit1.Location = New System.Drawing.Point(64, 8)
        Me.LookUpEdit1.MenuManager = Me.RibbonControl1
        Me.LookUpEdit1.Name = "LookUpEdit1"
        Me.LookUpEdit1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LookUpEdit1.Size = New System.Drawing.Size(147, 20)
        Me.LookUpEdit1.TabIndex = 1
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(24, 12)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(34, 13)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Profile:"
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.GroupControl3)
        Me.GroupControl1.Controls.Add(Me.GroupControl6)
        Me.GroupControl1.Location = New System.Drawing.Point(-150, 258)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.ShowCaption = False
        Me.GroupControl1.Size = New System.Drawing.Size(260, 314)
        Me.GroupControl1.TabIndex = 5
        Me.GroupControl1.Text = "GroupControl1"
        '
        'GroupControl3
        '
        Me.GroupControl3.Controls.Add(Me.LabelControl16)
        Me.GroupControl3.Controls.Add(Me.SpinEdit5)
        Me.GroupControl3.Controls.Add(Me.LabelControl15)
        Me.GroupControl3.Controls.Add(Me.CheckEdit6)
        Me.GroupControl3.Controls.Add(Me.CheckEdit5)
        Me.GroupControl3.Controls.Add(Me.CheckEdit4)
        Me.GroupControl3.Controls.Add(Me.CheckEdit7)
        Me.GroupControl3.Controls.Add(Me.CheckEdit3)
        Me.GroupControl3.Controls.Add(Me.CheckEdit2)
        Me.GroupControl3.Location = New System.Drawing.Point(4, 147)
        Me.GroupControl3.Name = "GroupControl3"
        Me.GroupControl3.Size = New System.Drawing.Size(252, 162)
        Me.GroupControl3.TabIndex = 0
        Me.GroupControl3.Text = "GroupControl2"
        '
        'LabelControl16
        '
        Me.LabelControl16.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControl16.Location = New System.Drawing.Point(238, 85)
        Me.LabelControl16.Name = "LabelControl16"
        Me.LabelControl16.Size = New System.Drawing.Size(13, 13)
        Me.LabelControl16.TabIndex = 7
        Me.LabelControl16.Text = "%"
        '
        'SpinEdit5
        '
        Me.SpinEdit5.EditValue = New Decimal(New Integer() {99, 0, 0, 0})
        Me.SpinEdit5.Enabled = False
        Me.SpinEdit5.Location = New System.Drawing.Point(189, 81)
        Me.SpinEdit5.MenuManager = Me.RibbonControl1
        Me.SpinEdit5.Name = "SpinEdit5"
        Me.SpinEdit5.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SpinEdit5.Size = New System.Drawing.Size(47, 20)
        Me.SpinEdit5.TabIndex = 6
        '
        'LabelControl15
        '
        Me.LabelControl15.Location = New System.Drawing.Point(20, 85)
        Me.LabelControl15.Name = "LabelControl15"
        Me.LabelControl15.Size = New System.Drawing.Size(165, 13)
        Me.LabelControl15.TabIndex = 5
        Me.LabelControl15.Text = "Treat as blank if blank pixels are >"
        '
        'CheckEdit6
        '
        Me.CheckEdit6.Location = New System.Drawing.Point(10, 138)
        Me.CheckEdit6.Name = "CheckEdit6"
        Me.CheckEdit6.Properties.Caption = "Enable duplex scanning"
        Me.CheckEdit6.Size = New System.Drawing.Size(152, 19)
        Me.CheckEdit6.TabIndex = 0
        '
        'CheckEdit5
        '
        Me.CheckEdit5.Location = New System.Drawing.Point(10, 101)
        Me.CheckEdit5.Name = "CheckEdit5"
        Me.CheckEdit5.Properties.Caption = "Auto straighten pages (AutoDeskew)"
        Me.CheckEdit5.Size = New System.Drawing.Size(236, 19)
        Me.CheckEdit5.TabIndex = 0
        '
        'CheckEdit4
        '
        Me.CheckEdit4.Location = New System.Drawing.Point(10, 64)
        Me.CheckEdit4.Name = "CheckEdit4"
        Me.CheckEdit4.Properties.Caption = "Skip blank pages"
        Me.CheckEdit4.Size = New System.Drawing.Size(236, 19)
        Me.CheckEdit4.TabIndex = 0
        '
        'CheckEdit7
        '
        Me.CheckEdit7.Location = New System.Drawing.Point(10, 119)
        Me.CheckEdit7.Name = "CheckEdit7"
        Me.CheckEdit7.Properties.Caption = "OCR and create a searchable PDF"
        Me.CheckEdit7.Size = New System.Drawing.Size(202, 19)
        Me.CheckEdit7.TabIndex = 0
        '
        'CheckEdit3
        '
        Me.CheckEdit3.Location = New System.Drawing.Point(10, 44)
        Me.CheckEdit3.Name = "CheckEdit3"
        Me.CheckEdit3.Properties.Caption = "Negate"
        Me.CheckEdit3.Size = New System.Drawing.Size(236, 19)
        Me.CheckEdit3.TabIndex = 0
        '
        'CheckEdit2
        '
        Me.CheckEdit2.Location = New System.Drawing.Point(10, 24)
        Me.CheckEdit2.MenuManager = Me.RibbonControl1
        Me.CheckEdit2.Name = "CheckEdit2"
        Me.CheckEdit2.Properties.Caption = "Hide the scanner's progress indicators"
        Me.CheckEdit2.Size = New System.Drawing.Size(236, 19)
        Me.CheckEdit2.TabIndex = 0
        '
        'GroupControl6
        '
        Me.GroupControl6.Controls.Add(Me.SpinEdit4)
        Me.GroupControl6.Controls.Add(Me.SpinEdit3)
        Me.GroupControl6.Controls.Add(Me.LabelControl13)
        Me.GroupControl6.Controls.Add(Me.LabelControl12)
        Me.GroupControl6.Controls.Add(Me.LabelControl10)
        Me.GroupControl6.Controls.Add(Me.SpinEdit2)
        Me.GroupControl6.Controls.Add(Me.LabelControl8)
        Me.GroupControl6.Controls.Add(Me.LabelControl7)
        Me.GroupControl6.Location = New System.Drawing.Point(4, 3)
        Me.GroupControl6.Name = "GroupControl6"
        Me.GroupControl6.Size = New System.Drawing.Size(252, 140)
        Me.GroupControl6.TabIndex = 0
        Me.GroupControl6.Text = "Image Settings"
        '
        'SpinEdit4
        '
        Me.SpinEdit4.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SpinEdit4.Enabled = False
        Me.SpinEdit4.Location = New System.Drawing.Point(85, 111)
        Me.SpinEdit4.MenuManager = Me.RibbonControl1
        Me.SpinEdit4.Name = "SpinEdit4"
        Me.SpinEdit4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SpinEdit4.Size = New System.Drawing.Size(112, 20)
        Me.SpinEdit4.TabIndex = 9
        '
        'SpinEdit3
        '
        Me.SpinEdit3.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SpinEdit3.Enabled = False
        Me.SpinEdit3.Location = New System.Drawing.Point(85, 87)
        Me.SpinEdit3.MenuManager = Me.RibbonControl1
        Me.SpinEdit3.Name = "SpinEdit3"
        Me.SpinEdit3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SpinEdit3.Size = New System.Drawing.Size(112, 20)
        Me.SpinEdit3.TabIndex = 8
        '
        'LabelControl13
        '
        Me.LabelControl13.Location = New System.Drawing.Point(9, 115)
        Me.LabelControl13.Name = "LabelControl13"
        Me.LabelControl13.Size = New System.Drawing.Size(65, 13)
        Me.LabelControl13.TabIndex = 7
        Me.LabelControl13.Text = "Set Contrast:"
        '
        'LabelControl12
        '
        Me.LabelControl12.Location = New System.Drawing.Point(9, 91)
        Me.LabelControl12.Name = "LabelControl12"
        Me.LabelControl12.Size = New System.Drawing.Size(73, 13)
        Me.LabelControl12.TabIndex = 7
        Me.LabelControl12.Text = "Set Brightness:"
        '
        'LabelControl10
        '
        Me.LabelControl10.Location = New System.Drawing.Point(9, 69)
        Me.LabelControl10.Name = "LabelControl10"
        Me.LabelControl10.Size = New System.Drawing.Size(116, 13)
        Me.LabelControl10.TabIndex = 6
        Me.LabelControl10.Text = "Brightness and Contrast"
        '
        'SpinEdit2
        '
        Me.SpinEdit2.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SpinEdit2.Enabled = False
        Me.SpinEdit2.Location = New System.Drawing.Point(85, 43)
        Me.SpinEdit2.MenuManager = Me.RibbonControl1
        Me.SpinEdit2.Name = "SpinEdit2"
        Me.SpinEdit2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SpinEdit2.Size = New System.Drawing.Size(112, 20)
        Me.SpinEdit2.TabIndex = 5
        '
        'LabelControl8
        '
        Me.LabelControl8.Location = New System.Drawing.Point(9, 47)
        Me.LabelControl8.Name = "LabelControl8"
        Me.LabelControl8.Size = New System.Drawing.Size(70, 13)
        Me.LabelControl8.TabIndex = 4
        Me.LabelControl8.Text = "Set Threshold:"
        '
        'LabelControl7
        '
        Me.LabelControl7.Location = New System.Drawing.Point(9, 25)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(214, 13)
        Me.LabelControl7.TabIndex = 3
        Me.LabelControl7.Text = "Threshold (Only for Black and White Images)"
        '
        'pnlmid
        '
        Me.pnlmid.Controls.Add(Me.GroupControl1)
        Me.pnlmid.Controls.Add(Me.SylaLin)
        Me.pnlmid.Controls.Add(Me.GdViewer1)
        Me.pnlmid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlmid.Location = New System.Drawing.Point(300, 130)
        Me.pnlmid.Name = "pnlmid"
        Me.pnlmid.Size = New System.Drawing.Size(732, 609)
        Me.pnlmid.TabIndex = 7
        '
        'SylaLin
        '
        Me.SylaLin.AspectRatio = New System.Drawing.SizeF(1.7!, 2.2!)
        Me.SylaLin.ChildTableName = Nothing
        Me.SylaLin.ChildTablePKName = Nothing
        Me.SylaLin.CurrentPagePosition = CType(-1, Short)
        Me.SylaLin.DocFieldName = Nothing
        Me.SylaLin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SylaLin.DocOrderFieldName = Nothing
        Me.SylaLin.FileNameFieldName = Nothing
        Me.SylaLin.GetFocusedDocInfo = Nothing
        Me.SylaLin.GetFocusedPageInfo = Nothing
        Me.SylaLin.InfoFieldName = Nothing
        Me.SylaLin.Location = New System.Drawing.Point(2, 2)
        Me.SylaLin.LookandFeel = Nothing
        Me.SylaLin.MasterTableName = Nothing
        Me.SylaLin.MasterTablePKName = Nothing
        Me.SylaLin.MaxThumbnailSize = 200
        Me.SylaLin.Name = "SylaLin"
        Me.SylaLin.PageOrderFieldName = Nothing
        Me.SylaLin.ScanDocFolderName = "Scanner"
        Me.SylaLin.SetReadOnly = True
        Me.SylaLin.Size = New System.Drawing.Size(728, 605)
        Me.SylaLin.TabIndex = 6
        Me.SylaLin.Transparancy = CType(150, Short)
        Me.SylaLin.ZoomLevel = CType(50, Short)
        '
        'GdViewer1
        '
        Me.GdViewer1.AllowDropFile = False
        Me.GdViewer1.AnimateGIF = True
        Me.GdViewer1.AnnotationDropShadow = False
        Me.GdViewer1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.GdViewer1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.GdViewer1.BackColor = System.Drawing.Color.Silver
        Me.GdViewer1.BackgroundImage = Nothing
        Me.GdViewer1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.GdViewer1.ContinuousViewMode = True
        Me.GdViewer1.Cursor = System.Windows.Forms.Cursors.Default
        Me.GdViewer1.DisplayQuality = GdPicture10.DisplayQuality.DisplayQualityBicubicHQ
        Me.GdViewer1.DisplayQualityAuto = False
        Me.GdViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GdViewer1.DocumentAlignment = GdPicture10.ViewerDocumentAlignment.DocumentAlignmentMiddleCenter
        Me.GdViewer1.DocumentPosition = GdPicture10.ViewerDocumentPosition.DocumentPositionMiddleCenter
        Me.GdViewer1.EnabledProgressBar = True
        Me.GdViewer1.EnableICM = False
        Me.GdViewer1.EnableMenu = True
        Me.GdViewer1.EnableMouseWheel = True
        Me.GdViewer1.ForceScrollBars = False
        Me.GdViewer1.ForceTemporaryModeForImage = False
        Me.GdViewer1.ForceTemporaryModeForPDF = False
        Me.GdViewer1.ForeColor = System.Drawing.Color.Black
        Me.GdViewer1.Gamma = 1.0!
        Me.GdViewer1.HQAnnotationRendering = True
        Me.GdViewer1.IgnoreDocumentResolution = False
        Me.GdViewer1.KeepDocumentPosition = False
        Me.GdViewer1.Location = New System.Drawing.Point(2, 2)
        Me.GdViewer1.LockViewer = False
        Me.GdViewer1.MagnifierHeight = 90
        Me.GdViewer1.MagnifierWidth = 160
        Me.GdViewer1.MagnifierZoomX = 2.0!
        Me.GdViewer1.MagnifierZoomY = 2.0!
        Me.GdViewer1.MouseButtonForMouseMode = GdPicture10.MouseButton.MouseButtonLeft
        Me.GdViewer1.MouseMode = GdPicture10.ViewerMouseMode.MouseModePan
        Me.GdViewer1.MouseWheelMode = GdPicture10.ViewerMouseWheelMode.MouseWheelModeZoom
        Me.GdViewer1.Name = "GdViewer1"
        Me.GdViewer1.OptimizeDrawingSpeed = False
        Me.GdViewer1.PdfDisplayFormField = True
        Me.GdViewer1.PdfEnableFileLinks = True
        Me.GdViewer1.PdfEnableLinks = True
        Me.GdViewer1.PdfShowDialogForPassword = True
        Me.GdViewer1.PdfVerifyDigitalCertificates = False
        Me.GdViewer1.RectBorderColor = System.Drawing.Color.Black
        Me.GdViewer1.RectBorderSize = 1
        Me.GdViewer1.RectIsEditable = True
        Me.GdViewer1.RegionsAreEditable = True
        Me.GdViewer1.ScrollBars = True
        Me.GdViewer1.ScrollLargeChange = CType(50, Short)
        Me.GdViewer1.ScrollSmallChange = CType(1, Short)
        Me.GdViewer1.SilentMode = True
        Me.GdViewer1.Size = New System.Drawing.Size(728, 605)
        Me.GdViewer1.TabIndex = 0
        Me.GdViewer1.Zoom = 1.0R
        Me.GdViewer1.ZoomCenterAtMousePosition = False
        Me.GdViewer1.ZoomMode = GdPicture10.ViewerZoomMode.ZoomMode100
        Me.GdViewer1.ZoomStep = 25
        '
        'ControlContainer1
        '
        Me.ControlContainer1.Location = New System.Drawing.Point(3, 25)
        Me.ControlContainer1.Name = "ControlContainer1"
        Me.ControlContainer1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 70)
        Me.ControlContainer1.Size = New System.Drawing.Size(258, 581)
        Me.ControlContainer1.TabIndex = 0
        '
        'pnlAppend
        '
        Me.pnlAppend.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlAppend.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAppend.Location = New System.Drawing.Point(0, 0)
        Me.pnlAppend.Name = "pnlAppend"
        Me.pnlAppend.Size = New System.Drawing.Size(258, 511)
        Me.pnlAppend.TabIndex = 3
        Me.pnlAppend.Visible = False
        '
        'RadioGroup1
        '
        Me.RadioGroup1.Location = New System.Drawing.Point(5, 37)
        Me.RadioGroup1.MenuManager = Me.RibbonControl1
        Me.RadioGroup1.Name = "RadioGroup1"
        Me.RadioGroup1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RadioGroup1.Properties.Appearance.Options.UseBackColor = True
        Me.RadioGroup1.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Insert pages after first page"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Insert pages after last page"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Insert pages before first page"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Insert pages before last page"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Insert pages after page:")})
        Me.RadioGroup1.Properties.LookAndFeel.SkinName = "iMaginary"
        Me.RadioGroup1.Size = New System.Drawing.Size(246, 125)
        Me.RadioGroup1.TabIndex = 0
        '
        'LabelControl2
        '
        Me.LabelControl2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControl2.Location = New System.Drawing.Point(5, 6)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(225, 0)
        Me.LabelControl2.TabIndex = 1
        '
        'SpinEdit1
        '
        Me.SpinEdit1.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SpinEdit1.Enabled = False
        Me.SpinEdit1.Location = New System.Drawing.Point(157, 138)
        Me.SpinEdit1.MenuManager = Me.RibbonControl1
        Me.SpinEdit1.Name = "SpinEdit1"
        Me.SpinEdit1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SpinEdit1.Properties.LookAndFeel.SkinName = "iMaginary"
        Me.SpinEdit1.Size = New System.Drawing.Size(47, 20)
        Me.SpinEdit1.TabIndex = 2
        '
        'PanelControl2
        '
        Me.PanelControl2.Location = New System.Drawing.Point(5, 166)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(246, 64)
        Me.PanelControl2.TabIndex = 3
        '
        'LabelControl3
        '
        Me.LabelControl3.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControl3.Location = New System.Drawing.Point(5, 6)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(93, 0)
        Me.LabelControl3.TabIndex = 2
        '
        'lblscanner
        '
        Me.lblscanner.Location = New System.Drawing.Point(5, 23)
        Me.lblscanner.Name = "lblscanner"
        Me.lblscanner.Size = New System.Drawing.Size(67, 13)
        Me.lblscanner.TabIndex = 2
        '
        'HyperLinkEdit1
        '
        Me.HyperLinkEdit1.EditValue = "Change..."
        Me.HyperLinkEdit1.Location = New System.Drawing.Point(141, 22)
        Me.HyperLinkEdit1.MenuManager = Me.RibbonControl1
        Me.HyperLinkEdit1.Name = "HyperLinkEdit1"
        Me.HyperLinkEdit1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HyperLinkEdit1.Properties.Appearance.Options.UseBackColor = True
        Me.HyperLinkEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.HyperLinkEdit1.Properties.LookAndFeel.SkinName = "iMaginary"
        Me.HyperLinkEdit1.Size = New System.Drawing.Size(100, 18)
        Me.HyperLinkEdit1.TabIndex = 3
        '
        'CheckEdit1
        '
        Me.CheckEdit1.Location = New System.Drawing.Point(5, 40)
        Me.CheckEdit1.MenuManager = Me.RibbonControl1
        Me.CheckEdit1.Name = "CheckEdit1"
        Me.CheckEdit1.Properties.Caption = "Use scanner's interface"
        Me.CheckEdit1.Properties.LookAndFeel.SkinName = "iMaginary"
        Me.CheckEdit1.Size = New System.Drawing.Size(159, 19)
        Me.CheckEdit1.TabIndex = 4
        '
        'PanelControl3
        '
        Me.PanelControl3.Location = New System.Drawing.Point(5, 234)
        Me.PanelControl3.Name = "PanelControl3"
        Me.PanelControl3.Size = New System.Drawing.Size(246, 85)
        Me.PanelControl3.TabIndex = 4
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(9, 10)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(56, 13)
        Me.LabelControl4.TabIndex = 3
        '
        'LabelControl5
        '
        Me.LabelControl5.Location = New System.Drawing.Point(9, 36)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(38, 13)
        Me.LabelControl5.TabIndex = 3
        '
        'LabelControl6
        '
        Me.LabelControl6.Location = New System.Drawing.Point(9, 62)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(54, 13)
        Me.LabelControl6.TabIndex = 3
        '
        'cmbscanmode
        '
        Me.cmbscanmode.Location = New System.Drawing.Point(79, 6)
        Me.cmbscanmode.MenuManager = Me.RibbonControl1
        Me.cmbscanmode.Name = "cmbscanmode"
        Me.cmbscanmode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbscanmode.Properties.LookAndFeel.SkinName = "iMaginary"
        Me.cmbscanmode.Size = New System.Drawing.Size(150, 20)
        Me.cmbscanmode.TabIndex = 4
        '
        'cmbQuality
        '
        Me.cmbQuality.Location = New System.Drawing.Point(79, 32)
        Me.cmbQuality.Name = "cmbQuality"
        Me.cmbQuality.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbQuality.Properties.LookAndFeel.SkinName = "iMaginary"
        Me.cmbQuality.Size = New System.Drawing.Size(150, 20)
        Me.cmbQuality.TabIndex = 4
        '
        'cmbPaperSize
        '
        Me.cmbPaperSize.Location = New System.Drawing.Point(79, 58)
        Me.cmbPaperSize.Name = "cmbPaperSize"
        Me.cmbPaperSize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbPaperSize.Properties.LookAndFeel.SkinName = "iMaginary"
        Me.cmbPaperSize.Size = New System.Drawing.Size(150, 20)
        Me.cmbPaperSize.TabIndex = 4
        '
        'btnOtherOptions
        '
        Me.btnOtherOptions.Location = New System.Drawing.Point(146, 325)
        Me.btnOtherOptions.Name = "btnOtherOptions"
        Me.btnOtherOptions.Size = New System.Drawing.Size(105, 23)
        Me.btnOtherOptions.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(258, 511)
        Me.Panel1.TabIndex = 0
        '
        'ProfPropSingleFile
        '
        Me.ProfPropSingleFile.AddMinusCol_Not_Tabstop = False
        Me.ProfPropSingleFile.AllowEdit = False
        Me.ProfPropSingleFile.AutoFillInheritedProps = False
        Me.ProfPropSingleFile.blnFoldrProf = False
        Me.ProfPropSingleFile.ConString = ""
        Me.ProfPropSingleFile.Default_ProfileID = Nothing
        Me.ProfPropSingleFile.Desc = Nothing
        Me.ProfPropSingleFile.DyanmicProp = False
        Me.ProfPropSingleFile.DynamicFileName = False
        Me.ProfPropSingleFile.DynamicFillingMode = ProfileProperty.ProfileProperty.FillingMode.Manual
        Me.ProfPropSingleFile.FileName = Nothing
        Me.ProfPropSingleFile.FilenamePath = Nothing
        Me.ProfPropSingleFile.FlagID = CType(0, Short)
        Me.ProfPropSingleFile.FolderNamePath = Nothing
        Me.ProfPropSingleFile.FolderPath = Nothing
        Me.ProfPropSingleFile.GridBorerStyle = False
        Me.ProfPropSingleFile.Location = New System.Drawing.Point(3, 7)
        Me.ProfPropSingleFile.Mandatory_indexes = CType(resources.GetObject("ProfPropSingleFile.Mandatory_indexes"), System.Collections.ArrayList)
        Me.ProfPropSingleFile.Name = "ProfPropSingleFile"
        Me.ProfPropSingleFile.Notes = Nothing
        Me.ProfPropSingleFile.OCR = CInt(0)
        Me.ProfPropSingleFile.ProfileId = Nothing
        Me.ProfPropSingleFile.ProfProLostfocus = False
        Me.ProfPropSingleFile.RightPanelProfile = False
        Me.ProfPropSingleFile.Sectionid = Nothing
        Me.ProfPropSingleFile.Show_lkpProfile = True
        Me.ProfPropSingleFile.Show_profile_link = False
        Me.ProfPropSingleFile.ShowOnlyMandatoryRows = False
        Me.ProfPropSingleFile.Size = New System.Drawing.Size(251, 336)
        Me.ProfPropSingleFile.struseremail = Nothing
        Me.ProfPropSingleFile.struserfullname = Nothing
        Me.ProfPropSingleFile.strUserID = Nothing
        Me.ProfPropSingleFile.strusername = Nothing
        Me.ProfPropSingleFile.TabIndex = 0
        Me.ProfPropSingleFile.WFID = Nothing
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(258, 511)
        Me.Panel2.TabIndex = 3
        '
        'ProfileProperty2
        '
        Me.ProfileProperty2.AddMinusCol_Not_Tabstop = False
        Me.ProfileProperty2.AllowEdit = False
        Me.ProfileProperty2.AutoFillInheritedProps = False
        Me.ProfileProperty2.blnFoldrProf = False
        Me.ProfileProperty2.ConString = ""
        Me.ProfileProperty2.Default_ProfileID = Nothing
        Me.ProfileProperty2.Desc = Nothing
        Me.ProfileProperty2.DyanmicProp = False
        Me.ProfileProperty2.DynamicFileName = False
        Me.ProfileProperty2.DynamicFillingMode = ProfileProperty.ProfileProperty.FillingMode.Manual
        Me.ProfileProperty2.FileName = Nothing
        Me.ProfileProperty2.FilenamePath = Nothing
        Me.ProfileProperty2.FlagID = CType(0, Short)
        Me.ProfileProperty2.FolderNamePath = Nothing
        Me.ProfileProperty2.FolderPath = Nothing
        Me.ProfileProperty2.GridBorerStyle = False
        Me.ProfileProperty2.Location = New System.Drawing.Point(3, 209)
        Me.ProfileProperty2.Mandatory_indexes = CType(resources.GetObject("ProfileProperty2.Mandatory_indexes"), System.Collections.ArrayList)
        Me.ProfileProperty2.Name = "ProfileProperty2"
        Me.ProfileProperty2.Notes = Nothing
        Me.ProfileProperty2.OCR = CInt(0)
        Me.ProfileProperty2.ProfileId = Nothing
        Me.ProfileProperty2.ProfProLostfocus = False
        Me.ProfileProperty2.RightPanelProfile = False
        Me.ProfileProperty2.Sectionid = Nothing
        Me.ProfileProperty2.Show_lkpProfile = True
        Me.ProfileProperty2.Show_profile_link = False
        Me.ProfileProperty2.ShowOnlyMandatoryRows = False
        Me.ProfileProperty2.Size = New System.Drawing.Size(251, 136)
        Me.ProfileProperty2.struseremail = Nothing
        Me.ProfileProperty2.struserfullname = Nothing
        Me.ProfileProperty2.strUserID = Nothing
        Me.ProfileProperty2.strusername = Nothing
        Me.ProfileProperty2.TabIndex = 1
        Me.ProfileProperty2.WFID = Nothing
        '
        'LabelControl9
        '
        Me.LabelControl9.Location = New System.Drawing.Point(5, 349)
        Me.LabelControl9.Name = "LabelControl9"
        Me.LabelControl9.Size = New System.Drawing.Size(46, 13)
        Me.LabelControl9.TabIndex = 2
        '
        'TextEdit4
        '
        Me.TextEdit4.Location = New System.Drawing.Point(5, 368)
        Me.TextEdit4.MenuManager = Me.RibbonControl1
        Me.TextEdit4.Name = "TextEdit4"
        Me.TextEdit4.Properties.LookAndFeel.SkinName = "iMaginary"
        Me.TextEdit4.Size = New System.Drawing.Size(238, 20)
        Me.TextEdit4.TabIndex = 3
        '
        'LabelControl14
        '
        Me.LabelControl14.Location = New System.Drawing.Point(5, 443)
        Me.LabelControl14.Name = "LabelControl14"
        Me.LabelControl14.Size = New System.Drawing.Size(39, 13)
        Me.LabelControl14.TabIndex = 10
        '
        'ComboBoxEdit6
        '
        Me.ComboBoxEdit6.Location = New System.Drawing.Point(67, 439)
        Me.ComboBoxEdit6.MenuManager = Me.RibbonControl1
        Me.ComboBoxEdit6.Name = "ComboBoxEdit6"
        Me.ComboBoxEdit6.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ComboBoxEdit6.Properties.LookAndFeel.SkinName = "iMaginary"
        Me.ComboBoxEdit6.Size = New System.Drawing.Size(176, 20)
        Me.ComboBoxEdit6.TabIndex = 13
        '
        'LabelControl11
        '
        Me.LabelControl11.Location = New System.Drawing.Point(5, 394)
        Me.LabelControl11.Name = "LabelControl11"
        Me.LabelControl11.Size = New System.Drawing.Size(57, 13)
        Me.LabelControl11.TabIndex = 17
        '
        'TextEdit6
        '
        Me.TextEdit6.Location = New System.Drawing.Point(3, 413)
        Me.TextEdit6.MenuManager = Me.RibbonControl1
        Me.TextEdit6.Name = "TextEdit6"
        Me.TextEdit6.Properties.LookAndFeel.SkinName = "iMaginary"
        Me.TextEdit6.Size = New System.Drawing.Size(240, 20)
        Me.TextEdit6.TabIndex = 19
        '
        'PnlTree
        '
        Me.PnlTree.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PnlTree.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTree.Location = New System.Drawing.Point(0, 0)
        Me.PnlTree.Name = "PnlTree"
        Me.PnlTree.Padding = New System.Windows.Forms.Padding(3)
        Me.PnlTree.Size = New System.Drawing.Size(258, 203)
        Me.PnlTree.TabIndex = 0
        '
        'MruEdit1
        '
        Me.MruEdit1.Dock = System.Windows.Forms.DockStyle.Top
        Me.MruEdit1.Location = New System.Drawing.Point(3, 3)
        Me.MruEdit1.MenuManager = Me.RibbonControl1
        Me.MruEdit1.Name = "MruEdit1"
        Me.MruEdit1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.MruEdit1.Properties.LookAndFeel.SkinName = "iMaginary"
        Me.MruEdit1.Size = New System.Drawing.Size(252, 20)
        Me.MruEdit1.TabIndex = 0
        '
        'TreeList1
        '
        Me.TreeList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeList1.Location = New System.Drawing.Point(3, 23)
        Me.TreeList1.Name = "TreeList1"
        Me.TreeList1.Size = New System.Drawing.Size(252, 177)
        Me.TreeList1.TabIndex = 1
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SimpleButton1.Location = New System.Drawing.Point(35, 556)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButton1.TabIndex = 1
        '
        'SimpleButton3
        '
        Me.SimpleButton3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SimpleButton3.Location = New System.Drawing.Point(150, 556)
        Me.SimpleButton3.Name = "SimpleButton3"
        Me.SimpleButton3.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButton3.TabIndex = 1
        '
        'SimpleButton2
        '
        Me.SimpleButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SimpleButton2.Location = New System.Drawing.Point(35, 481)
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Size = New System.Drawing.Size(191, 66)
        Me.SimpleButton2.TabIndex = 1
        '
        'ControlContainer2
        '
        Me.ControlContainer2.Location = New System.Drawing.Point(3, 25)
        Me.ControlContainer2.Name = "ControlContainer2"
        Me.ControlContainer2.Size = New System.Drawing.Size(193, 581)
        Me.ControlContainer2.TabIndex = 0
        '
        'frmScanner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1032, 762)
        Me.Controls.Add(Me.pnlmid)
        Me.Controls.Add(Me.DockPanel1)
        Me.Controls.Add(Me.RibbonStatusBar1)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Name = "frmScanner"
        Me.Ribbon = Me.RibbonControl1
        Me.StatusBar = Me.RibbonStatusBar1
        Me.Text = "frmScanner"
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DockPanel1.ResumeLayout(False)
        Me.DockPanel1_Container.ResumeLayout(False)
        Me.DockPanel1_Container.PerformLayout()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LookUpEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3.ResumeLayout(False)
        Me.GroupControl3.PerformLayout()
        CType(Me.SpinEdit5.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEdit6.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEdit5.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEdit4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEdit7.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEdit3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEdit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl6.ResumeLayout(False)
        Me.GroupControl6.PerformLayout()
        CType(Me.SpinEdit4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpinEdit3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpinEdit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlmid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlmid.ResumeLayout(False)
        CType(Me.pnlAppend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadioGroup1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpinEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HyperLinkEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbscanmode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbQuality.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbPaperSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboBoxEdit6.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit6.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnlTree, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MruEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RibbonControl1 As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup2 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonStatusBar1 As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Friend WithEvents RibbonPage2 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents tbtnSelectJob As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnAddeditjob As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents DockManager1 As DevExpress.XtraBars.Docking.DockManager
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DockPanel1_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LookUpEdit1 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents tbtnprofilebasedfilling As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnRgularfillng As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnsinglefilescan As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl6 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents SpinEdit5 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents LabelControl15 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CheckEdit6 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CheckEdit5 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CheckEdit4 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CheckEdit3 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CheckEdit2 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents SpinEdit4 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents SpinEdit3 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents LabelControl13 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl12 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SpinEdit2 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CheckEdit7 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl16 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlmid As DevExpress.XtraEditors.PanelControl
    Friend WithEvents GdViewer1 As GdPicture10.GdViewer
    Friend WithEvents SylaLin As DVImageViewer.DVViewer
    Friend WithEvents ControlContainer1 As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents pnlAppend As DevExpress.XtraEditors.PanelControl
    Friend WithEvents RadioGroup1 As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SpinEdit1 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblscanner As DevExpress.XtraEditors.LabelControl
    Friend WithEvents HyperLinkEdit1 As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents CheckEdit1 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbscanmode As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cmbQuality As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cmbPaperSize As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btnOtherOptions As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Panel1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents ProfPropSingleFile As ProfileProperty.ProfileProperty
    Friend WithEvents Panel2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents ProfileProperty2 As ProfileProperty.ProfileProperty
    Friend WithEvents LabelControl9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEdit4 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl14 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ComboBoxEdit6 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelControl11 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEdit6 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PnlTree As DevExpress.XtraEditors.PanelControl
    Friend WithEvents MruEdit1 As DevExpress.XtraEditors.MRUEdit
    Friend WithEvents TreeList1 As DevExpress.XtraTreeList.TreeList
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents DockPanel1 As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents ControlContainer2 As DevExpress.XtraBars.Docking.ControlContainer
End Class
