Partial Class frmAddProfile
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddProfile))
        Me.pnlProfile = New DevExpress.XtraEditors.PanelControl()
        Me.btnEditIndex = New DevExpress.XtraEditors.SimpleButton()
        Me.btnprofmap = New DevExpress.XtraEditors.SimpleButton()
        Me.drpNewRule = New DevExpress.XtraEditors.DropDownButton()
        Me.DynamicMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.barIndependent = New DevExpress.XtraBars.BarButtonItem()
        Me.barDependent = New DevExpress.XtraBars.BarButtonItem()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem()
        Me.BarStaticItem2 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem3 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem4 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem5 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem6 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem8 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem9 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem10 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarListItem1 = New DevExpress.XtraBars.BarListItem()
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem7 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarEditItem2 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.BarSubItem2 = New DevExpress.XtraBars.BarSubItem()
        Me.BarStaticItem11 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem13 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem14 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem15 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem16 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem17 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem18 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem12 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarSubItem3 = New DevExpress.XtraBars.BarSubItem()
        Me.barDate = New DevExpress.XtraBars.BarSubItem()
        Me.barDdMmYyyy = New DevExpress.XtraBars.BarButtonItem()
        Me.barMmDdYyyy = New DevExpress.XtraBars.BarButtonItem()
        Me.barYyyyMmDd = New DevExpress.XtraBars.BarButtonItem()
        Me.barDD = New DevExpress.XtraBars.BarButtonItem()
        Me.barDdd = New DevExpress.XtraBars.BarButtonItem()
        Me.barMm = New DevExpress.XtraBars.BarButtonItem()
        Me.barMmm = New DevExpress.XtraBars.BarButtonItem()
        Me.barYy = New DevExpress.XtraBars.BarButtonItem()
        Me.barYyyy = New DevExpress.XtraBars.BarButtonItem()
        Me.BarCheckItem1 = New DevExpress.XtraBars.BarCheckItem()
        Me.barTime = New DevExpress.XtraBars.BarSubItem()
        Me.barHHmmss = New DevExpress.XtraBars.BarButtonItem()
        Me.barhhmmsstt = New DevExpress.XtraBars.BarButtonItem()
        Me.barHH = New DevExpress.XtraBars.BarButtonItem()
        Me.barHHH = New DevExpress.XtraBars.BarButtonItem()
        Me.barmm1 = New DevExpress.XtraBars.BarButtonItem()
        Me.barss = New DevExpress.XtraBars.BarButtonItem()
        Me.bartt = New DevExpress.XtraBars.BarButtonItem()
        Me.BarLinkContainerItem1 = New DevExpress.XtraBars.BarLinkContainerItem()
        Me.BarButtonItem18 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem19 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubItem6 = New DevExpress.XtraBars.BarSubItem()
        Me.barFromname = New DevExpress.XtraBars.BarButtonItem()
        Me.barFromEmail = New DevExpress.XtraBars.BarButtonItem()
        Me.barTo = New DevExpress.XtraBars.BarButtonItem()
        Me.barCC = New DevExpress.XtraBars.BarButtonItem()
        Me.barSubject = New DevExpress.XtraBars.BarButtonItem()
        Me.barReceived = New DevExpress.XtraBars.BarButtonItem()
        Me.barFolderSep = New DevExpress.XtraBars.BarButtonItem()
        Me.barReceived2 = New DevExpress.XtraBars.BarButtonItem()
        Me.barClear = New DevExpress.XtraBars.BarButtonItem()
        Me.cmdCreateProfile = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdDown = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdUp = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdRemoveAll = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdRemove = New DevExpress.XtraEditors.SimpleButton()
        Me.gdAssgProp = New DevExpress.XtraGrid.GridControl()
        Me.gvAssgProp = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblAssProp = New DevExpress.XtraEditors.LabelControl()
        Me.cmdAddAll = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.gdAvailProp = New DevExpress.XtraGrid.GridControl()
        Me.gvAvailProp = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblAvailProp = New DevExpress.XtraEditors.LabelControl()
        Me.txtDescr = New DevExpress.XtraEditors.TextEdit()
        Me.txtProfile = New DevExpress.XtraEditors.TextEdit()
        Me.lblDesc = New DevExpress.XtraEditors.LabelControl()
        Me.lblProfile = New DevExpress.XtraEditors.LabelControl()
        Me.cmdSave = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.ImageService = New DevExpress.Utils.ImageCollection(Me.components)
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.pnlProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProfile.SuspendLayout()
        CType(Me.DynamicMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdAssgProp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvAssgProp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdAvailProp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvAvailProp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProfile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageService, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlProfile
        '
        Me.pnlProfile.Controls.Add(Me.btnEditIndex)
        Me.pnlProfile.Controls.Add(Me.btnprofmap)
        Me.pnlProfile.Controls.Add(Me.drpNewRule)
        Me.pnlProfile.Controls.Add(Me.cmdCreateProfile)
        Me.pnlProfile.Controls.Add(Me.cmdDown)
        Me.pnlProfile.Controls.Add(Me.cmdUp)
        Me.pnlProfile.Controls.Add(Me.cmdRemoveAll)
        Me.pnlProfile.Controls.Add(Me.cmdRemove)
        Me.pnlProfile.Controls.Add(Me.gdAssgProp)
        Me.pnlProfile.Controls.Add(Me.lblAssProp)
        Me.pnlProfile.Controls.Add(Me.cmdAddAll)
        Me.pnlProfile.Controls.Add(Me.cmdAdd)
        Me.pnlProfile.Controls.Add(Me.gdAvailProp)
        Me.pnlProfile.Controls.Add(Me.lblAvailProp)
        Me.pnlProfile.Controls.Add(Me.txtDescr)
        Me.pnlProfile.Controls.Add(Me.txtProfile)
        Me.pnlProfile.Controls.Add(Me.lblDesc)
        Me.pnlProfile.Controls.Add(Me.lblProfile)
        resources.ApplyResources(Me.pnlProfile, "pnlProfile")
        Me.pnlProfile.Name = "pnlProfile"
        '
        'btnEditIndex
        '
        Me.btnEditIndex.ImageOptions.Image = My.Resources.Resources.notep_16
        resources.ApplyResources(Me.btnEditIndex, "btnEditIndex")
        Me.btnEditIndex.Name = "btnEditIndex"
        '
        'btnprofmap
        '
        resources.ApplyResources(Me.btnprofmap, "btnprofmap")
        Me.btnprofmap.Name = "btnprofmap"
        '
        'drpNewRule
        '
        Me.drpNewRule.Appearance.Options.UseTextOptions = True
        Me.drpNewRule.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.drpNewRule.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Hide
        Me.drpNewRule.DropDownControl = Me.DynamicMenu
        resources.ApplyResources(Me.drpNewRule, "drpNewRule")
        Me.drpNewRule.Name = "drpNewRule"
        '
        'DynamicMenu
        '
        Me.DynamicMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.barIndependent), New DevExpress.XtraBars.LinkPersistInfo(Me.barDependent)})
        Me.DynamicMenu.Manager = Me.BarManager1
        Me.DynamicMenu.Name = "DynamicMenu"
        '
        'barIndependent
        '
        resources.ApplyResources(Me.barIndependent, "barIndependent")
        Me.barIndependent.Id = 57
        Me.barIndependent.Name = "barIndependent"
        Me.barIndependent.Tag = "Primary/External Index"
        '
        'barDependent
        '
        resources.ApplyResources(Me.barDependent, "barDependent")
        Me.barDependent.Id = 58
        Me.barDependent.Name = "barDependent"
        Me.barDependent.Tag = "Secondary/Dependent Indexes"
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
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarEditItem1, Me.BarSubItem1, Me.BarListItem1, Me.BarStaticItem1, Me.BarStaticItem2, Me.BarStaticItem3, Me.BarStaticItem4, Me.BarStaticItem5, Me.BarStaticItem6, Me.BarStaticItem7, Me.BarEditItem2, Me.BarStaticItem8, Me.BarStaticItem9, Me.BarStaticItem10, Me.BarSubItem2, Me.BarStaticItem11, Me.BarStaticItem12, Me.BarStaticItem13, Me.BarStaticItem14, Me.BarStaticItem15, Me.BarStaticItem16, Me.BarStaticItem17, Me.BarStaticItem18, Me.BarSubItem3, Me.barDate, Me.barDdMmYyyy, Me.barMmDdYyyy, Me.barYyyyMmDd, Me.BarCheckItem1, Me.barDD, Me.barDdd, Me.barMm, Me.barMmm, Me.barYy, Me.barYyyy, Me.barTime, Me.barHHmmss, Me.barhhmmsstt, Me.barHH, Me.barHHH, Me.barmm1, Me.barss, Me.bartt, Me.BarLinkContainerItem1, Me.BarButtonItem18, Me.BarButtonItem19, Me.BarSubItem6, Me.barFromname, Me.barFromEmail, Me.barTo, Me.barCC, Me.barSubject, Me.barReceived, Me.barFolderSep, Me.barReceived2, Me.barClear, Me.barIndependent, Me.barDependent})
        Me.BarManager1.MaxItemId = 59
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1, Me.RepositoryItemTextEdit2})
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
        'BarEditItem1
        '
        resources.ApplyResources(Me.BarEditItem1, "BarEditItem1")
        Me.BarEditItem1.Edit = Me.RepositoryItemTextEdit1
        Me.BarEditItem1.Id = 0
        Me.BarEditItem1.Name = "BarEditItem1"
        '
        'RepositoryItemTextEdit1
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit1, "RepositoryItemTextEdit1")
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'BarSubItem1
        '
        resources.ApplyResources(Me.BarSubItem1, "BarSubItem1")
        Me.BarSubItem1.Id = 1
        Me.BarSubItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem2), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem3), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem4), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem5), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem6), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem8), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem9), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem10)})
        Me.BarSubItem1.Name = "BarSubItem1"
        '
        'BarStaticItem2
        '
        resources.ApplyResources(Me.BarStaticItem2, "BarStaticItem2")
        Me.BarStaticItem2.Id = 4
        Me.BarStaticItem2.Name = "BarStaticItem2"
        '
        'BarStaticItem3
        '
        resources.ApplyResources(Me.BarStaticItem3, "BarStaticItem3")
        Me.BarStaticItem3.Id = 5
        Me.BarStaticItem3.Name = "BarStaticItem3"
        '
        'BarStaticItem4
        '
        resources.ApplyResources(Me.BarStaticItem4, "BarStaticItem4")
        Me.BarStaticItem4.Id = 6
        Me.BarStaticItem4.Name = "BarStaticItem4"
        '
        'BarStaticItem5
        '
        resources.ApplyResources(Me.BarStaticItem5, "BarStaticItem5")
        Me.BarStaticItem5.Id = 7
        Me.BarStaticItem5.Name = "BarStaticItem5"
        '
        'BarStaticItem6
        '
        resources.ApplyResources(Me.BarStaticItem6, "BarStaticItem6")
        Me.BarStaticItem6.Id = 8
        Me.BarStaticItem6.Name = "BarStaticItem6"
        '
        'BarStaticItem8
        '
        resources.ApplyResources(Me.BarStaticItem8, "BarStaticItem8")
        Me.BarStaticItem8.Id = 11
        Me.BarStaticItem8.Name = "BarStaticItem8"
        '
        'BarStaticItem9
        '
        resources.ApplyResources(Me.BarStaticItem9, "BarStaticItem9")
        Me.BarStaticItem9.Id = 12
        Me.BarStaticItem9.Name = "BarStaticItem9"
        '
        'BarStaticItem10
        '
        resources.ApplyResources(Me.BarStaticItem10, "BarStaticItem10")
        Me.BarStaticItem10.Id = 13
        Me.BarStaticItem10.Name = "BarStaticItem10"
        '
        'BarListItem1
        '
        resources.ApplyResources(Me.BarListItem1, "BarListItem1")
        Me.BarListItem1.Id = 2
        Me.BarListItem1.Name = "BarListItem1"
        '
        'BarStaticItem1
        '
        resources.ApplyResources(Me.BarStaticItem1, "BarStaticItem1")
        Me.BarStaticItem1.Id = 3
        Me.BarStaticItem1.Name = "BarStaticItem1"
        '
        'BarStaticItem7
        '
        resources.ApplyResources(Me.BarStaticItem7, "BarStaticItem7")
        Me.BarStaticItem7.Id = 9
        Me.BarStaticItem7.Name = "BarStaticItem7"
        '
        'BarEditItem2
        '
        resources.ApplyResources(Me.BarEditItem2, "BarEditItem2")
        Me.BarEditItem2.Edit = Me.RepositoryItemTextEdit2
        Me.BarEditItem2.Id = 10
        Me.BarEditItem2.Name = "BarEditItem2"
        '
        'RepositoryItemTextEdit2
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit2, "RepositoryItemTextEdit2")
        Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
        '
        'BarSubItem2
        '
        resources.ApplyResources(Me.BarSubItem2, "BarSubItem2")
        Me.BarSubItem2.Id = 14
        Me.BarSubItem2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem11), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem13), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem14), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem15), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem16), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem17), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem18)})
        Me.BarSubItem2.Name = "BarSubItem2"
        '
        'BarStaticItem11
        '
        resources.ApplyResources(Me.BarStaticItem11, "BarStaticItem11")
        Me.BarStaticItem11.Id = 15
        Me.BarStaticItem11.Name = "BarStaticItem11"
        '
        'BarStaticItem13
        '
        resources.ApplyResources(Me.BarStaticItem13, "BarStaticItem13")
        Me.BarStaticItem13.Id = 17
        Me.BarStaticItem13.Name = "BarStaticItem13"
        '
        'BarStaticItem14
        '
        resources.ApplyResources(Me.BarStaticItem14, "BarStaticItem14")
        Me.BarStaticItem14.Id = 18
        Me.BarStaticItem14.Name = "BarStaticItem14"
        '
        'BarStaticItem15
        '
        resources.ApplyResources(Me.BarStaticItem15, "BarStaticItem15")
        Me.BarStaticItem15.Id = 19
        Me.BarStaticItem15.Name = "BarStaticItem15"
        '
        'BarStaticItem16
        '
        resources.ApplyResources(Me.BarStaticItem16, "BarStaticItem16")
        Me.BarStaticItem16.Id = 20
        Me.BarStaticItem16.Name = "BarStaticItem16"
        '
        'BarStaticItem17
        '
        resources.ApplyResources(Me.BarStaticItem17, "BarStaticItem17")
        Me.BarStaticItem17.Id = 21
        Me.BarStaticItem17.Name = "BarStaticItem17"
        '
        'BarStaticItem18
        '
        resources.ApplyResources(Me.BarStaticItem18, "BarStaticItem18")
        Me.BarStaticItem18.Id = 22
        Me.BarStaticItem18.Name = "BarStaticItem18"
        '
        'BarStaticItem12
        '
        resources.ApplyResources(Me.BarStaticItem12, "BarStaticItem12")
        Me.BarStaticItem12.Id = 16
        Me.BarStaticItem12.Name = "BarStaticItem12"
        '
        'BarSubItem3
        '
        resources.ApplyResources(Me.BarSubItem3, "BarSubItem3")
        Me.BarSubItem3.Id = 24
        Me.BarSubItem3.Name = "BarSubItem3"
        '
        'barDate
        '
        Me.barDate.AllowRightClickInMenu = False
        resources.ApplyResources(Me.barDate, "barDate")
        Me.barDate.Id = 25
        Me.barDate.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.barDdMmYyyy), New DevExpress.XtraBars.LinkPersistInfo(Me.barMmDdYyyy), New DevExpress.XtraBars.LinkPersistInfo(Me.barYyyyMmDd), New DevExpress.XtraBars.LinkPersistInfo(Me.barDD, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barDdd), New DevExpress.XtraBars.LinkPersistInfo(Me.barMm, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barMmm), New DevExpress.XtraBars.LinkPersistInfo(Me.barYy, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barYyyy)})
        Me.barDate.Name = "barDate"
        '
        'barDdMmYyyy
        '
        resources.ApplyResources(Me.barDdMmYyyy, "barDdMmYyyy")
        Me.barDdMmYyyy.Id = 26
        Me.barDdMmYyyy.Name = "barDdMmYyyy"
        Me.barDdMmYyyy.Tag = "<<DDMMYYYY>>"
        '
        'barMmDdYyyy
        '
        resources.ApplyResources(Me.barMmDdYyyy, "barMmDdYyyy")
        Me.barMmDdYyyy.Id = 27
        Me.barMmDdYyyy.Name = "barMmDdYyyy"
        Me.barMmDdYyyy.Tag = "<<MMDDYYYY>>"
        '
        'barYyyyMmDd
        '
        resources.ApplyResources(Me.barYyyyMmDd, "barYyyyMmDd")
        Me.barYyyyMmDd.Id = 28
        Me.barYyyyMmDd.Name = "barYyyyMmDd"
        Me.barYyyyMmDd.Tag = "<<YYYYMMDD>>"
        '
        'barDD
        '
        resources.ApplyResources(Me.barDD, "barDD")
        Me.barDD.Id = 30
        Me.barDD.Name = "barDD"
        Me.barDD.Tag = "<<DD>>"
        '
        'barDdd
        '
        resources.ApplyResources(Me.barDdd, "barDdd")
        Me.barDdd.Id = 31
        Me.barDdd.Name = "barDdd"
        Me.barDdd.Tag = "<<DDD>>"
        '
        'barMm
        '
        resources.ApplyResources(Me.barMm, "barMm")
        Me.barMm.Id = 32
        Me.barMm.Name = "barMm"
        Me.barMm.Tag = "<<MM>>"
        '
        'barMmm
        '
        resources.ApplyResources(Me.barMmm, "barMmm")
        Me.barMmm.Id = 33
        Me.barMmm.Name = "barMmm"
        Me.barMmm.Tag = "<<MMM>>"
        '
        'barYy
        '
        resources.ApplyResources(Me.barYy, "barYy")
        Me.barYy.Id = 34
        Me.barYy.Name = "barYy"
        Me.barYy.Tag = "<<YY>>"
        '
        'barYyyy
        '
        resources.ApplyResources(Me.barYyyy, "barYyyy")
        Me.barYyyy.Id = 35
        Me.barYyyy.Name = "barYyyy"
        Me.barYyyy.Tag = "<<YYYY>>"
        '
        'BarCheckItem1
        '
        Me.BarCheckItem1.Id = 29
        Me.BarCheckItem1.Name = "BarCheckItem1"
        '
        'barTime
        '
        resources.ApplyResources(Me.barTime, "barTime")
        Me.barTime.Id = 36
        Me.barTime.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.barHHmmss), New DevExpress.XtraBars.LinkPersistInfo(Me.barhhmmsstt), New DevExpress.XtraBars.LinkPersistInfo(Me.barHH, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barHHH), New DevExpress.XtraBars.LinkPersistInfo(Me.barmm1, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barss, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bartt, True)})
        Me.barTime.Name = "barTime"
        '
        'barHHmmss
        '
        resources.ApplyResources(Me.barHHmmss, "barHHmmss")
        Me.barHHmmss.Id = 37
        Me.barHHmmss.Name = "barHHmmss"
        Me.barHHmmss.Tag = "<<HHmmss>>"
        '
        'barhhmmsstt
        '
        resources.ApplyResources(Me.barhhmmsstt, "barhhmmsstt")
        Me.barhhmmsstt.Id = 38
        Me.barhhmmsstt.Name = "barhhmmsstt"
        Me.barhhmmsstt.Tag = "<<hhmmsstt>>"
        '
        'barHH
        '
        resources.ApplyResources(Me.barHH, "barHH")
        Me.barHH.Id = 39
        Me.barHH.Name = "barHH"
        Me.barHH.Tag = "<<HH>>"
        '
        'barHHH
        '
        resources.ApplyResources(Me.barHHH, "barHHH")
        Me.barHHH.Id = 40
        Me.barHHH.Name = "barHHH"
        Me.barHHH.Tag = "<<hh>>"
        '
        'barmm1
        '
        resources.ApplyResources(Me.barmm1, "barmm1")
        Me.barmm1.Id = 41
        Me.barmm1.Name = "barmm1"
        Me.barmm1.Tag = "<<mm>>"
        '
        'barss
        '
        resources.ApplyResources(Me.barss, "barss")
        Me.barss.Id = 42
        Me.barss.Name = "barss"
        Me.barss.Tag = "<<ss>>"
        '
        'bartt
        '
        resources.ApplyResources(Me.bartt, "bartt")
        Me.bartt.Id = 43
        Me.bartt.Name = "bartt"
        Me.bartt.Tag = "<<tt>>"
        '
        'BarLinkContainerItem1
        '
        resources.ApplyResources(Me.BarLinkContainerItem1, "BarLinkContainerItem1")
        Me.BarLinkContainerItem1.Id = 44
        Me.BarLinkContainerItem1.Name = "BarLinkContainerItem1"
        '
        'BarButtonItem18
        '
        resources.ApplyResources(Me.BarButtonItem18, "BarButtonItem18")
        Me.BarButtonItem18.Id = 45
        Me.BarButtonItem18.Name = "BarButtonItem18"
        '
        'BarButtonItem19
        '
        resources.ApplyResources(Me.BarButtonItem19, "BarButtonItem19")
        Me.BarButtonItem19.Id = 46
        Me.BarButtonItem19.Name = "BarButtonItem19"
        '
        'BarSubItem6
        '
        resources.ApplyResources(Me.BarSubItem6, "BarSubItem6")
        Me.BarSubItem6.Id = 47
        Me.BarSubItem6.Name = "BarSubItem6"
        '
        'barFromname
        '
        resources.ApplyResources(Me.barFromname, "barFromname")
        Me.barFromname.Id = 48
        Me.barFromname.Name = "barFromname"
        Me.barFromname.Tag = "<<From Name>>"
        '
        'barFromEmail
        '
        resources.ApplyResources(Me.barFromEmail, "barFromEmail")
        Me.barFromEmail.Id = 49
        Me.barFromEmail.Name = "barFromEmail"
        Me.barFromEmail.Tag = "<<From Email>>"
        '
        'barTo
        '
        resources.ApplyResources(Me.barTo, "barTo")
        Me.barTo.Id = 50
        Me.barTo.Name = "barTo"
        Me.barTo.Tag = "<<To>>"
        '
        'barCC
        '
        resources.ApplyResources(Me.barCC, "barCC")
        Me.barCC.Id = 51
        Me.barCC.Name = "barCC"
        Me.barCC.Tag = "<<CC>>"
        '
        'barSubject
        '
        resources.ApplyResources(Me.barSubject, "barSubject")
        Me.barSubject.Id = 52
        Me.barSubject.Name = "barSubject"
        Me.barSubject.Tag = "<<Subject>>"
        '
        'barReceived
        '
        resources.ApplyResources(Me.barReceived, "barReceived")
        Me.barReceived.Id = 53
        Me.barReceived.Name = "barReceived"
        '
        'barFolderSep
        '
        resources.ApplyResources(Me.barFolderSep, "barFolderSep")
        Me.barFolderSep.Id = 54
        Me.barFolderSep.Name = "barFolderSep"
        Me.barFolderSep.Tag = "\"
        '
        'barReceived2
        '
        resources.ApplyResources(Me.barReceived2, "barReceived2")
        Me.barReceived2.Id = 55
        Me.barReceived2.Name = "barReceived2"
        Me.barReceived2.Tag = "<<Received>>"
        '
        'barClear
        '
        resources.ApplyResources(Me.barClear, "barClear")
        Me.barClear.Id = 56
        Me.barClear.Name = "barClear"
        Me.barClear.Tag = "Clear"
        '
        'cmdCreateProfile
        '
        Me.cmdCreateProfile.ImageOptions.Image = CType(resources.GetObject("cmdCreateProfile.ImageOptions.Image"), System.Drawing.Image)
        resources.ApplyResources(Me.cmdCreateProfile, "cmdCreateProfile")
        Me.cmdCreateProfile.Name = "cmdCreateProfile"
        '
        'cmdDown
        '
        Me.cmdDown.ImageOptions.Image = CType(resources.GetObject("cmdDown.ImageOptions.Image"), System.Drawing.Image)
        resources.ApplyResources(Me.cmdDown, "cmdDown")
        Me.cmdDown.Name = "cmdDown"
        '
        'cmdUp
        '
        Me.cmdUp.ImageOptions.Image = CType(resources.GetObject("cmdUp.ImageOptions.Image"), System.Drawing.Image)
        resources.ApplyResources(Me.cmdUp, "cmdUp")
        Me.cmdUp.Name = "cmdUp"
        '
        'cmdRemoveAll
        '
        Me.cmdRemoveAll.Appearance.ForeColor = System.Drawing.Color.Black
        Me.cmdRemoveAll.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.cmdRemoveAll, "cmdRemoveAll")
        Me.cmdRemoveAll.Name = "cmdRemoveAll"
        '
        'cmdRemove
        '
        Me.cmdRemove.Appearance.ForeColor = System.Drawing.Color.Black
        Me.cmdRemove.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.cmdRemove, "cmdRemove")
        Me.cmdRemove.Name = "cmdRemove"
        '
        'gdAssgProp
        '
        resources.ApplyResources(Me.gdAssgProp, "gdAssgProp")
        Me.gdAssgProp.MainView = Me.gvAssgProp
        Me.gdAssgProp.Name = "gdAssgProp"
        Me.gdAssgProp.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvAssgProp})
        '
        'gvAssgProp
        '
        Me.gvAssgProp.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gvAssgProp.GridControl = Me.gdAssgProp
        Me.gvAssgProp.Name = "gvAssgProp"
        Me.gvAssgProp.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvAssgProp.OptionsCustomization.AllowColumnMoving = False
        Me.gvAssgProp.OptionsCustomization.AllowFilter = False
        Me.gvAssgProp.OptionsMenu.EnableColumnMenu = False
        Me.gvAssgProp.OptionsNavigation.UseTabKey = False
        Me.gvAssgProp.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvAssgProp.OptionsSelection.MultiSelect = True
        Me.gvAssgProp.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvAssgProp.OptionsView.ShowGroupPanel = False
        Me.gvAssgProp.OptionsView.ShowIndicator = False
        '
        'lblAssProp
        '
        Me.lblAssProp.AllowHtmlString = True
        Me.lblAssProp.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblAssProp.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblAssProp, "lblAssProp")
        Me.lblAssProp.Name = "lblAssProp"
        '
        'cmdAddAll
        '
        Me.cmdAddAll.Appearance.ForeColor = System.Drawing.Color.Black
        Me.cmdAddAll.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.cmdAddAll, "cmdAddAll")
        Me.cmdAddAll.Name = "cmdAddAll"
        '
        'cmdAdd
        '
        Me.cmdAdd.Appearance.ForeColor = System.Drawing.Color.Black
        Me.cmdAdd.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.cmdAdd, "cmdAdd")
        Me.cmdAdd.Name = "cmdAdd"
        '
        'gdAvailProp
        '
        resources.ApplyResources(Me.gdAvailProp, "gdAvailProp")
        Me.gdAvailProp.MainView = Me.gvAvailProp
        Me.gdAvailProp.Name = "gdAvailProp"
        Me.gdAvailProp.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvAvailProp})
        '
        'gvAvailProp
        '
        Me.gvAvailProp.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gvAvailProp.GridControl = Me.gdAvailProp
        Me.gvAvailProp.Name = "gvAvailProp"
        Me.gvAvailProp.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvAvailProp.OptionsBehavior.Editable = False
        Me.gvAvailProp.OptionsCustomization.AllowColumnMoving = False
        Me.gvAvailProp.OptionsCustomization.AllowFilter = False
        Me.gvAvailProp.OptionsMenu.EnableColumnMenu = False
        Me.gvAvailProp.OptionsNavigation.UseTabKey = False
        Me.gvAvailProp.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvAvailProp.OptionsSelection.MultiSelect = True
        Me.gvAvailProp.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvAvailProp.OptionsView.ShowGroupPanel = False
        Me.gvAvailProp.OptionsView.ShowIndicator = False
        '
        'lblAvailProp
        '
        Me.lblAvailProp.AllowHtmlString = True
        Me.lblAvailProp.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblAvailProp.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblAvailProp, "lblAvailProp")
        Me.lblAvailProp.Name = "lblAvailProp"
        '
        'txtDescr
        '
        resources.ApplyResources(Me.txtDescr, "txtDescr")
        Me.txtDescr.Name = "txtDescr"
        Me.txtDescr.Properties.MaxLength = 400
        '
        'txtProfile
        '
        resources.ApplyResources(Me.txtProfile, "txtProfile")
        Me.txtProfile.Name = "txtProfile"
        Me.txtProfile.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.txtProfile.Properties.Appearance.Options.UseForeColor = True
        Me.txtProfile.Properties.MaxLength = 150
        '
        'lblDesc
        '
        Me.lblDesc.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblDesc.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblDesc, "lblDesc")
        Me.lblDesc.Name = "lblDesc"
        '
        'lblProfile
        '
        Me.lblProfile.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblProfile.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblProfile, "lblProfile")
        Me.lblProfile.Name = "lblProfile"
        '
        'cmdSave
        '
        resources.ApplyResources(Me.cmdSave, "cmdSave")
        Me.cmdSave.Name = "cmdSave"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Name = "cmdCancel"
        '
        'ImageService
        '
        resources.ApplyResources(Me.ImageService, "ImageService")
        Me.ImageService.ImageStream = CType(resources.GetObject("ImageService.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageService.Images.SetKeyName(0, "Blank10x10.png")
        Me.ImageService.Images.SetKeyName(1, "spanner-grey.png")
        Me.ImageService.Images.SetKeyName(2, "spanner-disabled.png")
        Me.ImageService.Images.SetKeyName(3, "spanner-grn.png")
        '
        'ImageCollection1
        '
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.Images.SetKeyName(0, "tick_2_16x16-1.png")
        '
        'frmAddProfile
        '
        Me.AcceptButton = Me.cmdSave
        Me.Appearance.ForeColor = System.Drawing.Color.Black
        Me.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.pnlProfile)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddProfile"
        Me.ShowInTaskbar = False
        CType(Me.pnlProfile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProfile.ResumeLayout(False)
        Me.pnlProfile.PerformLayout()
        CType(Me.DynamicMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gdAssgProp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvAssgProp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gdAvailProp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvAvailProp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProfile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageService, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
