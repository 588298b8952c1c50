Partial Class frmEmailCapture
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmailCapture))
        Me.lblEmailName = New DevExpress.XtraEditors.LabelControl()
        Me.lblEmailDescription = New DevExpress.XtraEditors.LabelControl()
        Me.txtEmailName = New DevExpress.XtraEditors.TextEdit()
        Me.txtEmailDescription = New DevExpress.XtraEditors.TextEdit()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.grpEmailInfo = New DevExpress.XtraEditors.GroupControl()
        Me.lblOauth2Status = New DevExpress.XtraEditors.LabelControl()
        Me.lkpMailServer = New DevExpress.XtraEditors.LookUpEdit()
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
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.lblPopServerName = New DevExpress.XtraEditors.LabelControl()
        Me.lblForPop = New DevExpress.XtraEditors.LabelControl()
        Me.cmbProtocol = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblPortNumber = New DevExpress.XtraEditors.LabelControl()
        Me.btnInterval = New DevExpress.XtraEditors.SpinEdit()
        Me.lblDeleteEmail = New DevExpress.XtraEditors.LabelControl()
        Me.ckbDeleteEmail = New DevExpress.XtraEditors.RadioGroup()
        Me.ckbSSL = New DevExpress.XtraEditors.CheckEdit()
        Me.cmbFolder = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblSelectFolder = New DevExpress.XtraEditors.LabelControl()
        Me.btnVerify = New DevExpress.XtraEditors.SimpleButton()
        Me.lblMinutes = New DevExpress.XtraEditors.LabelControl()
        Me.lblCheckEmails = New DevExpress.XtraEditors.LabelControl()
        Me.txtPassword = New DevExpress.XtraEditors.TextEdit()
        Me.txtUserName = New DevExpress.XtraEditors.TextEdit()
        Me.txtServer = New DevExpress.XtraEditors.TextEdit()
        Me.txtPort = New DevExpress.XtraEditors.TextEdit()
        Me.lblPassword = New DevExpress.XtraEditors.LabelControl()
        Me.lblUserName = New DevExpress.XtraEditors.LabelControl()
        Me.lblExample = New DevExpress.XtraEditors.LabelControl()
        Me.lblServer = New DevExpress.XtraEditors.LabelControl()
        Me.lblPort = New DevExpress.XtraEditors.LabelControl()
        Me.lblProtocol = New DevExpress.XtraEditors.LabelControl()
        Me.lblType = New DevExpress.XtraEditors.LabelControl()
        Me.DynamicMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.tcEmailCapture = New DevExpress.XtraTab.XtraTabControl()
        Me.tpEmailCapture = New DevExpress.XtraTab.XtraTabPage()
        Me.lblEmailConfig = New DevExpress.XtraEditors.LabelControl()
        Me.PictureEdit1 = New DevExpress.XtraEditors.PictureEdit()
        Me.btnNext1 = New DevExpress.XtraEditors.SimpleButton()
        Me.tpCaptureRules = New DevExpress.XtraTab.XtraTabPage()
        Me.lblpriority = New DevExpress.XtraEditors.LabelControl()
        Me.cmdDown = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdUp = New DevExpress.XtraEditors.SimpleButton()
        Me.btnEditRule = New DevExpress.XtraEditors.SimpleButton()
        Me.btnFinalSave = New DevExpress.XtraEditors.SimpleButton()
        Me.btnPreviousFinal = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCopyRule = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDeleteRule = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAddNewRule = New DevExpress.XtraEditors.SimpleButton()
        Me.gdRulesList = New DevExpress.XtraGrid.GridControl()
        Me.gvRulesList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblCapture = New DevExpress.XtraEditors.LabelControl()
        Me.PictureEdit6 = New DevExpress.XtraEditors.PictureEdit()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.imgProfProp = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.txtEmailName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmailDescription.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.grpEmailInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEmailInfo.SuspendLayout()
        CType(Me.lkpMailServer.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProtocol.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnInterval.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckbDeleteEmail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckbSSL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbFolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUserName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtServer.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPort.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DynamicMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tcEmailCapture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcEmailCapture.SuspendLayout()
        Me.tpEmailCapture.SuspendLayout()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpCaptureRules.SuspendLayout()
        CType(Me.gdRulesList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvRulesList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit6.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgProfProp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblEmailName
        '
        resources.ApplyResources(Me.lblEmailName, "lblEmailName")
        Me.lblEmailName.Name = "lblEmailName"
        '
        'lblEmailDescription
        '
        resources.ApplyResources(Me.lblEmailDescription, "lblEmailDescription")
        Me.lblEmailDescription.Name = "lblEmailDescription"
        '
        'txtEmailName
        '
        resources.ApplyResources(Me.txtEmailName, "txtEmailName")
        Me.txtEmailName.Name = "txtEmailName"
        Me.txtEmailName.Properties.MaxLength = 50
        '
        'txtEmailDescription
        '
        resources.ApplyResources(Me.txtEmailDescription, "txtEmailDescription")
        Me.txtEmailDescription.Name = "txtEmailDescription"
        Me.txtEmailDescription.Properties.MaxLength = 4000
        '
        'GroupControl1
        '
        resources.ApplyResources(Me.GroupControl1, "GroupControl1")
        Me.GroupControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl1.Appearance.Options.UseBackColor = True
        Me.GroupControl1.Controls.Add(Me.txtEmailName)
        Me.GroupControl1.Controls.Add(Me.txtEmailDescription)
        Me.GroupControl1.Controls.Add(Me.lblEmailName)
        Me.GroupControl1.Controls.Add(Me.lblEmailDescription)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.ShowCaption = False
        '
        'grpEmailInfo
        '
        Me.grpEmailInfo.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.grpEmailInfo.Appearance.Options.UseBackColor = True
        Me.grpEmailInfo.Controls.Add(Me.lblOauth2Status)
        Me.grpEmailInfo.Controls.Add(Me.lkpMailServer)
        Me.grpEmailInfo.Controls.Add(Me.LabelControl1)
        Me.grpEmailInfo.Controls.Add(Me.lblPopServerName)
        Me.grpEmailInfo.Controls.Add(Me.lblForPop)
        Me.grpEmailInfo.Controls.Add(Me.cmbProtocol)
        Me.grpEmailInfo.Controls.Add(Me.lblPortNumber)
        Me.grpEmailInfo.Controls.Add(Me.btnInterval)
        Me.grpEmailInfo.Controls.Add(Me.lblDeleteEmail)
        Me.grpEmailInfo.Controls.Add(Me.ckbDeleteEmail)
        Me.grpEmailInfo.Controls.Add(Me.ckbSSL)
        Me.grpEmailInfo.Controls.Add(Me.cmbFolder)
        Me.grpEmailInfo.Controls.Add(Me.lblSelectFolder)
        Me.grpEmailInfo.Controls.Add(Me.btnVerify)
        Me.grpEmailInfo.Controls.Add(Me.lblMinutes)
        Me.grpEmailInfo.Controls.Add(Me.lblCheckEmails)
        Me.grpEmailInfo.Controls.Add(Me.txtPassword)
        Me.grpEmailInfo.Controls.Add(Me.txtUserName)
        Me.grpEmailInfo.Controls.Add(Me.txtServer)
        Me.grpEmailInfo.Controls.Add(Me.txtPort)
        Me.grpEmailInfo.Controls.Add(Me.lblPassword)
        Me.grpEmailInfo.Controls.Add(Me.lblUserName)
        Me.grpEmailInfo.Controls.Add(Me.lblExample)
        Me.grpEmailInfo.Controls.Add(Me.lblServer)
        Me.grpEmailInfo.Controls.Add(Me.lblPort)
        Me.grpEmailInfo.Controls.Add(Me.lblProtocol)
        Me.grpEmailInfo.Controls.Add(Me.lblType)
        resources.ApplyResources(Me.grpEmailInfo, "grpEmailInfo")
        Me.grpEmailInfo.Name = "grpEmailInfo"
        '
        'lblOauth2Status
        '
        Me.lblOauth2Status.Appearance.Font = CType(resources.GetObject("lblOauth2Status.Appearance.Font"), System.Drawing.Font)
        Me.lblOauth2Status.Appearance.ForeColor = System.Drawing.Color.LimeGreen
        Me.lblOauth2Status.Appearance.Options.UseFont = True
        Me.lblOauth2Status.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.lblOauth2Status, "lblOauth2Status")
        Me.lblOauth2Status.Name = "lblOauth2Status"
        '
        'lkpMailServer
        '
        resources.ApplyResources(Me.lkpMailServer, "lkpMailServer")
        Me.lkpMailServer.MenuManager = Me.BarManager1
        Me.lkpMailServer.Name = "lkpMailServer"
        Me.lkpMailServer.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpMailServer.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpMailServer.Properties.ShowFooter = False
        Me.lkpMailServer.Properties.ShowHeader = False
        Me.lkpMailServer.Properties.ShowLines = False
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
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarEditItem1, Me.BarSubItem1, Me.BarListItem1, Me.BarStaticItem1, Me.BarStaticItem2, Me.BarStaticItem3, Me.BarStaticItem4, Me.BarStaticItem5, Me.BarStaticItem6, Me.BarStaticItem7, Me.BarEditItem2, Me.BarStaticItem8, Me.BarStaticItem9, Me.BarStaticItem10, Me.BarSubItem2, Me.BarStaticItem11, Me.BarStaticItem12, Me.BarStaticItem13, Me.BarStaticItem14, Me.BarStaticItem15, Me.BarStaticItem16, Me.BarStaticItem17, Me.BarStaticItem18, Me.BarSubItem3, Me.barDate, Me.barDdMmYyyy, Me.barMmDdYyyy, Me.barYyyyMmDd, Me.BarCheckItem1, Me.barDD, Me.barDdd, Me.barMm, Me.barMmm, Me.barYy, Me.barYyyy, Me.barTime, Me.barHHmmss, Me.barhhmmsstt, Me.barHH, Me.barHHH, Me.barmm1, Me.barss, Me.bartt, Me.BarLinkContainerItem1, Me.BarButtonItem18, Me.BarButtonItem19, Me.BarSubItem6, Me.barFromname, Me.barFromEmail, Me.barTo, Me.barCC, Me.barSubject, Me.barReceived, Me.barFolderSep, Me.barReceived2, Me.barClear})
        Me.BarManager1.MaxItemId = 57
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
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'lblPopServerName
        '
        resources.ApplyResources(Me.lblPopServerName, "lblPopServerName")
        Me.lblPopServerName.Name = "lblPopServerName"
        '
        'lblForPop
        '
        resources.ApplyResources(Me.lblForPop, "lblForPop")
        Me.lblForPop.Name = "lblForPop"
        '
        'cmbProtocol
        '
        resources.ApplyResources(Me.cmbProtocol, "cmbProtocol")
        Me.cmbProtocol.Name = "cmbProtocol"
        Me.cmbProtocol.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbProtocol.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbProtocol.Properties.Items.AddRange(New Object() {resources.GetString("cmbProtocol.Properties.Items"), resources.GetString("cmbProtocol.Properties.Items1")})
        Me.cmbProtocol.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblPortNumber
        '
        resources.ApplyResources(Me.lblPortNumber, "lblPortNumber")
        Me.lblPortNumber.Name = "lblPortNumber"
        '
        'btnInterval
        '
        resources.ApplyResources(Me.btnInterval, "btnInterval")
        Me.btnInterval.Name = "btnInterval"
        Me.btnInterval.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.btnInterval.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.btnInterval.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.btnInterval.Properties.IsFloatValue = False
        Me.btnInterval.Properties.MaskSettings.Set("mask", "D")
        Me.btnInterval.Properties.MaxValue = New Decimal(New Integer() {300, 0, 0, 0})
        Me.btnInterval.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblDeleteEmail
        '
        resources.ApplyResources(Me.lblDeleteEmail, "lblDeleteEmail")
        Me.lblDeleteEmail.Name = "lblDeleteEmail"
        '
        'ckbDeleteEmail
        '
        resources.ApplyResources(Me.ckbDeleteEmail, "ckbDeleteEmail")
        Me.ckbDeleteEmail.Name = "ckbDeleteEmail"
        Me.ckbDeleteEmail.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ckbDeleteEmail.Properties.Appearance.Options.UseBackColor = True
        Me.ckbDeleteEmail.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.ckbDeleteEmail.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("ckbDeleteEmail.Properties.Items"), resources.GetString("ckbDeleteEmail.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("ckbDeleteEmail.Properties.Items2"), resources.GetString("ckbDeleteEmail.Properties.Items3"))})
        '
        'ckbSSL
        '
        resources.ApplyResources(Me.ckbSSL, "ckbSSL")
        Me.ckbSSL.Name = "ckbSSL"
        Me.ckbSSL.Properties.Caption = resources.GetString("ckbSSL.Properties.Caption")
        '
        'cmbFolder
        '
        resources.ApplyResources(Me.cmbFolder, "cmbFolder")
        Me.cmbFolder.Name = "cmbFolder"
        Me.cmbFolder.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbFolder.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbFolder.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblSelectFolder
        '
        resources.ApplyResources(Me.lblSelectFolder, "lblSelectFolder")
        Me.lblSelectFolder.Name = "lblSelectFolder"
        '
        'btnVerify
        '
        resources.ApplyResources(Me.btnVerify, "btnVerify")
        Me.btnVerify.Name = "btnVerify"
        Me.btnVerify.Tag = "VERIFY"
        '
        'lblMinutes
        '
        resources.ApplyResources(Me.lblMinutes, "lblMinutes")
        Me.lblMinutes.Name = "lblMinutes"
        '
        'lblCheckEmails
        '
        Me.lblCheckEmails.Appearance.Options.UseTextOptions = True
        Me.lblCheckEmails.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        resources.ApplyResources(Me.lblCheckEmails, "lblCheckEmails")
        Me.lblCheckEmails.Name = "lblCheckEmails"
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Properties.MaxLength = 150
        Me.txtPassword.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'txtUserName
        '
        resources.ApplyResources(Me.txtUserName, "txtUserName")
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Properties.MaxLength = 100
        '
        'txtServer
        '
        resources.ApplyResources(Me.txtServer, "txtServer")
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Properties.MaxLength = 100
        '
        'txtPort
        '
        resources.ApplyResources(Me.txtPort, "txtPort")
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Properties.MaxLength = 5
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Name = "lblPassword"
        '
        'lblUserName
        '
        resources.ApplyResources(Me.lblUserName, "lblUserName")
        Me.lblUserName.Name = "lblUserName"
        '
        'lblExample
        '
        resources.ApplyResources(Me.lblExample, "lblExample")
        Me.lblExample.Name = "lblExample"
        '
        'lblServer
        '
        resources.ApplyResources(Me.lblServer, "lblServer")
        Me.lblServer.Name = "lblServer"
        '
        'lblPort
        '
        resources.ApplyResources(Me.lblPort, "lblPort")
        Me.lblPort.Name = "lblPort"
        '
        'lblProtocol
        '
        resources.ApplyResources(Me.lblProtocol, "lblProtocol")
        Me.lblProtocol.Name = "lblProtocol"
        '
        'lblType
        '
        resources.ApplyResources(Me.lblType, "lblType")
        Me.lblType.Name = "lblType"
        '
        'DynamicMenu
        '
        Me.DynamicMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.barClear), New DevExpress.XtraBars.LinkPersistInfo(Me.barFolderSep, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barFromname, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barFromEmail), New DevExpress.XtraBars.LinkPersistInfo(Me.barTo), New DevExpress.XtraBars.LinkPersistInfo(Me.barCC), New DevExpress.XtraBars.LinkPersistInfo(Me.barSubject), New DevExpress.XtraBars.LinkPersistInfo(Me.barReceived2), New DevExpress.XtraBars.LinkPersistInfo(Me.barDate, True), New DevExpress.XtraBars.LinkPersistInfo(Me.barTime, True)})
        Me.DynamicMenu.Manager = Me.BarManager1
        Me.DynamicMenu.Name = "DynamicMenu"
        '
        'tcEmailCapture
        '
        Me.tcEmailCapture.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.tcEmailCapture.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.tcEmailCapture, "tcEmailCapture")
        Me.tcEmailCapture.Name = "tcEmailCapture"
        Me.tcEmailCapture.SelectedTabPage = Me.tpEmailCapture
        Me.tcEmailCapture.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpEmailCapture, Me.tpCaptureRules})
        '
        'tpEmailCapture
        '
        Me.tpEmailCapture.Controls.Add(Me.lblEmailConfig)
        Me.tpEmailCapture.Controls.Add(Me.PictureEdit1)
        Me.tpEmailCapture.Controls.Add(Me.btnNext1)
        Me.tpEmailCapture.Controls.Add(Me.GroupControl1)
        Me.tpEmailCapture.Controls.Add(Me.grpEmailInfo)
        resources.ApplyResources(Me.tpEmailCapture, "tpEmailCapture")
        Me.tpEmailCapture.Name = "tpEmailCapture"
        '
        'lblEmailConfig
        '
        resources.ApplyResources(Me.lblEmailConfig, "lblEmailConfig")
        Me.lblEmailConfig.Name = "lblEmailConfig"
        '
        'PictureEdit1
        '
        resources.ApplyResources(Me.PictureEdit1, "PictureEdit1")
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit1.Properties.ShowMenu = False
        '
        'btnNext1
        '
        resources.ApplyResources(Me.btnNext1, "btnNext1")
        Me.btnNext1.Name = "btnNext1"
        '
        'tpCaptureRules
        '
        Me.tpCaptureRules.Controls.Add(Me.lblpriority)
        Me.tpCaptureRules.Controls.Add(Me.cmdDown)
        Me.tpCaptureRules.Controls.Add(Me.cmdUp)
        Me.tpCaptureRules.Controls.Add(Me.btnEditRule)
        Me.tpCaptureRules.Controls.Add(Me.btnFinalSave)
        Me.tpCaptureRules.Controls.Add(Me.btnPreviousFinal)
        Me.tpCaptureRules.Controls.Add(Me.btnCopyRule)
        Me.tpCaptureRules.Controls.Add(Me.btnDeleteRule)
        Me.tpCaptureRules.Controls.Add(Me.btnAddNewRule)
        Me.tpCaptureRules.Controls.Add(Me.gdRulesList)
        Me.tpCaptureRules.Controls.Add(Me.lblCapture)
        Me.tpCaptureRules.Controls.Add(Me.PictureEdit6)
        Me.tpCaptureRules.Name = "tpCaptureRules"
        resources.ApplyResources(Me.tpCaptureRules, "tpCaptureRules")
        '
        'lblpriority
        '
        resources.ApplyResources(Me.lblpriority, "lblpriority")
        Me.lblpriority.Name = "lblpriority"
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
        'btnEditRule
        '
        resources.ApplyResources(Me.btnEditRule, "btnEditRule")
        Me.btnEditRule.Name = "btnEditRule"
        '
        'btnFinalSave
        '
        resources.ApplyResources(Me.btnFinalSave, "btnFinalSave")
        Me.btnFinalSave.Name = "btnFinalSave"
        '
        'btnPreviousFinal
        '
        resources.ApplyResources(Me.btnPreviousFinal, "btnPreviousFinal")
        Me.btnPreviousFinal.Name = "btnPreviousFinal"
        '
        'btnCopyRule
        '
        resources.ApplyResources(Me.btnCopyRule, "btnCopyRule")
        Me.btnCopyRule.Name = "btnCopyRule"
        '
        'btnDeleteRule
        '
        resources.ApplyResources(Me.btnDeleteRule, "btnDeleteRule")
        Me.btnDeleteRule.Name = "btnDeleteRule"
        '
        'btnAddNewRule
        '
        resources.ApplyResources(Me.btnAddNewRule, "btnAddNewRule")
        Me.btnAddNewRule.Name = "btnAddNewRule"
        '
        'gdRulesList
        '
        resources.ApplyResources(Me.gdRulesList, "gdRulesList")
        Me.gdRulesList.MainView = Me.gvRulesList
        Me.gdRulesList.Name = "gdRulesList"
        Me.gdRulesList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvRulesList})
        '
        'gvRulesList
        '
        Me.gvRulesList.GridControl = Me.gdRulesList
        Me.gvRulesList.Name = "gvRulesList"
        Me.gvRulesList.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvRulesList.OptionsCustomization.AllowColumnMoving = False
        Me.gvRulesList.OptionsCustomization.AllowFilter = False
        Me.gvRulesList.OptionsCustomization.AllowGroup = False
        Me.gvRulesList.OptionsMenu.EnableColumnMenu = False
        Me.gvRulesList.OptionsMenu.EnableFooterMenu = False
        Me.gvRulesList.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvRulesList.OptionsNavigation.AutoFocusNewRow = True
        Me.gvRulesList.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvRulesList.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvRulesList.OptionsView.ShowGroupPanel = False
        Me.gvRulesList.OptionsView.ShowIndicator = False
        '
        'lblCapture
        '
        resources.ApplyResources(Me.lblCapture, "lblCapture")
        Me.lblCapture.Name = "lblCapture"
        '
        'PictureEdit6
        '
        resources.ApplyResources(Me.PictureEdit6, "PictureEdit6")
        Me.PictureEdit6.Name = "PictureEdit6"
        Me.PictureEdit6.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit6.Properties.ShowMenu = False
        Me.PictureEdit6.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'imgProfProp
        '
        resources.ApplyResources(Me.imgProfProp, "imgProfProp")
        Me.imgProfProp.ImageStream = CType(resources.GetObject("imgProfProp.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imgProfProp.Images.SetKeyName(0, "mallet.png")
        '
        'frmEmailCapture
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.tcEmailCapture)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEmailCapture"
        CType(Me.txtEmailName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmailDescription.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        CType(Me.grpEmailInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEmailInfo.ResumeLayout(False)
        Me.grpEmailInfo.PerformLayout()
        CType(Me.lkpMailServer.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbProtocol.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnInterval.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckbDeleteEmail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckbSSL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbFolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUserName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtServer.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPort.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DynamicMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tcEmailCapture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcEmailCapture.ResumeLayout(False)
        Me.tpEmailCapture.ResumeLayout(False)
        Me.tpEmailCapture.PerformLayout()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpCaptureRules.ResumeLayout(False)
        Me.tpCaptureRules.PerformLayout()
        CType(Me.gdRulesList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvRulesList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureEdit6.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgProfProp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
