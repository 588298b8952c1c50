Partial Class frmWatchFolderWizard
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWatchFolderWizard))
        Me.tcWatchFolder = New DevExpress.XtraTab.XtraTabControl()
        Me.tabStep3 = New DevExpress.XtraTab.XtraTabPage()
        Me.pnlemailmetadata = New DevExpress.XtraEditors.PanelControl()
        Me.CHKEMAILMETADATA = New DevExpress.XtraEditors.CheckEdit()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.BarSubDate = New DevExpress.XtraBars.BarSubItem()
        Me.popbtnDDMMYYYY = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnMMDDYYYY = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnYYYYMMDD = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnDD = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnDDD = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnMM = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnMMM = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnYY = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnYYYY = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubTime = New DevExpress.XtraBars.BarSubItem()
        Me.popbtnHHmmss = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnhhmmsstt = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnHH = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnhh1 = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnmm1 = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnss = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtntt = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnJJJ = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnYYJJJ = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem20 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubIndex = New DevExpress.XtraBars.BarSubItem()
        Me.popbtnclear = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnFldrSep = New DevExpress.XtraBars.BarButtonItem()
        Me.btnpopClear = New DevExpress.XtraBars.BarButtonItem()
        Me.btnpopWildcard = New DevExpress.XtraBars.BarButtonItem()
        Me.btnpopFoldername = New DevExpress.XtraBars.BarButtonItem()
        Me.btnpopFilename = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.GroupControl7 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl18 = New DevExpress.XtraEditors.LabelControl()
        Me.txtfilter = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl6 = New DevExpress.XtraEditors.GroupControl()
        Me.rdgCapture_Type = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl15 = New DevExpress.XtraEditors.LabelControl()
        Me.btnNext3 = New DevExpress.XtraEditors.SimpleButton()
        Me.btnPrev3 = New DevExpress.XtraEditors.SimpleButton()
        Me.grpfilemap = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl17 = New DevExpress.XtraEditors.LabelControl()
        Me.txtcapturedpath = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl16 = New DevExpress.XtraEditors.LabelControl()
        Me.cmbFieldNames = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.grpindxsetup = New DevExpress.XtraEditors.GroupControl()
        Me.cmbEncrption = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl19 = New DevExpress.XtraEditors.LabelControl()
        Me.btnIndexFileName = New DevExpress.XtraEditors.DropDownButton()
        Me.PopupMenu2 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.chkImprtIndx = New DevExpress.XtraEditors.CheckEdit()
        Me.txtFilename = New DevExpress.XtraEditors.TextEdit()
        Me.rdgIndxFile = New DevExpress.XtraEditors.RadioGroup()
        Me.lkpFileformat = New DevExpress.XtraEditors.LookUpEdit()
        Me.btnBrowseIndexFile = New DevExpress.XtraEditors.ButtonEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.PictureEdit3 = New DevExpress.XtraEditors.PictureEdit()
        Me.tabStep1 = New DevExpress.XtraTab.XtraTabPage()
        Me.grpDestOpt = New DevExpress.XtraEditors.GroupControl()
        Me.txtLocation = New DevExpress.XtraEditors.TextEdit()
        Me.RbtnDestOpt = New DevExpress.XtraEditors.RadioGroup()
        Me.cmdBrowse = New DevExpress.XtraEditors.SimpleButton()
        Me.PictureEdit2 = New DevExpress.XtraEditors.PictureEdit()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnNext = New DevExpress.XtraEditors.SimpleButton()
        Me.grpImportOpt = New DevExpress.XtraEditors.GroupControl()
        Me.spnMinutes = New DevExpress.XtraEditors.SpinEdit()
        Me.Label3 = New DevExpress.XtraEditors.LabelControl()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.rbtnWFOption = New DevExpress.XtraEditors.RadioGroup()
        Me.chkOrgDate = New DevExpress.XtraEditors.CheckEdit()
        Me.Label2 = New DevExpress.XtraEditors.LabelControl()
        Me.Label1 = New DevExpress.XtraEditors.LabelControl()
        Me.grpSource = New DevExpress.XtraEditors.GroupControl()
        Me.chkIncludeSubFolder = New DevExpress.XtraEditors.CheckEdit()
        Me.btnBrowse = New DevExpress.XtraEditors.SimpleButton()
        Me.txtwatchfolderpath = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.txtName = New DevExpress.XtraEditors.TextEdit()
        Me.lblDesc = New DevExpress.XtraEditors.LabelControl()
        Me.tabStep2 = New DevExpress.XtraTab.XtraTabPage()
        Me.grpOwner = New DevExpress.XtraEditors.GroupControl()
        Me.LkpUsers = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblFileOwner = New DevExpress.XtraEditors.LabelControl()
        Me.PictureEdit1 = New DevExpress.XtraEditors.PictureEdit()
        Me.btnFinish = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel2 = New DevExpress.XtraEditors.SimpleButton()
        Me.btnPrevious = New DevExpress.XtraEditors.SimpleButton()
        Me.grpAllowed = New DevExpress.XtraEditors.GroupControl()
        Me.lstAssignUser = New DevExpress.XtraEditors.ImageListBoxControl()
        Me.lblAuser = New DevExpress.XtraEditors.LabelControl()
        Me.btnRemoveUser = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAddUser = New DevExpress.XtraEditors.SimpleButton()
        Me.tabctrlUG = New DevExpress.XtraTab.XtraTabControl()
        Me.tabGroup = New DevExpress.XtraTab.XtraTabPage()
        Me.ilbxGroup = New DevExpress.XtraEditors.ImageListBoxControl()
        Me.tabUser = New DevExpress.XtraTab.XtraTabPage()
        Me.ilbxUser = New DevExpress.XtraEditors.ImageListBoxControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.grpMetadata = New DevExpress.XtraEditors.GroupControl()
        Me.grdProperty = New DevExpress.XtraGrid.GridControl()
        Me.gvProperty = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnDelete = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.lblFileDesc = New DevExpress.XtraEditors.LabelControl()
        Me.txtFileDesc = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.tabStep4 = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupControl5 = New DevExpress.XtraEditors.GroupControl()
        Me.HypStaticValues = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.txtValSep = New DevExpress.XtraEditors.TextEdit()
        Me.chkValSep = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl20 = New DevExpress.XtraEditors.LabelControl()
        Me.lkpProfile = New DevExpress.XtraEditors.LookUpEdit()
        Me.gdIndexMapped = New DevExpress.XtraGrid.GridControl()
        Me.gvIndexMapped = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnFinish_Adv = New DevExpress.XtraEditors.SimpleButton()
        Me.btncancel3 = New DevExpress.XtraEditors.SimpleButton()
        Me.btnPrev4 = New DevExpress.XtraEditors.SimpleButton()
        Me.GroupControl4 = New DevExpress.XtraEditors.GroupControl()
        Me.lkpuser_adv = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl13 = New DevExpress.XtraEditors.LabelControl()
        Me.chkConverttoPDF = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl14 = New DevExpress.XtraEditors.LabelControl()
        Me.lblFolderStrucMsg = New DevExpress.XtraEditors.LabelControl()
        Me.chkfirstlvlfldr = New DevExpress.XtraEditors.CheckEdit()
        Me.txtFileName_Format = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl()
        Me.DropDownButton1 = New DevExpress.XtraEditors.DropDownButton()
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.chkMaintainFoldstruc = New DevExpress.XtraEditors.CheckEdit()
        Me.txtFolderName_Format = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl11 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.PictureEdit4 = New DevExpress.XtraEditors.PictureEdit()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        CType(Me.tcWatchFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcWatchFolder.SuspendLayout()
        Me.tabStep3.SuspendLayout()
        CType(Me.pnlemailmetadata, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlemailmetadata.SuspendLayout()
        CType(Me.CHKEMAILMETADATA.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl7.SuspendLayout()
        CType(Me.txtfilter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl6.SuspendLayout()
        CType(Me.rdgCapture_Type.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpfilemap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpfilemap.SuspendLayout()
        CType(Me.txtcapturedpath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbFieldNames.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpindxsetup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpindxsetup.SuspendLayout()
        CType(Me.cmbEncrption.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkImprtIndx.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFilename.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdgIndxFile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpFileformat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnBrowseIndexFile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabStep1.SuspendLayout()
        CType(Me.grpDestOpt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDestOpt.SuspendLayout()
        CType(Me.txtLocation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RbtnDestOpt.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpImportOpt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpImportOpt.SuspendLayout()
        CType(Me.spnMinutes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.rbtnWFOption.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkOrgDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSource.SuspendLayout()
        CType(Me.chkIncludeSubFolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtwatchfolderpath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabStep2.SuspendLayout()
        CType(Me.grpOwner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOwner.SuspendLayout()
        CType(Me.LkpUsers.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpAllowed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAllowed.SuspendLayout()
        CType(Me.lstAssignUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabctrlUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabctrlUG.SuspendLayout()
        Me.tabGroup.SuspendLayout()
        CType(Me.ilbxGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabUser.SuspendLayout()
        CType(Me.ilbxUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpMetadata, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMetadata.SuspendLayout()
        CType(Me.grdProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFileDesc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabStep4.SuspendLayout()
        CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl5.SuspendLayout()
        CType(Me.HypStaticValues.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValSep.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkValSep.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdIndexMapped, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvIndexMapped, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl4.SuspendLayout()
        CType(Me.lkpuser_adv.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkConverttoPDF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        CType(Me.chkfirstlvlfldr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFileName_Format.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkMaintainFoldstruc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFolderName_Format.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tcWatchFolder
        '
        Me.tcWatchFolder.Appearance.BackColor = System.Drawing.Color.White
        Me.tcWatchFolder.Appearance.ForeColor = System.Drawing.Color.Transparent
        Me.tcWatchFolder.Appearance.Options.UseBackColor = True
        Me.tcWatchFolder.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.tcWatchFolder, "tcWatchFolder")
        Me.tcWatchFolder.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.tcWatchFolder.LookAndFeel.UseDefaultLookAndFeel = False
        Me.tcWatchFolder.Name = "tcWatchFolder"
        Me.tcWatchFolder.SelectedTabPage = Me.tabStep3
        Me.tcWatchFolder.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tabStep1, Me.tabStep2, Me.tabStep3, Me.tabStep4})
        '
        'tabStep3
        '
        Me.tabStep3.Controls.Add(Me.pnlemailmetadata)
        Me.tabStep3.Controls.Add(Me.GroupControl7)
        Me.tabStep3.Controls.Add(Me.GroupControl6)
        Me.tabStep3.Controls.Add(Me.btnNext3)
        Me.tabStep3.Controls.Add(Me.btnPrev3)
        Me.tabStep3.Controls.Add(Me.grpfilemap)
        Me.tabStep3.Controls.Add(Me.grpindxsetup)
        Me.tabStep3.Controls.Add(Me.PictureEdit3)
        Me.tabStep3.Name = "tabStep3"
        resources.ApplyResources(Me.tabStep3, "tabStep3")
        '
        'pnlemailmetadata
        '
        Me.pnlemailmetadata.Controls.Add(Me.CHKEMAILMETADATA)
        resources.ApplyResources(Me.pnlemailmetadata, "pnlemailmetadata")
        Me.pnlemailmetadata.Name = "pnlemailmetadata"
        '
        'CHKEMAILMETADATA
        '
        resources.ApplyResources(Me.CHKEMAILMETADATA, "CHKEMAILMETADATA")
        Me.CHKEMAILMETADATA.MenuManager = Me.BarManager1
        Me.CHKEMAILMETADATA.Name = "CHKEMAILMETADATA"
        Me.CHKEMAILMETADATA.Properties.Caption = resources.GetString("CHKEMAILMETADATA.Properties.Caption")
        '
        'BarManager1
        '
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarSubDate, Me.BarButtonItem1, Me.BarSubTime, Me.popbtnHHmmss, Me.popbtnhhmmsstt, Me.popbtnHH, Me.popbtnhh1, Me.popbtnmm1, Me.popbtnss, Me.popbtntt, Me.popbtnDDMMYYYY, Me.popbtnMMDDYYYY, Me.popbtnYYYYMMDD, Me.popbtnJJJ, Me.popbtnYYJJJ, Me.popbtnDD, Me.popbtnDDD, Me.popbtnMM, Me.popbtnMMM, Me.popbtnYY, Me.popbtnYYYY, Me.BarButtonItem20, Me.BarSubIndex, Me.popbtnclear, Me.popbtnFldrSep, Me.btnpopClear, Me.btnpopWildcard, Me.btnpopFoldername, Me.btnpopFilename, Me.BarButtonItem2})
        Me.BarManager1.MaxItemId = 30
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
        'BarSubDate
        '
        resources.ApplyResources(Me.BarSubDate, "BarSubDate")
        Me.BarSubDate.Id = 0
        Me.BarSubDate.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnDDMMYYYY), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnMMDDYYYY), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnYYYYMMDD), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnDD), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnDDD), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnMM), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnMMM), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnYY), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnYYYY)})
        Me.BarSubDate.Name = "BarSubDate"
        '
        'popbtnDDMMYYYY
        '
        resources.ApplyResources(Me.popbtnDDMMYYYY, "popbtnDDMMYYYY")
        Me.popbtnDDMMYYYY.Id = 10
        Me.popbtnDDMMYYYY.Name = "popbtnDDMMYYYY"
        '
        'popbtnMMDDYYYY
        '
        resources.ApplyResources(Me.popbtnMMDDYYYY, "popbtnMMDDYYYY")
        Me.popbtnMMDDYYYY.Id = 11
        Me.popbtnMMDDYYYY.Name = "popbtnMMDDYYYY"
        '
        'popbtnYYYYMMDD
        '
        resources.ApplyResources(Me.popbtnYYYYMMDD, "popbtnYYYYMMDD")
        Me.popbtnYYYYMMDD.Id = 12
        Me.popbtnYYYYMMDD.Name = "popbtnYYYYMMDD"
        '
        'popbtnDD
        '
        resources.ApplyResources(Me.popbtnDD, "popbtnDD")
        Me.popbtnDD.Id = 15
        Me.popbtnDD.Name = "popbtnDD"
        '
        'popbtnDDD
        '
        resources.ApplyResources(Me.popbtnDDD, "popbtnDDD")
        Me.popbtnDDD.Id = 16
        Me.popbtnDDD.Name = "popbtnDDD"
        '
        'popbtnMM
        '
        resources.ApplyResources(Me.popbtnMM, "popbtnMM")
        Me.popbtnMM.Id = 17
        Me.popbtnMM.Name = "popbtnMM"
        '
        'popbtnMMM
        '
        resources.ApplyResources(Me.popbtnMMM, "popbtnMMM")
        Me.popbtnMMM.Id = 18
        Me.popbtnMMM.Name = "popbtnMMM"
        '
        'popbtnYY
        '
        resources.ApplyResources(Me.popbtnYY, "popbtnYY")
        Me.popbtnYY.Id = 19
        Me.popbtnYY.Name = "popbtnYY"
        '
        'popbtnYYYY
        '
        resources.ApplyResources(Me.popbtnYYYY, "popbtnYYYY")
        Me.popbtnYYYY.Id = 20
        Me.popbtnYYYY.Name = "popbtnYYYY"
        '
        'BarButtonItem1
        '
        resources.ApplyResources(Me.BarButtonItem1, "BarButtonItem1")
        Me.BarButtonItem1.Id = 1
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'BarSubTime
        '
        resources.ApplyResources(Me.BarSubTime, "BarSubTime")
        Me.BarSubTime.Id = 2
        Me.BarSubTime.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnHHmmss), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnhhmmsstt), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnHH), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnhh1), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnmm1), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnss), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtntt)})
        Me.BarSubTime.Name = "BarSubTime"
        '
        'popbtnHHmmss
        '
        resources.ApplyResources(Me.popbtnHHmmss, "popbtnHHmmss")
        Me.popbtnHHmmss.Id = 3
        Me.popbtnHHmmss.Name = "popbtnHHmmss"
        '
        'popbtnhhmmsstt
        '
        resources.ApplyResources(Me.popbtnhhmmsstt, "popbtnhhmmsstt")
        Me.popbtnhhmmsstt.Id = 4
        Me.popbtnhhmmsstt.Name = "popbtnhhmmsstt"
        '
        'popbtnHH
        '
        resources.ApplyResources(Me.popbtnHH, "popbtnHH")
        Me.popbtnHH.Id = 5
        Me.popbtnHH.Name = "popbtnHH"
        '
        'popbtnhh1
        '
        resources.ApplyResources(Me.popbtnhh1, "popbtnhh1")
        Me.popbtnhh1.Id = 6
        Me.popbtnhh1.Name = "popbtnhh1"
        '
        'popbtnmm1
        '
        resources.ApplyResources(Me.popbtnmm1, "popbtnmm1")
        Me.popbtnmm1.Id = 7
        Me.popbtnmm1.Name = "popbtnmm1"
        '
        'popbtnss
        '
        resources.ApplyResources(Me.popbtnss, "popbtnss")
        Me.popbtnss.Id = 8
        Me.popbtnss.Name = "popbtnss"
        '
        'popbtntt
        '
        resources.ApplyResources(Me.popbtntt, "popbtntt")
        Me.popbtntt.Id = 9
        Me.popbtntt.Name = "popbtntt"
        '
        'popbtnJJJ
        '
        resources.ApplyResources(Me.popbtnJJJ, "popbtnJJJ")
        Me.popbtnJJJ.Id = 13
        Me.popbtnJJJ.Name = "popbtnJJJ"
        '
        'popbtnYYJJJ
        '
        resources.ApplyResources(Me.popbtnYYJJJ, "popbtnYYJJJ")
        Me.popbtnYYJJJ.Id = 14
        Me.popbtnYYJJJ.Name = "popbtnYYJJJ"
        '
        'BarButtonItem20
        '
        resources.ApplyResources(Me.BarButtonItem20, "BarButtonItem20")
        Me.BarButtonItem20.Id = 21
        Me.BarButtonItem20.Name = "BarButtonItem20"
        '
        'BarSubIndex
        '
        resources.ApplyResources(Me.BarSubIndex, "BarSubIndex")
        Me.BarSubIndex.Id = 22
        Me.BarSubIndex.Name = "BarSubIndex"
        '
        'popbtnclear
        '
        resources.ApplyResources(Me.popbtnclear, "popbtnclear")
        Me.popbtnclear.Id = 23
        Me.popbtnclear.Name = "popbtnclear"
        '
        'popbtnFldrSep
        '
        resources.ApplyResources(Me.popbtnFldrSep, "popbtnFldrSep")
        Me.popbtnFldrSep.Id = 24
        Me.popbtnFldrSep.Name = "popbtnFldrSep"
        '
        'btnpopClear
        '
        resources.ApplyResources(Me.btnpopClear, "btnpopClear")
        Me.btnpopClear.Id = 25
        Me.btnpopClear.Name = "btnpopClear"
        '
        'btnpopWildcard
        '
        resources.ApplyResources(Me.btnpopWildcard, "btnpopWildcard")
        Me.btnpopWildcard.Id = 26
        Me.btnpopWildcard.Name = "btnpopWildcard"
        '
        'btnpopFoldername
        '
        resources.ApplyResources(Me.btnpopFoldername, "btnpopFoldername")
        Me.btnpopFoldername.Id = 27
        Me.btnpopFoldername.Name = "btnpopFoldername"
        '
        'btnpopFilename
        '
        resources.ApplyResources(Me.btnpopFilename, "btnpopFilename")
        Me.btnpopFilename.Enabled = False
        Me.btnpopFilename.Id = 28
        Me.btnpopFilename.Name = "btnpopFilename"
        '
        'BarButtonItem2
        '
        resources.ApplyResources(Me.BarButtonItem2, "BarButtonItem2")
        Me.BarButtonItem2.Id = 29
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'GroupControl7
        '
        Me.GroupControl7.AllowHtmlText = True
        Me.GroupControl7.Controls.Add(Me.LabelControl18)
        Me.GroupControl7.Controls.Add(Me.txtfilter)
        Me.GroupControl7.Controls.Add(Me.LabelControl7)
        resources.ApplyResources(Me.GroupControl7, "GroupControl7")
        Me.GroupControl7.Name = "GroupControl7"
        '
        'LabelControl18
        '
        Me.LabelControl18.AllowHtmlString = True
        Me.LabelControl18.Appearance.ForeColor = System.Drawing.Color.DimGray
        Me.LabelControl18.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.LabelControl18, "LabelControl18")
        Me.LabelControl18.Name = "LabelControl18"
        '
        'txtfilter
        '
        resources.ApplyResources(Me.txtfilter, "txtfilter")
        Me.txtfilter.MenuManager = Me.BarManager1
        Me.txtfilter.Name = "txtfilter"
        Me.txtfilter.Properties.Appearance.Font = CType(resources.GetObject("txtfilter.Properties.Appearance.Font"), System.Drawing.Font)
        Me.txtfilter.Properties.Appearance.ForeColor = System.Drawing.Color.LightGray
        Me.txtfilter.Properties.Appearance.Options.UseFont = True
        Me.txtfilter.Properties.Appearance.Options.UseForeColor = True
        '
        'LabelControl7
        '
        resources.ApplyResources(Me.LabelControl7, "LabelControl7")
        Me.LabelControl7.Name = "LabelControl7"
        '
        'GroupControl6
        '
        Me.GroupControl6.AllowHtmlText = True
        Me.GroupControl6.Controls.Add(Me.rdgCapture_Type)
        Me.GroupControl6.Controls.Add(Me.LabelControl15)
        resources.ApplyResources(Me.GroupControl6, "GroupControl6")
        Me.GroupControl6.Name = "GroupControl6"
        '
        'rdgCapture_Type
        '
        resources.ApplyResources(Me.rdgCapture_Type, "rdgCapture_Type")
        Me.rdgCapture_Type.MenuManager = Me.BarManager1
        Me.rdgCapture_Type.Name = "rdgCapture_Type"
        Me.rdgCapture_Type.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdgCapture_Type.Properties.Appearance.Options.UseBackColor = True
        Me.rdgCapture_Type.Properties.Appearance.Options.UseTextOptions = True
        Me.rdgCapture_Type.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.rdgCapture_Type.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdgCapture_Type.Properties.ColumnIndent = 0
        Me.rdgCapture_Type.Properties.Columns = 3
        Me.rdgCapture_Type.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgCapture_Type.Properties.Items"), resources.GetString("rdgCapture_Type.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgCapture_Type.Properties.Items2"), resources.GetString("rdgCapture_Type.Properties.Items3")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgCapture_Type.Properties.Items4"), resources.GetString("rdgCapture_Type.Properties.Items5"))})
        Me.rdgCapture_Type.Properties.Padding = New System.Windows.Forms.Padding(2)
        '
        'LabelControl15
        '
        resources.ApplyResources(Me.LabelControl15, "LabelControl15")
        Me.LabelControl15.Name = "LabelControl15"
        '
        'btnNext3
        '
        resources.ApplyResources(Me.btnNext3, "btnNext3")
        Me.btnNext3.Name = "btnNext3"
        '
        'btnPrev3
        '
        resources.ApplyResources(Me.btnPrev3, "btnPrev3")
        Me.btnPrev3.Name = "btnPrev3"
        '
        'grpfilemap
        '
        Me.grpfilemap.AllowHtmlText = True
        Me.grpfilemap.Controls.Add(Me.LabelControl17)
        Me.grpfilemap.Controls.Add(Me.txtcapturedpath)
        Me.grpfilemap.Controls.Add(Me.LabelControl16)
        Me.grpfilemap.Controls.Add(Me.cmbFieldNames)
        Me.grpfilemap.Controls.Add(Me.LabelControl4)
        resources.ApplyResources(Me.grpfilemap, "grpfilemap")
        Me.grpfilemap.Name = "grpfilemap"
        '
        'LabelControl17
        '
        Me.LabelControl17.AllowHtmlString = True
        Me.LabelControl17.Appearance.ForeColor = System.Drawing.Color.DimGray
        Me.LabelControl17.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.LabelControl17, "LabelControl17")
        Me.LabelControl17.Name = "LabelControl17"
        '
        'txtcapturedpath
        '
        resources.ApplyResources(Me.txtcapturedpath, "txtcapturedpath")
        Me.txtcapturedpath.MenuManager = Me.BarManager1
        Me.txtcapturedpath.Name = "txtcapturedpath"
        '
        'LabelControl16
        '
        resources.ApplyResources(Me.LabelControl16, "LabelControl16")
        Me.LabelControl16.Name = "LabelControl16"
        '
        'cmbFieldNames
        '
        resources.ApplyResources(Me.cmbFieldNames, "cmbFieldNames")
        Me.cmbFieldNames.Name = "cmbFieldNames"
        Me.cmbFieldNames.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbFieldNames.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'LabelControl4
        '
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Name = "LabelControl4"
        '
        'grpindxsetup
        '
        Me.grpindxsetup.AppearanceCaption.Font = CType(resources.GetObject("grpindxsetup.AppearanceCaption.Font"), System.Drawing.Font)
        Me.grpindxsetup.AppearanceCaption.Options.UseFont = True
        Me.grpindxsetup.Controls.Add(Me.cmbEncrption)
        Me.grpindxsetup.Controls.Add(Me.LabelControl19)
        Me.grpindxsetup.Controls.Add(Me.btnIndexFileName)
        Me.grpindxsetup.Controls.Add(Me.LabelControl8)
        Me.grpindxsetup.Controls.Add(Me.chkImprtIndx)
        Me.grpindxsetup.Controls.Add(Me.txtFilename)
        Me.grpindxsetup.Controls.Add(Me.rdgIndxFile)
        Me.grpindxsetup.Controls.Add(Me.lkpFileformat)
        Me.grpindxsetup.Controls.Add(Me.btnBrowseIndexFile)
        Me.grpindxsetup.Controls.Add(Me.LabelControl3)
        Me.grpindxsetup.Controls.Add(Me.LabelControl1)
        resources.ApplyResources(Me.grpindxsetup, "grpindxsetup")
        Me.grpindxsetup.Name = "grpindxsetup"
        '
        'cmbEncrption
        '
        resources.ApplyResources(Me.cmbEncrption, "cmbEncrption")
        Me.cmbEncrption.MenuManager = Me.BarManager1
        Me.cmbEncrption.Name = "cmbEncrption"
        Me.cmbEncrption.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbEncrption.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbEncrption.Properties.Items.AddRange(New Object() {resources.GetString("cmbEncrption.Properties.Items"), resources.GetString("cmbEncrption.Properties.Items1"), resources.GetString("cmbEncrption.Properties.Items2")})
        '
        'LabelControl19
        '
        resources.ApplyResources(Me.LabelControl19, "LabelControl19")
        Me.LabelControl19.Name = "LabelControl19"
        '
        'btnIndexFileName
        '
        Me.btnIndexFileName.DropDownControl = Me.PopupMenu2
        resources.ApplyResources(Me.btnIndexFileName, "btnIndexFileName")
        Me.btnIndexFileName.MenuManager = Me.BarManager1
        Me.btnIndexFileName.Name = "btnIndexFileName"
        '
        'PopupMenu2
        '
        Me.PopupMenu2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnpopClear), New DevExpress.XtraBars.LinkPersistInfo(Me.btnpopWildcard), New DevExpress.XtraBars.LinkPersistInfo(Me.btnpopFoldername), New DevExpress.XtraBars.LinkPersistInfo(Me.btnpopFilename)})
        Me.PopupMenu2.Manager = Me.BarManager1
        Me.PopupMenu2.Name = "PopupMenu2"
        '
        'LabelControl8
        '
        resources.ApplyResources(Me.LabelControl8, "LabelControl8")
        Me.LabelControl8.Name = "LabelControl8"
        '
        'chkImprtIndx
        '
        resources.ApplyResources(Me.chkImprtIndx, "chkImprtIndx")
        Me.chkImprtIndx.Name = "chkImprtIndx"
        Me.chkImprtIndx.Properties.Caption = resources.GetString("chkImprtIndx.Properties.Caption")
        '
        'txtFilename
        '
        resources.ApplyResources(Me.txtFilename, "txtFilename")
        Me.txtFilename.Name = "txtFilename"
        Me.txtFilename.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtFilename.Properties.Appearance.BackColor2 = CType(resources.GetObject("txtFilename.Properties.Appearance.BackColor2"), System.Drawing.Color)
        Me.txtFilename.Properties.Appearance.BorderColor = System.Drawing.Color.Transparent
        Me.txtFilename.Properties.Appearance.Font = CType(resources.GetObject("txtFilename.Properties.Appearance.Font"), System.Drawing.Font)
        Me.txtFilename.Properties.Appearance.ForeColor = System.Drawing.Color.LightGray
        Me.txtFilename.Properties.Appearance.Options.UseBackColor = True
        Me.txtFilename.Properties.Appearance.Options.UseBorderColor = True
        Me.txtFilename.Properties.Appearance.Options.UseFont = True
        Me.txtFilename.Properties.Appearance.Options.UseForeColor = True
        Me.txtFilename.Properties.AppearanceDisabled.BackColor = System.Drawing.Color.Transparent
        Me.txtFilename.Properties.AppearanceDisabled.BackColor2 = CType(resources.GetObject("txtFilename.Properties.AppearanceDisabled.BackColor2"), System.Drawing.Color)
        Me.txtFilename.Properties.AppearanceDisabled.BorderColor = System.Drawing.Color.Transparent
        Me.txtFilename.Properties.AppearanceDisabled.Options.UseBackColor = True
        Me.txtFilename.Properties.AppearanceDisabled.Options.UseBorderColor = True
        '
        'rdgIndxFile
        '
        resources.ApplyResources(Me.rdgIndxFile, "rdgIndxFile")
        Me.rdgIndxFile.Name = "rdgIndxFile"
        Me.rdgIndxFile.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdgIndxFile.Properties.Appearance.Options.UseBackColor = True
        Me.rdgIndxFile.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdgIndxFile.Properties.Columns = 3
        Me.rdgIndxFile.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgIndxFile.Properties.Items"), resources.GetString("rdgIndxFile.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgIndxFile.Properties.Items2"), resources.GetString("rdgIndxFile.Properties.Items3")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgIndxFile.Properties.Items4"), resources.GetString("rdgIndxFile.Properties.Items5"))})
        '
        'lkpFileformat
        '
        resources.ApplyResources(Me.lkpFileformat, "lkpFileformat")
        Me.lkpFileformat.Name = "lkpFileformat"
        Me.lkpFileformat.Properties.CloseUpKey = New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None)
        Me.lkpFileformat.Properties.NullText = resources.GetString("lkpFileformat.Properties.NullText")
        Me.lkpFileformat.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.Never
        Me.lkpFileformat.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'btnBrowseIndexFile
        '
        resources.ApplyResources(Me.btnBrowseIndexFile, "btnBrowseIndexFile")
        Me.btnBrowseIndexFile.Name = "btnBrowseIndexFile"
        Me.btnBrowseIndexFile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.btnBrowseIndexFile.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'PictureEdit3
        '
        Me.PictureEdit3.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.PictureEdit3, "PictureEdit3")
        Me.PictureEdit3.Name = "PictureEdit3"
        Me.PictureEdit3.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit3.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit3.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit3.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'tabStep1
        '
        Me.tabStep1.Controls.Add(Me.grpDestOpt)
        Me.tabStep1.Controls.Add(Me.PictureEdit2)
        Me.tabStep1.Controls.Add(Me.btnCancel)
        Me.tabStep1.Controls.Add(Me.btnNext)
        Me.tabStep1.Controls.Add(Me.grpImportOpt)
        Me.tabStep1.Controls.Add(Me.grpSource)
        Me.tabStep1.Name = "tabStep1"
        resources.ApplyResources(Me.tabStep1, "tabStep1")
        '
        'grpDestOpt
        '
        Me.grpDestOpt.AllowHtmlText = True
        Me.grpDestOpt.Controls.Add(Me.txtLocation)
        Me.grpDestOpt.Controls.Add(Me.RbtnDestOpt)
        Me.grpDestOpt.Controls.Add(Me.cmdBrowse)
        resources.ApplyResources(Me.grpDestOpt, "grpDestOpt")
        Me.grpDestOpt.Name = "grpDestOpt"
        '
        'txtLocation
        '
        resources.ApplyResources(Me.txtLocation, "txtLocation")
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Properties.Appearance.BackColor = System.Drawing.Color.Gainsboro
        Me.txtLocation.Properties.Appearance.Options.UseBackColor = True
        Me.txtLocation.Properties.MaxLength = 500
        '
        'RbtnDestOpt
        '
        resources.ApplyResources(Me.RbtnDestOpt, "RbtnDestOpt")
        Me.RbtnDestOpt.Name = "RbtnDestOpt"
        Me.RbtnDestOpt.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RbtnDestOpt.Properties.Appearance.Options.UseBackColor = True
        Me.RbtnDestOpt.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RbtnDestOpt.Properties.Columns = 2
        Me.RbtnDestOpt.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("RbtnDestOpt.Properties.Items"), resources.GetString("RbtnDestOpt.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("RbtnDestOpt.Properties.Items2"), resources.GetString("RbtnDestOpt.Properties.Items3"))})
        '
        'cmdBrowse
        '
        resources.ApplyResources(Me.cmdBrowse, "cmdBrowse")
        Me.cmdBrowse.Name = "cmdBrowse"
        '
        'PictureEdit2
        '
        resources.ApplyResources(Me.PictureEdit2, "PictureEdit2")
        Me.PictureEdit2.Name = "PictureEdit2"
        Me.PictureEdit2.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit2.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit2.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.Name = "btnNext"
        '
        'grpImportOpt
        '
        Me.grpImportOpt.AllowHtmlText = True
        Me.grpImportOpt.Controls.Add(Me.spnMinutes)
        Me.grpImportOpt.Controls.Add(Me.Label3)
        Me.grpImportOpt.Controls.Add(Me.PanelControl1)
        Me.grpImportOpt.Controls.Add(Me.chkOrgDate)
        Me.grpImportOpt.Controls.Add(Me.Label2)
        Me.grpImportOpt.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.grpImportOpt, "grpImportOpt")
        Me.grpImportOpt.Name = "grpImportOpt"
        '
        'spnMinutes
        '
        resources.ApplyResources(Me.spnMinutes, "spnMinutes")
        Me.spnMinutes.Name = "spnMinutes"
        Me.spnMinutes.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spnMinutes.Properties.IsFloatValue = False
        Me.spnMinutes.Properties.Mask.EditMask = resources.GetString("spnMinutes.Properties.Mask.EditMask")
        Me.spnMinutes.Properties.MaxValue = New Decimal(New Integer() {1440, 0, 0, 0})
        Me.spnMinutes.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.rbtnWFOption)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'rbtnWFOption
        '
        resources.ApplyResources(Me.rbtnWFOption, "rbtnWFOption")
        Me.rbtnWFOption.Name = "rbtnWFOption"
        Me.rbtnWFOption.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rbtnWFOption.Properties.Appearance.Options.UseBackColor = True
        Me.rbtnWFOption.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rbtnWFOption.Properties.Columns = 1
        Me.rbtnWFOption.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rbtnWFOption.Properties.Items"), resources.GetString("rbtnWFOption.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rbtnWFOption.Properties.Items2"), resources.GetString("rbtnWFOption.Properties.Items3")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rbtnWFOption.Properties.Items4"), resources.GetString("rbtnWFOption.Properties.Items5"))})
        '
        'chkOrgDate
        '
        resources.ApplyResources(Me.chkOrgDate, "chkOrgDate")
        Me.chkOrgDate.Name = "chkOrgDate"
        Me.chkOrgDate.Properties.Caption = resources.GetString("chkOrgDate.Properties.Caption")
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'grpSource
        '
        Me.grpSource.AllowHtmlText = True
        Me.grpSource.Controls.Add(Me.chkIncludeSubFolder)
        Me.grpSource.Controls.Add(Me.btnBrowse)
        Me.grpSource.Controls.Add(Me.txtwatchfolderpath)
        Me.grpSource.Controls.Add(Me.LabelControl2)
        Me.grpSource.Controls.Add(Me.txtName)
        Me.grpSource.Controls.Add(Me.lblDesc)
        resources.ApplyResources(Me.grpSource, "grpSource")
        Me.grpSource.Name = "grpSource"
        '
        'chkIncludeSubFolder
        '
        resources.ApplyResources(Me.chkIncludeSubFolder, "chkIncludeSubFolder")
        Me.chkIncludeSubFolder.Name = "chkIncludeSubFolder"
        Me.chkIncludeSubFolder.Properties.Caption = resources.GetString("chkIncludeSubFolder.Properties.Caption")
        '
        'btnBrowse
        '
        resources.ApplyResources(Me.btnBrowse, "btnBrowse")
        Me.btnBrowse.Name = "btnBrowse"
        '
        'txtwatchfolderpath
        '
        resources.ApplyResources(Me.txtwatchfolderpath, "txtwatchfolderpath")
        Me.txtwatchfolderpath.Name = "txtwatchfolderpath"
        Me.txtwatchfolderpath.Properties.MaxLength = 255
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'txtName
        '
        resources.ApplyResources(Me.txtName, "txtName")
        Me.txtName.Name = "txtName"
        Me.txtName.Properties.MaxLength = 150
        '
        'lblDesc
        '
        resources.ApplyResources(Me.lblDesc, "lblDesc")
        Me.lblDesc.Name = "lblDesc"
        '
        'tabStep2
        '
        Me.tabStep2.Controls.Add(Me.grpOwner)
        Me.tabStep2.Controls.Add(Me.PictureEdit1)
        Me.tabStep2.Controls.Add(Me.btnFinish)
        Me.tabStep2.Controls.Add(Me.btnCancel2)
        Me.tabStep2.Controls.Add(Me.btnPrevious)
        Me.tabStep2.Controls.Add(Me.grpAllowed)
        Me.tabStep2.Controls.Add(Me.grpMetadata)
        Me.tabStep2.Name = "tabStep2"
        resources.ApplyResources(Me.tabStep2, "tabStep2")
        '
        'grpOwner
        '
        Me.grpOwner.AllowHtmlText = True
        Me.grpOwner.Controls.Add(Me.LkpUsers)
        Me.grpOwner.Controls.Add(Me.lblFileOwner)
        resources.ApplyResources(Me.grpOwner, "grpOwner")
        Me.grpOwner.Name = "grpOwner"
        '
        'LkpUsers
        '
        resources.ApplyResources(Me.LkpUsers, "LkpUsers")
        Me.LkpUsers.Name = "LkpUsers"
        Me.LkpUsers.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("LkpUsers.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.LkpUsers.Properties.NullText = resources.GetString("LkpUsers.Properties.NullText")
        Me.LkpUsers.Properties.ShowHeader = False
        Me.LkpUsers.Properties.ShowLines = False
        Me.LkpUsers.Properties.SortColumnIndex = 1
        '
        'lblFileOwner
        '
        Me.lblFileOwner.Appearance.Options.UseTextOptions = True
        Me.lblFileOwner.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        resources.ApplyResources(Me.lblFileOwner, "lblFileOwner")
        Me.lblFileOwner.Name = "lblFileOwner"
        '
        'PictureEdit1
        '
        resources.ApplyResources(Me.PictureEdit1, "PictureEdit1")
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit1.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'btnFinish
        '
        resources.ApplyResources(Me.btnFinish, "btnFinish")
        Me.btnFinish.Name = "btnFinish"
        '
        'btnCancel2
        '
        resources.ApplyResources(Me.btnCancel2, "btnCancel2")
        Me.btnCancel2.Name = "btnCancel2"
        '
        'btnPrevious
        '
        resources.ApplyResources(Me.btnPrevious, "btnPrevious")
        Me.btnPrevious.Name = "btnPrevious"
        '
        'grpAllowed
        '
        Me.grpAllowed.AllowHtmlText = True
        Me.grpAllowed.Controls.Add(Me.lstAssignUser)
        Me.grpAllowed.Controls.Add(Me.lblAuser)
        Me.grpAllowed.Controls.Add(Me.btnRemoveUser)
        Me.grpAllowed.Controls.Add(Me.btnAddUser)
        Me.grpAllowed.Controls.Add(Me.tabctrlUG)
        Me.grpAllowed.Controls.Add(Me.LabelControl6)
        resources.ApplyResources(Me.grpAllowed, "grpAllowed")
        Me.grpAllowed.Name = "grpAllowed"
        '
        'lstAssignUser
        '
        Me.lstAssignUser.ItemHeight = 18
        resources.ApplyResources(Me.lstAssignUser, "lstAssignUser")
        Me.lstAssignUser.Name = "lstAssignUser"
        '
        'lblAuser
        '
        resources.ApplyResources(Me.lblAuser, "lblAuser")
        Me.lblAuser.Name = "lblAuser"
        '
        'btnRemoveUser
        '
        Me.btnRemoveUser.Appearance.ForeColor = System.Drawing.Color.Black
        Me.btnRemoveUser.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.btnRemoveUser, "btnRemoveUser")
        Me.btnRemoveUser.Name = "btnRemoveUser"
        '
        'btnAddUser
        '
        Me.btnAddUser.Appearance.ForeColor = System.Drawing.Color.Black
        Me.btnAddUser.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.btnAddUser, "btnAddUser")
        Me.btnAddUser.Name = "btnAddUser"
        '
        'tabctrlUG
        '
        Me.tabctrlUG.Appearance.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabctrlUG.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.tabctrlUG, "tabctrlUG")
        Me.tabctrlUG.Name = "tabctrlUG"
        Me.tabctrlUG.SelectedTabPage = Me.tabGroup
        Me.tabctrlUG.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tabUser, Me.tabGroup})
        '
        'tabGroup
        '
        Me.tabGroup.Controls.Add(Me.ilbxGroup)
        Me.tabGroup.Name = "tabGroup"
        resources.ApplyResources(Me.tabGroup, "tabGroup")
        '
        'ilbxGroup
        '
        resources.ApplyResources(Me.ilbxGroup, "ilbxGroup")
        Me.ilbxGroup.ItemHeight = 18
        Me.ilbxGroup.Name = "ilbxGroup"
        '
        'tabUser
        '
        Me.tabUser.Appearance.PageClient.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabUser.Appearance.PageClient.Options.UseBackColor = True
        Me.tabUser.Controls.Add(Me.ilbxUser)
        Me.tabUser.Name = "tabUser"
        resources.ApplyResources(Me.tabUser, "tabUser")
        '
        'ilbxUser
        '
        resources.ApplyResources(Me.ilbxUser, "ilbxUser")
        Me.ilbxUser.ItemHeight = 18
        Me.ilbxUser.Name = "ilbxUser"
        '
        'LabelControl6
        '
        resources.ApplyResources(Me.LabelControl6, "LabelControl6")
        Me.LabelControl6.Name = "LabelControl6"
        '
        'grpMetadata
        '
        Me.grpMetadata.AllowHtmlText = True
        Me.grpMetadata.Controls.Add(Me.grdProperty)
        Me.grpMetadata.Controls.Add(Me.btnDelete)
        Me.grpMetadata.Controls.Add(Me.btnAdd)
        Me.grpMetadata.Controls.Add(Me.lblFileDesc)
        Me.grpMetadata.Controls.Add(Me.txtFileDesc)
        Me.grpMetadata.Controls.Add(Me.LabelControl5)
        resources.ApplyResources(Me.grpMetadata, "grpMetadata")
        Me.grpMetadata.Name = "grpMetadata"
        '
        'grdProperty
        '
        resources.ApplyResources(Me.grdProperty, "grdProperty")
        Me.grdProperty.MainView = Me.gvProperty
        Me.grdProperty.Name = "grdProperty"
        Me.grdProperty.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvProperty, Me.GridView2})
        '
        'gvProperty
        '
        Me.gvProperty.GridControl = Me.grdProperty
        Me.gvProperty.Name = "gvProperty"
        Me.gvProperty.OptionsCustomization.AllowColumnMoving = False
        Me.gvProperty.OptionsCustomization.AllowGroup = False
        Me.gvProperty.OptionsView.ShowGroupPanel = False
        Me.gvProperty.OptionsView.ShowIndicator = False
        '
        'GridView2
        '
        Me.GridView2.GridControl = Me.grdProperty
        Me.GridView2.Name = "GridView2"
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        '
        'lblFileDesc
        '
        resources.ApplyResources(Me.lblFileDesc, "lblFileDesc")
        Me.lblFileDesc.Name = "lblFileDesc"
        '
        'txtFileDesc
        '
        resources.ApplyResources(Me.txtFileDesc, "txtFileDesc")
        Me.txtFileDesc.Name = "txtFileDesc"
        Me.txtFileDesc.Properties.MaxLength = 500
        '
        'LabelControl5
        '
        resources.ApplyResources(Me.LabelControl5, "LabelControl5")
        Me.LabelControl5.Name = "LabelControl5"
        '
        'tabStep4
        '
        Me.tabStep4.Controls.Add(Me.GroupControl5)
        Me.tabStep4.Controls.Add(Me.btnFinish_Adv)
        Me.tabStep4.Controls.Add(Me.btncancel3)
        Me.tabStep4.Controls.Add(Me.btnPrev4)
        Me.tabStep4.Controls.Add(Me.GroupControl4)
        Me.tabStep4.Controls.Add(Me.GroupControl3)
        Me.tabStep4.Controls.Add(Me.PictureEdit4)
        Me.tabStep4.Name = "tabStep4"
        resources.ApplyResources(Me.tabStep4, "tabStep4")
        '
        'GroupControl5
        '
        Me.GroupControl5.AllowHtmlText = True
        Me.GroupControl5.Controls.Add(Me.HypStaticValues)
        Me.GroupControl5.Controls.Add(Me.txtValSep)
        Me.GroupControl5.Controls.Add(Me.chkValSep)
        Me.GroupControl5.Controls.Add(Me.LabelControl20)
        Me.GroupControl5.Controls.Add(Me.lkpProfile)
        Me.GroupControl5.Controls.Add(Me.gdIndexMapped)
        resources.ApplyResources(Me.GroupControl5, "GroupControl5")
        Me.GroupControl5.Name = "GroupControl5"
        '
        'HypStaticValues
        '
        resources.ApplyResources(Me.HypStaticValues, "HypStaticValues")
        Me.HypStaticValues.MenuManager = Me.BarManager1
        Me.HypStaticValues.Name = "HypStaticValues"
        Me.HypStaticValues.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HypStaticValues.Properties.Appearance.Options.UseBackColor = True
        Me.HypStaticValues.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'txtValSep
        '
        resources.ApplyResources(Me.txtValSep, "txtValSep")
        Me.txtValSep.Name = "txtValSep"
        Me.txtValSep.Properties.MaxLength = 1
        '
        'chkValSep
        '
        resources.ApplyResources(Me.chkValSep, "chkValSep")
        Me.chkValSep.Name = "chkValSep"
        Me.chkValSep.Properties.Caption = resources.GetString("chkValSep.Properties.Caption")
        '
        'LabelControl20
        '
        resources.ApplyResources(Me.LabelControl20, "LabelControl20")
        Me.LabelControl20.Name = "LabelControl20"
        '
        'lkpProfile
        '
        resources.ApplyResources(Me.lkpProfile, "lkpProfile")
        Me.lkpProfile.MenuManager = Me.BarManager1
        Me.lkpProfile.Name = "lkpProfile"
        Me.lkpProfile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpProfile.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpProfile.Properties.NullText = resources.GetString("lkpProfile.Properties.NullText")
        '
        'gdIndexMapped
        '
        resources.ApplyResources(Me.gdIndexMapped, "gdIndexMapped")
        Me.gdIndexMapped.MainView = Me.gvIndexMapped
        Me.gdIndexMapped.Name = "gdIndexMapped"
        Me.gdIndexMapped.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvIndexMapped})
        '
        'gvIndexMapped
        '
        Me.gvIndexMapped.GridControl = Me.gdIndexMapped
        Me.gvIndexMapped.Name = "gvIndexMapped"
        Me.gvIndexMapped.OptionsCustomization.AllowColumnMoving = False
        Me.gvIndexMapped.OptionsCustomization.AllowFilter = False
        Me.gvIndexMapped.OptionsCustomization.AllowGroup = False
        Me.gvIndexMapped.OptionsCustomization.AllowQuickHideColumns = False
        Me.gvIndexMapped.OptionsCustomization.AllowSort = False
        Me.gvIndexMapped.OptionsDetail.ShowDetailTabs = False
        Me.gvIndexMapped.OptionsMenu.EnableColumnMenu = False
        Me.gvIndexMapped.OptionsMenu.EnableFooterMenu = False
        Me.gvIndexMapped.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvIndexMapped.OptionsView.ShowDetailButtons = False
        Me.gvIndexMapped.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.gvIndexMapped.OptionsView.ShowGroupPanel = False
        Me.gvIndexMapped.OptionsView.ShowIndicator = False
        '
        'btnFinish_Adv
        '
        resources.ApplyResources(Me.btnFinish_Adv, "btnFinish_Adv")
        Me.btnFinish_Adv.Name = "btnFinish_Adv"
        '
        'btncancel3
        '
        resources.ApplyResources(Me.btncancel3, "btncancel3")
        Me.btncancel3.Name = "btncancel3"
        '
        'btnPrev4
        '
        resources.ApplyResources(Me.btnPrev4, "btnPrev4")
        Me.btnPrev4.Name = "btnPrev4"
        '
        'GroupControl4
        '
        Me.GroupControl4.AllowHtmlText = True
        Me.GroupControl4.Controls.Add(Me.lkpuser_adv)
        Me.GroupControl4.Controls.Add(Me.LabelControl13)
        Me.GroupControl4.Controls.Add(Me.chkConverttoPDF)
        resources.ApplyResources(Me.GroupControl4, "GroupControl4")
        Me.GroupControl4.Name = "GroupControl4"
        '
        'lkpuser_adv
        '
        resources.ApplyResources(Me.lkpuser_adv, "lkpuser_adv")
        Me.lkpuser_adv.Name = "lkpuser_adv"
        Me.lkpuser_adv.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpuser_adv.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpuser_adv.Properties.NullText = resources.GetString("lkpuser_adv.Properties.NullText")
        '
        'LabelControl13
        '
        resources.ApplyResources(Me.LabelControl13, "LabelControl13")
        Me.LabelControl13.Name = "LabelControl13"
        '
        'chkConverttoPDF
        '
        resources.ApplyResources(Me.chkConverttoPDF, "chkConverttoPDF")
        Me.chkConverttoPDF.Name = "chkConverttoPDF"
        Me.chkConverttoPDF.Properties.Caption = resources.GetString("chkConverttoPDF.Properties.Caption")
        '
        'GroupControl3
        '
        Me.GroupControl3.AllowHtmlText = True
        Me.GroupControl3.Controls.Add(Me.LabelControl14)
        Me.GroupControl3.Controls.Add(Me.lblFolderStrucMsg)
        Me.GroupControl3.Controls.Add(Me.chkfirstlvlfldr)
        Me.GroupControl3.Controls.Add(Me.txtFileName_Format)
        Me.GroupControl3.Controls.Add(Me.LabelControl12)
        Me.GroupControl3.Controls.Add(Me.DropDownButton1)
        Me.GroupControl3.Controls.Add(Me.chkMaintainFoldstruc)
        Me.GroupControl3.Controls.Add(Me.txtFolderName_Format)
        Me.GroupControl3.Controls.Add(Me.LabelControl11)
        Me.GroupControl3.Controls.Add(Me.LabelControl10)
        resources.ApplyResources(Me.GroupControl3, "GroupControl3")
        Me.GroupControl3.Name = "GroupControl3"
        '
        'LabelControl14
        '
        Me.LabelControl14.Appearance.BackColor = System.Drawing.Color.White
        Me.LabelControl14.Appearance.Image = CType(resources.GetObject("LabelControl14.Appearance.Image"), System.Drawing.Image)
        Me.LabelControl14.Appearance.Options.UseBackColor = True
        Me.LabelControl14.Appearance.Options.UseImage = True
        resources.ApplyResources(Me.LabelControl14, "LabelControl14")
        Me.LabelControl14.Name = "LabelControl14"
        '
        'lblFolderStrucMsg
        '
        Me.lblFolderStrucMsg.Appearance.BackColor = System.Drawing.Color.White
        Me.lblFolderStrucMsg.Appearance.Image = CType(resources.GetObject("lblFolderStrucMsg.Appearance.Image"), System.Drawing.Image)
        Me.lblFolderStrucMsg.Appearance.Options.UseBackColor = True
        Me.lblFolderStrucMsg.Appearance.Options.UseImage = True
        resources.ApplyResources(Me.lblFolderStrucMsg, "lblFolderStrucMsg")
        Me.lblFolderStrucMsg.Name = "lblFolderStrucMsg"
        '
        'chkfirstlvlfldr
        '
        resources.ApplyResources(Me.chkfirstlvlfldr, "chkfirstlvlfldr")
        Me.chkfirstlvlfldr.MenuManager = Me.BarManager1
        Me.chkfirstlvlfldr.Name = "chkfirstlvlfldr"
        Me.chkfirstlvlfldr.Properties.Caption = resources.GetString("chkfirstlvlfldr.Properties.Caption")
        '
        'txtFileName_Format
        '
        resources.ApplyResources(Me.txtFileName_Format, "txtFileName_Format")
        Me.txtFileName_Format.Name = "txtFileName_Format"
        '
        'LabelControl12
        '
        resources.ApplyResources(Me.LabelControl12, "LabelControl12")
        Me.LabelControl12.Name = "LabelControl12"
        '
        'DropDownButton1
        '
        Me.DropDownButton1.DropDownControl = Me.PopupMenu1
        resources.ApplyResources(Me.DropDownButton1, "DropDownButton1")
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'PopupMenu1
        '
        Me.PopupMenu1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnclear), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnFldrSep), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem2), New DevExpress.XtraBars.LinkPersistInfo(Me.BarSubIndex), New DevExpress.XtraBars.LinkPersistInfo(Me.BarSubDate), New DevExpress.XtraBars.LinkPersistInfo(Me.BarSubTime)})
        Me.PopupMenu1.Manager = Me.BarManager1
        Me.PopupMenu1.Name = "PopupMenu1"
        '
        'chkMaintainFoldstruc
        '
        resources.ApplyResources(Me.chkMaintainFoldstruc, "chkMaintainFoldstruc")
        Me.chkMaintainFoldstruc.Name = "chkMaintainFoldstruc"
        Me.chkMaintainFoldstruc.Properties.Caption = resources.GetString("chkMaintainFoldstruc.Properties.Caption")
        '
        'txtFolderName_Format
        '
        resources.ApplyResources(Me.txtFolderName_Format, "txtFolderName_Format")
        Me.txtFolderName_Format.Name = "txtFolderName_Format"
        '
        'LabelControl11
        '
        resources.ApplyResources(Me.LabelControl11, "LabelControl11")
        Me.LabelControl11.Name = "LabelControl11"
        '
        'LabelControl10
        '
        resources.ApplyResources(Me.LabelControl10, "LabelControl10")
        Me.LabelControl10.Name = "LabelControl10"
        '
        'PictureEdit4
        '
        Me.PictureEdit4.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.PictureEdit4, "PictureEdit4")
        Me.PictureEdit4.Name = "PictureEdit4"
        Me.PictureEdit4.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit4.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit4.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit4.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'frmWatchFolderWizard
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.tcWatchFolder)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWatchFolderWizard"
        CType(Me.tcWatchFolder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcWatchFolder.ResumeLayout(False)
        Me.tabStep3.ResumeLayout(False)
        CType(Me.pnlemailmetadata, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlemailmetadata.ResumeLayout(False)
        CType(Me.CHKEMAILMETADATA.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl7.ResumeLayout(False)
        Me.GroupControl7.PerformLayout()
        CType(Me.txtfilter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl6.ResumeLayout(False)
        Me.GroupControl6.PerformLayout()
        CType(Me.rdgCapture_Type.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpfilemap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpfilemap.ResumeLayout(False)
        Me.grpfilemap.PerformLayout()
        CType(Me.txtcapturedpath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbFieldNames.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpindxsetup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpindxsetup.ResumeLayout(False)
        Me.grpindxsetup.PerformLayout()
        CType(Me.cmbEncrption.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkImprtIndx.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFilename.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdgIndxFile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpFileformat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnBrowseIndexFile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureEdit3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabStep1.ResumeLayout(False)
        CType(Me.grpDestOpt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDestOpt.ResumeLayout(False)
        CType(Me.txtLocation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RbtnDestOpt.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureEdit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpImportOpt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpImportOpt.ResumeLayout(False)
        Me.grpImportOpt.PerformLayout()
        CType(Me.spnMinutes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.rbtnWFOption.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkOrgDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSource.ResumeLayout(False)
        Me.grpSource.PerformLayout()
        CType(Me.chkIncludeSubFolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtwatchfolderpath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabStep2.ResumeLayout(False)
        CType(Me.grpOwner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOwner.ResumeLayout(False)
        CType(Me.LkpUsers.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpAllowed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAllowed.ResumeLayout(False)
        Me.grpAllowed.PerformLayout()
        CType(Me.lstAssignUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabctrlUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabctrlUG.ResumeLayout(False)
        Me.tabGroup.ResumeLayout(False)
        CType(Me.ilbxGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabUser.ResumeLayout(False)
        CType(Me.ilbxUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpMetadata, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMetadata.ResumeLayout(False)
        Me.grpMetadata.PerformLayout()
        CType(Me.grdProperty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvProperty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFileDesc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabStep4.ResumeLayout(False)
        CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl5.ResumeLayout(False)
        Me.GroupControl5.PerformLayout()
        CType(Me.HypStaticValues.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValSep.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkValSep.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gdIndexMapped, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvIndexMapped, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl4.ResumeLayout(False)
        Me.GroupControl4.PerformLayout()
        CType(Me.lkpuser_adv.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkConverttoPDF.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3.ResumeLayout(False)
        Me.GroupControl3.PerformLayout()
        CType(Me.chkfirstlvlfldr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFileName_Format.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkMaintainFoldstruc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFolderName_Format.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureEdit4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
