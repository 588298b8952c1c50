Partial Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOpenvault))
        Dim EditorButtonImageOptions5 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim EditorButtonImageOptions9 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject6 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject7 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject8 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.lblName = New DevExpress.XtraEditors.LabelControl()
        Me.Label2 = New DevExpress.XtraEditors.LabelControl()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.lvdrfl = New System.Windows.Forms.ListView()
        Me.imgMainList = New System.Windows.Forms.ImageList(Me.components)
        Me.imgcmbDir = New DevExpress.XtraEditors.ImageComboBoxEdit()
        Me.NavBarControl1 = New DevExpress.XtraNavBar.NavBarControl()
        Me.navShortCut = New DevExpress.XtraNavBar.NavBarGroup()
        Me.imgShortCut1 = New System.Windows.Forms.ImageList(Me.components)
        Me.txtPath = New DevExpress.XtraEditors.TextEdit()
        Me.lblType = New DevExpress.XtraEditors.LabelControl()
        Me.btnUp = New DevExpress.XtraEditors.SimpleButton()
        Me.ImgSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.btnNew = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCreateLink = New DevExpress.XtraEditors.SimpleButton()
        Me.btnList = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDetails = New DevExpress.XtraEditors.SimpleButton()
        Me.trvDir = New DevExpress.XtraTreeList.TreeList()
        Me.trvDrawCol = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.trvIdCol = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.trvName = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.trvDrid = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.SEID = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.OWRID = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.lkupFileType = New DevExpress.XtraEditors.LookUpEdit()
        Me.popMenuShortcut = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.btnAdd = New DevExpress.XtraBars.BarButtonItem()
        Me.btnRemove = New DevExpress.XtraBars.BarButtonItem()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.BarFav = New DevExpress.XtraBars.Bar()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem5 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem6 = New DevExpress.XtraBars.BarButtonItem()
        Me.StandaloneBarDockControl1 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.imgShortCut = New DevExpress.Utils.ImageCollection(Me.components)
        Me.pnlSpaceser = New DevExpress.XtraEditors.PanelControl()
        Me.MruFilename = New DevExpress.XtraEditors.MRUEdit()
        Me.lblFilter = New DevExpress.XtraEditors.LabelControl()
        Me.txtFilter = New DevExpress.XtraEditors.TextEdit()
        Me.mruSrchFldr = New DevExpress.XtraEditors.MRUEdit()
        Me.lblSearch = New DevExpress.XtraEditors.LabelControl()
        Me.btnSearchOption = New DevExpress.XtraEditors.SimpleButton()
        Me.pnlProfileSearch = New DevExpress.XtraEditors.PanelControl()
        Me.pnlProfileSearch1 = New DevExpress.XtraEditors.PanelControl()
        Me.pnlProfileData = New DevExpress.XtraEditors.PanelControl()
        Me.gdProfile = New DevExpress.XtraGrid.GridControl()
        Me.gvProfile = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.pnlLkpProfile = New DevExpress.XtraEditors.PanelControl()
        Me.lblProfile = New DevExpress.XtraEditors.LabelControl()
        Me.lkpProfile = New DevExpress.XtraEditors.LookUpEdit()
        Me.pnlContentSearch = New DevExpress.XtraEditors.PanelControl()
        Me.gdContentSearch = New DevExpress.XtraGrid.GridControl()
        Me.gvContentSearch = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ImgFlag = New DevExpress.Utils.ImageCollection(Me.components)
        Me.pnlSaveSearch = New DevExpress.XtraEditors.PanelControl()
        Me.gdSaveSearch = New DevExpress.XtraGrid.GridControl()
        Me.gvSaveSearch = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.imgcmbDir.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NavBarControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trvDir, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkupFileType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popMenuShortcut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgShortCut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlSpaceser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSpaceser.SuspendLayout()
        CType(Me.MruFilename.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFilter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mruSrchFldr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlProfileSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProfileSearch.SuspendLayout()
        CType(Me.pnlProfileSearch1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProfileSearch1.SuspendLayout()
        CType(Me.pnlProfileData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProfileData.SuspendLayout()
        CType(Me.gdProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlLkpProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLkpProfile.SuspendLayout()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlContentSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlContentSearch.SuspendLayout()
        CType(Me.gdContentSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvContentSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImgFlag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlSaveSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSaveSearch.SuspendLayout()
        CType(Me.gdSaveSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvSaveSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        '
        'Label2
        '
        Me.Label2.AllowHtmlString = True
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        '
        'lvdrfl
        '
        Me.lvdrfl.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.lvdrfl, "lvdrfl")
        Me.lvdrfl.FullRowSelect = True
        Me.lvdrfl.HideSelection = False
        Me.lvdrfl.Name = "lvdrfl"
        Me.lvdrfl.ShowItemToolTips = True
        Me.lvdrfl.SmallImageList = Me.imgMainList
        Me.lvdrfl.UseCompatibleStateImageBehavior = False
        '
        'imgMainList
        '
        Me.imgMainList.ImageStream = CType(resources.GetObject("imgMainList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgMainList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgMainList.Images.SetKeyName(0, "folder.png")
        Me.imgMainList.Images.SetKeyName(1, "Image.png")
        Me.imgMainList.Images.SetKeyName(2, "repository2.png")
        Me.imgMainList.Images.SetKeyName(3, "image3.png")
        Me.imgMainList.Images.SetKeyName(4, "image4.png")
        Me.imgMainList.Images.SetKeyName(5, "image5.png")
        Me.imgMainList.Images.SetKeyName(6, "image6.png")
        Me.imgMainList.Images.SetKeyName(7, "image7.png")
        Me.imgMainList.Images.SetKeyName(8, "image8.png")
        Me.imgMainList.Images.SetKeyName(9, "image9.png")
        Me.imgMainList.Images.SetKeyName(10, "image10.png")
        Me.imgMainList.Images.SetKeyName(11, "image11.png")
        Me.imgMainList.Images.SetKeyName(12, "my_documents.png")
        Me.imgMainList.Images.SetKeyName(13, "image13.png")
        Me.imgMainList.Images.SetKeyName(14, "image14.png")
        Me.imgMainList.Images.SetKeyName(15, "image15.png")
        Me.imgMainList.Images.SetKeyName(16, "image16.png")
        Me.imgMainList.Images.SetKeyName(17, "image17.png")
        Me.imgMainList.Images.SetKeyName(18, "repository2.png")
        Me.imgMainList.Images.SetKeyName(19, "image19.png")
        Me.imgMainList.Images.SetKeyName(20, "image20.png")
        Me.imgMainList.Images.SetKeyName(21, "image21.png")
        Me.imgMainList.Images.SetKeyName(22, "image22.png")
        Me.imgMainList.Images.SetKeyName(23, "First.png")
        Me.imgMainList.Images.SetKeyName(24, "Plus.png")
        Me.imgMainList.Images.SetKeyName(25, "Previous.png")
        Me.imgMainList.Images.SetKeyName(26, "Up.png")
        Me.imgMainList.Images.SetKeyName(27, "Minus.png")
        Me.imgMainList.Images.SetKeyName(28, "MWCO.png")
        Me.imgMainList.Images.SetKeyName(29, "MW.png")
        Me.imgMainList.Images.SetKeyName(30, "MWFD.png")
        Me.imgMainList.Images.SetKeyName(31, "MWFL.png")
        Me.imgMainList.Images.SetKeyName(32, "MWRA.png")
        Me.imgMainList.Images.SetKeyName(33, "MWRAC.png")
        Me.imgMainList.Images.SetKeyName(34, "MWRAA.png")
        Me.imgMainList.Images.SetKeyName(35, "MWRAN.png")
        Me.imgMainList.Images.SetKeyName(36, "MWFV.png")
        Me.imgMainList.Images.SetKeyName(37, "SaveSearch.png")
        Me.imgMainList.Images.SetKeyName(38, "Profile-search-16x16.png")
        '
        'imgcmbDir
        '
        resources.ApplyResources(Me.imgcmbDir, "imgcmbDir")
        Me.imgcmbDir.Name = "imgcmbDir"
        Me.imgcmbDir.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.imgcmbDir.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.imgcmbDir.Properties.Appearance.Options.UseBackColor = True
        Me.imgcmbDir.Properties.Appearance.Options.UseForeColor = True
        Me.imgcmbDir.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("imgcmbDir.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.imgcmbDir.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(resources.GetString("imgcmbDir.Properties.Items"), resources.GetString("imgcmbDir.Properties.Items1"), CType(resources.GetObject("imgcmbDir.Properties.Items2"), Integer))})
        Me.imgcmbDir.Properties.ReadOnly = True
        '
        'NavBarControl1
        '
        Me.NavBarControl1.ActiveGroup = Me.navShortCut
        resources.ApplyResources(Me.NavBarControl1, "NavBarControl1")
        Me.NavBarControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.NavBarControl1.ContentButtonHint = Nothing
        Me.NavBarControl1.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.navShortCut})
        Me.NavBarControl1.HideGroupCaptions = True
        Me.NavBarControl1.LinkSelectionMode = DevExpress.XtraNavBar.LinkSelectionModeType.OneInControl
        Me.NavBarControl1.Name = "NavBarControl1"
        Me.NavBarControl1.OptionsNavPane.ExpandedWidth = CType(resources.GetObject("resource.ExpandedWidth"), Integer)
        Me.NavBarControl1.PaintStyleKind = DevExpress.XtraNavBar.NavBarViewKind.SideBar
        Me.NavBarControl1.View = New DevExpress.XtraNavBar.ViewInfo.Office3ViewInfoRegistrator()
        '
        'navShortCut
        '
        resources.ApplyResources(Me.navShortCut, "navShortCut")
        Me.navShortCut.Expanded = True
        Me.navShortCut.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.LargeIconsList
        Me.navShortCut.Name = "navShortCut"
        '
        'imgShortCut1
        '
        Me.imgShortCut1.ImageStream = CType(resources.GetObject("imgShortCut1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgShortCut1.TransparentColor = System.Drawing.Color.Transparent
        Me.imgShortCut1.Images.SetKeyName(0, "")
        Me.imgShortCut1.Images.SetKeyName(1, "")
        '
        'txtPath
        '
        resources.ApplyResources(Me.txtPath, "txtPath")
        Me.txtPath.Name = "txtPath"
        '
        'lblType
        '
        resources.ApplyResources(Me.lblType, "lblType")
        Me.lblType.Name = "lblType"
        '
        'btnUp
        '
        Me.btnUp.ImageOptions.ImageIndex = CType(resources.GetObject("btnUp.ImageOptions.ImageIndex"), Integer)
        Me.btnUp.ImageOptions.ImageList = Me.ImgSmall
        resources.ApplyResources(Me.btnUp, "btnUp")
        Me.btnUp.Name = "btnUp"
        '
        'ImgSmall
        '
        Me.ImgSmall.ImageStream = CType(resources.GetObject("ImgSmall.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgSmall.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgSmall.Images.SetKeyName(0, "")
        Me.ImgSmall.Images.SetKeyName(1, "")
        Me.ImgSmall.Images.SetKeyName(2, "")
        Me.ImgSmall.Images.SetKeyName(3, "")
        Me.ImgSmall.Images.SetKeyName(4, "")
        Me.ImgSmall.Images.SetKeyName(5, "")
        Me.ImgSmall.Images.SetKeyName(6, "Options.png")
        Me.ImgSmall.Images.SetKeyName(7, "savesearch.png")
        Me.ImgSmall.Images.SetKeyName(8, "savesearchlock.png")
        '
        'btnNew
        '
        Me.btnNew.ImageOptions.ImageIndex = CType(resources.GetObject("btnNew.ImageOptions.ImageIndex"), Integer)
        Me.btnNew.ImageOptions.ImageList = Me.ImgSmall
        resources.ApplyResources(Me.btnNew, "btnNew")
        Me.btnNew.Name = "btnNew"
        '
        'btnCreateLink
        '
        Me.btnCreateLink.ImageOptions.ImageIndex = CType(resources.GetObject("btnCreateLink.ImageOptions.ImageIndex"), Integer)
        Me.btnCreateLink.ImageOptions.ImageList = Me.ImgSmall
        resources.ApplyResources(Me.btnCreateLink, "btnCreateLink")
        Me.btnCreateLink.Name = "btnCreateLink"
        '
        'btnList
        '
        Me.btnList.ImageOptions.ImageIndex = CType(resources.GetObject("btnList.ImageOptions.ImageIndex"), Integer)
        Me.btnList.ImageOptions.ImageList = Me.ImgSmall
        resources.ApplyResources(Me.btnList, "btnList")
        Me.btnList.Name = "btnList"
        '
        'btnDetails
        '
        Me.btnDetails.ImageOptions.ImageIndex = CType(resources.GetObject("btnDetails.ImageOptions.ImageIndex"), Integer)
        Me.btnDetails.ImageOptions.ImageList = Me.ImgSmall
        resources.ApplyResources(Me.btnDetails, "btnDetails")
        Me.btnDetails.Name = "btnDetails"
        '
        'trvDir
        '
        Me.trvDir.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.trvDrawCol, Me.trvIdCol, Me.trvName, Me.trvDrid, Me.SEID, Me.OWRID})
        resources.ApplyResources(Me.trvDir, "trvDir")
        Me.trvDir.Name = "trvDir"
        Me.trvDir.OptionsSelection.InvertSelection = True
        Me.trvDir.OptionsView.ShowButtons = False
        Me.trvDir.OptionsView.ShowColumns = False
        Me.trvDir.OptionsView.ShowHorzLines = False
        Me.trvDir.OptionsView.ShowIndicator = False
        Me.trvDir.OptionsView.ShowVertLines = False
        Me.trvDir.OptionsView.TreeLineStyle = DevExpress.XtraTreeList.LineStyle.Percent50
        '
        'trvDrawCol
        '
        Me.trvDrawCol.Name = "trvDrawCol"
        Me.trvDrawCol.OptionsColumn.AllowEdit = False
        resources.ApplyResources(Me.trvDrawCol, "trvDrawCol")
        '
        'trvIdCol
        '
        Me.trvIdCol.Name = "trvIdCol"
        Me.trvIdCol.OptionsColumn.AllowEdit = False
        '
        'trvName
        '
        Me.trvName.Name = "trvName"
        '
        'trvDrid
        '
        Me.trvDrid.Name = "trvDrid"
        '
        'SEID
        '
        Me.SEID.Name = "SEID"
        '
        'OWRID
        '
        Me.OWRID.Name = "OWRID"
        '
        'lkupFileType
        '
        resources.ApplyResources(Me.lkupFileType, "lkupFileType")
        Me.lkupFileType.Name = "lkupFileType"
        Me.lkupFileType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkupFileType.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkupFileType.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo(resources.GetString("lkupFileType.Properties.Columns"), resources.GetString("lkupFileType.Properties.Columns1"), CType(resources.GetObject("lkupFileType.Properties.Columns2"), Integer), CType(resources.GetObject("lkupFileType.Properties.Columns3"), DevExpress.Utils.FormatType), resources.GetString("lkupFileType.Properties.Columns4"), CType(resources.GetObject("lkupFileType.Properties.Columns5"), Boolean), CType(resources.GetObject("lkupFileType.Properties.Columns6"), DevExpress.Utils.HorzAlignment), CType(resources.GetObject("lkupFileType.Properties.Columns7"), DevExpress.Data.ColumnSortOrder), CType(resources.GetObject("lkupFileType.Properties.Columns8"), DevExpress.Utils.DefaultBoolean)), New DevExpress.XtraEditors.Controls.LookUpColumnInfo(resources.GetString("lkupFileType.Properties.Columns9"), resources.GetString("lkupFileType.Properties.Columns10"))})
        Me.lkupFileType.Properties.NullText = resources.GetString("lkupFileType.Properties.NullText")
        '
        'popMenuShortcut
        '
        Me.popMenuShortcut.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnAdd), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRemove)})
        Me.popMenuShortcut.Manager = Me.BarManager1
        Me.popMenuShortcut.Name = "popMenuShortcut"
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Id = 0
        Me.btnAdd.Name = "btnAdd"
        '
        'btnRemove
        '
        resources.ApplyResources(Me.btnRemove, "btnRemove")
        Me.btnRemove.Id = 1
        Me.btnRemove.Name = "btnRemove"
        '
        'BarManager1
        '
        Me.BarManager1.AllowCustomization = False
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.BarFav})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.DockControls.Add(Me.StandaloneBarDockControl1)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnAdd, Me.btnRemove, Me.BarButtonItem1, Me.BarButtonItem2, Me.BarButtonItem3, Me.BarButtonItem5, Me.BarButtonItem6})
        Me.BarManager1.MaxItemId = 8
        '
        'BarFav
        '
        Me.BarFav.BarName = "Custom 2"
        Me.BarFav.DockCol = 0
        Me.BarFav.DockRow = 0
        Me.BarFav.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.BarFav.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem2), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem3), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem5), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem6)})
        Me.BarFav.OptionsBar.AllowQuickCustomization = False
        Me.BarFav.OptionsBar.DisableClose = True
        Me.BarFav.OptionsBar.DisableCustomization = True
        Me.BarFav.OptionsBar.DrawBorder = False
        Me.BarFav.OptionsBar.DrawDragBorder = False
        Me.BarFav.OptionsBar.UseWholeRow = True
        Me.BarFav.StandaloneBarDockControl = Me.StandaloneBarDockControl1
        resources.ApplyResources(Me.BarFav, "BarFav")
        '
        'BarButtonItem1
        '
        resources.ApplyResources(Me.BarButtonItem1, "BarButtonItem1")
        Me.BarButtonItem1.Id = 2
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'BarButtonItem2
        '
        resources.ApplyResources(Me.BarButtonItem2, "BarButtonItem2")
        Me.BarButtonItem2.Id = 3
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'BarButtonItem3
        '
        resources.ApplyResources(Me.BarButtonItem3, "BarButtonItem3")
        Me.BarButtonItem3.Id = 4
        Me.BarButtonItem3.Name = "BarButtonItem3"
        '
        'BarButtonItem5
        '
        resources.ApplyResources(Me.BarButtonItem5, "BarButtonItem5")
        Me.BarButtonItem5.Id = 6
        Me.BarButtonItem5.Name = "BarButtonItem5"
        '
        'BarButtonItem6
        '
        resources.ApplyResources(Me.BarButtonItem6, "BarButtonItem6")
        Me.BarButtonItem6.Id = 7
        Me.BarButtonItem6.Name = "BarButtonItem6"
        '
        'StandaloneBarDockControl1
        '
        resources.ApplyResources(Me.StandaloneBarDockControl1, "StandaloneBarDockControl1")
        Me.StandaloneBarDockControl1.CausesValidation = False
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
        'imgShortCut
        '
        resources.ApplyResources(Me.imgShortCut, "imgShortCut")
        Me.imgShortCut.ImageStream = CType(resources.GetObject("imgShortCut.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        '
        'pnlSpaceser
        '
        resources.ApplyResources(Me.pnlSpaceser, "pnlSpaceser")
        Me.pnlSpaceser.Controls.Add(Me.lvdrfl)
        Me.pnlSpaceser.Name = "pnlSpaceser"
        '
        'MruFilename
        '
        resources.ApplyResources(Me.MruFilename, "MruFilename")
        Me.MruFilename.MenuManager = Me.BarManager1
        Me.MruFilename.Name = "MruFilename"
        '
        'lblFilter
        '
        resources.ApplyResources(Me.lblFilter, "lblFilter")
        Me.lblFilter.Name = "lblFilter"
        '
        'txtFilter
        '
        resources.ApplyResources(Me.txtFilter, "txtFilter")
        Me.txtFilter.MenuManager = Me.BarManager1
        Me.txtFilter.Name = "txtFilter"
        '
        'mruSrchFldr
        '
        resources.ApplyResources(Me.mruSrchFldr, "mruSrchFldr")
        Me.mruSrchFldr.Name = "mruSrchFldr"
        Me.mruSrchFldr.Properties.AllowRemoveMRUItems = False
        Me.mruSrchFldr.Properties.Appearance.Font = CType(resources.GetObject("mruSrchFldr.Properties.Appearance.Font"), System.Drawing.Font)
        Me.mruSrchFldr.Properties.Appearance.ForeColor = System.Drawing.Color.LightGray
        Me.mruSrchFldr.Properties.Appearance.Options.UseFont = True
        Me.mruSrchFldr.Properties.Appearance.Options.UseForeColor = True
        EditorButtonImageOptions5.EnableTransparency = False
        EditorButtonImageOptions5.Image = My.Resources.Resources.search
        EditorButtonImageOptions9.Image = My.Resources.Resources.Delete
        Me.mruSrchFldr.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("mruSrchFldr.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("mruSrchFldr.Properties.Buttons1"), CType(resources.GetObject("mruSrchFldr.Properties.Buttons2"), Integer), CType(resources.GetObject("mruSrchFldr.Properties.Buttons3"), Boolean), CType(resources.GetObject("mruSrchFldr.Properties.Buttons4"), Boolean), CType(resources.GetObject("mruSrchFldr.Properties.Buttons5"), Boolean), EditorButtonImageOptions5, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, resources.GetString("mruSrchFldr.Properties.Buttons6"), resources.GetString("mruSrchFldr.Properties.Buttons7"), CType(resources.GetObject("mruSrchFldr.Properties.Buttons8"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("mruSrchFldr.Properties.Buttons9"), DevExpress.Utils.ToolTipAnchor)), New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("mruSrchFldr.Properties.Buttons10"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("mruSrchFldr.Properties.Buttons11"), CType(resources.GetObject("mruSrchFldr.Properties.Buttons12"), Integer), CType(resources.GetObject("mruSrchFldr.Properties.Buttons13"), Boolean), CType(resources.GetObject("mruSrchFldr.Properties.Buttons14"), Boolean), CType(resources.GetObject("mruSrchFldr.Properties.Buttons15"), Boolean), EditorButtonImageOptions9, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, SerializableAppearanceObject6, SerializableAppearanceObject7, SerializableAppearanceObject8, resources.GetString("mruSrchFldr.Properties.Buttons16"), resources.GetObject("mruSrchFldr.Properties.Buttons17"), CType(resources.GetObject("mruSrchFldr.Properties.Buttons18"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("mruSrchFldr.Properties.Buttons19"), DevExpress.Utils.ToolTipAnchor))})
        Me.mruSrchFldr.Properties.MaxItemCount = 10
        Me.mruSrchFldr.Properties.NullText = resources.GetString("mruSrchFldr.Properties.NullText")
        Me.mruSrchFldr.Properties.PopupSizeable = True
        '
        'lblSearch
        '
        resources.ApplyResources(Me.lblSearch, "lblSearch")
        Me.lblSearch.Name = "lblSearch"
        '
        'btnSearchOption
        '
        Me.btnSearchOption.ImageOptions.ImageIndex = CType(resources.GetObject("btnSearchOption.ImageOptions.ImageIndex"), Integer)
        Me.btnSearchOption.ImageOptions.ImageList = Me.ImgSmall
        resources.ApplyResources(Me.btnSearchOption, "btnSearchOption")
        Me.btnSearchOption.Name = "btnSearchOption"
        '
        'pnlProfileSearch
        '
        resources.ApplyResources(Me.pnlProfileSearch, "pnlProfileSearch")
        Me.pnlProfileSearch.Controls.Add(Me.pnlProfileSearch1)
        Me.pnlProfileSearch.Name = "pnlProfileSearch"
        '
        'pnlProfileSearch1
        '
        resources.ApplyResources(Me.pnlProfileSearch1, "pnlProfileSearch1")
        Me.pnlProfileSearch1.Controls.Add(Me.pnlProfileData)
        Me.pnlProfileSearch1.Controls.Add(Me.pnlContentSearch)
        Me.pnlProfileSearch1.Name = "pnlProfileSearch1"
        '
        'pnlProfileData
        '
        Me.pnlProfileData.Controls.Add(Me.gdProfile)
        Me.pnlProfileData.Controls.Add(Me.pnlLkpProfile)
        resources.ApplyResources(Me.pnlProfileData, "pnlProfileData")
        Me.pnlProfileData.Name = "pnlProfileData"
        '
        'gdProfile
        '
        resources.ApplyResources(Me.gdProfile, "gdProfile")
        Me.gdProfile.MainView = Me.gvProfile
        Me.gdProfile.MenuManager = Me.BarManager1
        Me.gdProfile.Name = "gdProfile"
        Me.gdProfile.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvProfile})
        '
        'gvProfile
        '
        Me.gvProfile.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gvProfile.GridControl = Me.gdProfile
        Me.gvProfile.Name = "gvProfile"
        Me.gvProfile.OptionsView.EnableAppearanceOddRow = True
        Me.gvProfile.OptionsView.ShowColumnHeaders = False
        Me.gvProfile.OptionsView.ShowDetailButtons = False
        Me.gvProfile.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.gvProfile.OptionsView.ShowGroupPanel = False
        Me.gvProfile.OptionsView.ShowIndicator = False
        '
        'pnlLkpProfile
        '
        Me.pnlLkpProfile.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlLkpProfile.Controls.Add(Me.lblProfile)
        Me.pnlLkpProfile.Controls.Add(Me.lkpProfile)
        resources.ApplyResources(Me.pnlLkpProfile, "pnlLkpProfile")
        Me.pnlLkpProfile.Name = "pnlLkpProfile"
        '
        'lblProfile
        '
        resources.ApplyResources(Me.lblProfile, "lblProfile")
        Me.lblProfile.Name = "lblProfile"
        '
        'lkpProfile
        '
        resources.ApplyResources(Me.lkpProfile, "lkpProfile")
        Me.lkpProfile.MenuManager = Me.BarManager1
        Me.lkpProfile.Name = "lkpProfile"
        Me.lkpProfile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpProfile.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpProfile.Properties.NullText = resources.GetString("lkpProfile.Properties.NullText")
        Me.lkpProfile.Properties.ShowFooter = False
        Me.lkpProfile.Properties.ShowHeader = False
        Me.lkpProfile.Properties.ShowLines = False
        '
        'pnlContentSearch
        '
        Me.pnlContentSearch.Controls.Add(Me.gdContentSearch)
        resources.ApplyResources(Me.pnlContentSearch, "pnlContentSearch")
        Me.pnlContentSearch.Name = "pnlContentSearch"
        '
        'gdContentSearch
        '
        resources.ApplyResources(Me.gdContentSearch, "gdContentSearch")
        Me.gdContentSearch.MainView = Me.gvContentSearch
        Me.gdContentSearch.MenuManager = Me.BarManager1
        Me.gdContentSearch.Name = "gdContentSearch"
        Me.gdContentSearch.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvContentSearch})
        '
        'gvContentSearch
        '
        Me.gvContentSearch.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gvContentSearch.GridControl = Me.gdContentSearch
        Me.gvContentSearch.Name = "gvContentSearch"
        Me.gvContentSearch.OptionsView.EnableAppearanceOddRow = True
        Me.gvContentSearch.OptionsView.ShowColumnHeaders = False
        Me.gvContentSearch.OptionsView.ShowDetailButtons = False
        Me.gvContentSearch.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvContentSearch.OptionsView.ShowGroupPanel = False
        Me.gvContentSearch.OptionsView.ShowIndicator = False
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
        'pnlSaveSearch
        '
        resources.ApplyResources(Me.pnlSaveSearch, "pnlSaveSearch")
        Me.pnlSaveSearch.Controls.Add(Me.gdSaveSearch)
        Me.pnlSaveSearch.Name = "pnlSaveSearch"
        '
        'gdSaveSearch
        '
        resources.ApplyResources(Me.gdSaveSearch, "gdSaveSearch")
        Me.gdSaveSearch.MainView = Me.gvSaveSearch
        Me.gdSaveSearch.MenuManager = Me.BarManager1
        Me.gdSaveSearch.Name = "gdSaveSearch"
        Me.gdSaveSearch.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvSaveSearch})
        '
        'gvSaveSearch
        '
        Me.gvSaveSearch.GridControl = Me.gdSaveSearch
        Me.gvSaveSearch.Name = "gvSaveSearch"
        Me.gvSaveSearch.OptionsView.EnableAppearanceOddRow = True
        Me.gvSaveSearch.OptionsView.ShowColumnHeaders = False
        Me.gvSaveSearch.OptionsView.ShowDetailButtons = False
        Me.gvSaveSearch.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.gvSaveSearch.OptionsView.ShowGroupPanel = False
        Me.gvSaveSearch.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvSaveSearch.OptionsView.ShowIndicator = False
        Me.gvSaveSearch.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'frmOpenvault
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.trvDir)
        Me.Controls.Add(Me.pnlSaveSearch)
        Me.Controls.Add(Me.StandaloneBarDockControl1)
        Me.Controls.Add(Me.pnlProfileSearch)
        Me.Controls.Add(Me.MruFilename)
        Me.Controls.Add(Me.btnSearchOption)
        Me.Controls.Add(Me.lblSearch)
        Me.Controls.Add(Me.mruSrchFldr)
        Me.Controls.Add(Me.txtFilter)
        Me.Controls.Add(Me.lblFilter)
        Me.Controls.Add(Me.pnlSpaceser)
        Me.Controls.Add(Me.lkupFileType)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.NavBarControl1)
        Me.Controls.Add(Me.imgcmbDir)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.btnCreateLink)
        Me.Controls.Add(Me.btnList)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnDetails)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.IconOptions.Icon = CType(resources.GetObject("frmOpenvault.IconOptions.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmOpenvault"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        CType(Me.imgcmbDir.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NavBarControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trvDir, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkupFileType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popMenuShortcut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgShortCut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlSpaceser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSpaceser.ResumeLayout(False)
        CType(Me.MruFilename.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFilter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mruSrchFldr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlProfileSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProfileSearch.ResumeLayout(False)
        CType(Me.pnlProfileSearch1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProfileSearch1.ResumeLayout(False)
        CType(Me.pnlProfileData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProfileData.ResumeLayout(False)
        CType(Me.gdProfile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvProfile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlLkpProfile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLkpProfile.ResumeLayout(False)
        Me.pnlLkpProfile.PerformLayout()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlContentSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlContentSearch.ResumeLayout(False)
        CType(Me.gdContentSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvContentSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImgFlag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlSaveSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSaveSearch.ResumeLayout(False)
        CType(Me.gdSaveSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvSaveSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
