Partial Class frmSetup
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetup))
        Me.setupWC = New DevExpress.XtraWizard.WizardControl()
        Me.wpBackup = New DevExpress.XtraWizard.WizardPage()
        Me.pnlBackup = New DevExpress.XtraEditors.PanelControl()
        Me.pnlNetworkNote = New DevExpress.XtraEditors.PanelControl()
        Me.lblBackupSet = New DevExpress.XtraEditors.LabelControl()
        Me.lblIncBackup = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl14 = New DevExpress.XtraEditors.LabelControl()
        Me.lblFullBackup = New DevExpress.XtraEditors.LabelControl()
        Me.lblDocsNote = New DevExpress.XtraEditors.LabelControl()
        Me.pnlAuth = New DevExpress.XtraEditors.PanelControl()
        Me.chkSkipBackup = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.txtUserPwd = New DevExpress.XtraEditors.TextEdit()
        Me.lblDocspwd = New DevExpress.XtraEditors.LabelControl()
        Me.txtUserName = New DevExpress.XtraEditors.TextEdit()
        Me.lblDVService = New DevExpress.XtraEditors.LabelControl()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.pnlPath = New DevExpress.XtraEditors.PanelControl()
        Me.txtBacupLocation = New DevExpress.XtraEditors.TextEdit()
        Me.btnDocsBrowse = New DevExpress.XtraEditors.SimpleButton()
        Me.lblDocsLocation = New DevExpress.XtraEditors.LabelControl()
        Me.rgDocsLocation = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.wpdatabase = New DevExpress.XtraWizard.WizardPage()
        Me.pnlExistanceInstance = New DevExpress.XtraEditors.PanelControl()
        Me.txtDBUser = New DevExpress.XtraEditors.TextEdit()
        Me.lblUserName = New DevExpress.XtraEditors.LabelControl()
        Me.pnlFileStreamInfo = New DevExpress.XtraEditors.PanelControl()
        Me.lblFileStreamNote = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl()
        Me.txtReDOCSSApwd = New DevExpress.XtraEditors.TextEdit()
        Me.txtDOCSSApwd = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl13 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl11 = New DevExpress.XtraEditors.LabelControl()
        Me.hyVerifyPwd = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.ledatabase = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.gvleDatabase = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblDB = New DevExpress.XtraEditors.LabelControl()
        Me.hlGetInstance = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.pnlExistInstanceNote = New DevExpress.XtraEditors.PanelControl()
        Me.peNote = New DevExpress.XtraEditors.PictureEdit()
        Me.lblExistInstance = New DevExpress.XtraEditors.LabelControl()
        Me.hlSAValidate = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.lblPwd = New DevExpress.XtraEditors.LabelControl()
        Me.txtpwd = New DevExpress.XtraEditors.TextEdit()
        Me.lblsqlName = New DevExpress.XtraEditors.LabelControl()
        Me.txtInstanceName = New DevExpress.XtraEditors.TextEdit()
        Me.lblInstanceName = New DevExpress.XtraEditors.LabelControl()
        Me.rgdatabaseExistInstance = New DevExpress.XtraEditors.RadioGroup()
        Me.lbldbOption = New DevExpress.XtraEditors.LabelControl()
        Me.rgdatabaseMelranexInstance = New DevExpress.XtraEditors.RadioGroup()
        Me.pnlSA = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.txtDocsLoc = New DevExpress.XtraEditors.TextEdit()
        Me.ToolTipPassord = New DevExpress.Utils.ToolTipController(Me.components)
        Me.lblDocPath = New DevExpress.XtraEditors.LabelControl()
        Me.btnDocBrowse = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.lblPwdValidation = New DevExpress.XtraEditors.LabelControl()
        Me.lblSApwd = New DevExpress.XtraEditors.LabelControl()
        Me.lblUserSA = New DevExpress.XtraEditors.LabelControl()
        Me.pnlSANote = New DevExpress.XtraEditors.PanelControl()
        Me.PictureEdit1 = New DevExpress.XtraEditors.PictureEdit()
        Me.lblSANote = New DevExpress.XtraEditors.LabelControl()
        Me.txtSApwdreconfirm = New DevExpress.XtraEditors.TextEdit()
        Me.txtSApwd = New DevExpress.XtraEditors.TextEdit()
        Me.lblSApwdReconfirm = New DevExpress.XtraEditors.LabelControl()
        Me.wpSummary = New DevExpress.XtraWizard.CompletionWizardPage()
        Me.cmbSampleDB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.chkIfilter = New DevExpress.XtraEditors.CheckEdit()
        Me.lblDbInstance = New DevExpress.XtraEditors.LabelControl()
        Me.lbldbInstaceName = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.chkFW = New DevExpress.XtraEditors.CheckEdit()
        Me.lnkHideUnhidePwd = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.hlPDF = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.lblDatabase_summary = New DevExpress.XtraEditors.LabelControl()
        Me.lblDataServer_summary = New DevExpress.XtraEditors.LabelControl()
        Me.lblMelranexAdminpwd_summary = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.lblMelranexAdminpwd = New DevExpress.XtraEditors.LabelControl()
        Me.lblMelranexAdminUser_summary = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.lblDocsLoc_summary = New DevExpress.XtraEditors.LabelControl()
        Me.lblDBUserpwd_summary = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.lblDocsLoc = New DevExpress.XtraEditors.LabelControl()
        Me.lblDatabaseServer_summary = New DevExpress.XtraEditors.LabelControl()
        Me.lblDatabase = New DevExpress.XtraEditors.LabelControl()
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        CType(Me.setupWC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.setupWC.SuspendLayout()
        Me.wpBackup.SuspendLayout()
        CType(Me.pnlBackup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBackup.SuspendLayout()
        CType(Me.pnlNetworkNote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNetworkNote.SuspendLayout()
        CType(Me.pnlAuth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAuth.SuspendLayout()
        CType(Me.chkSkipBackup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUserPwd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUserName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.pnlPath, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPath.SuspendLayout()
        CType(Me.txtBacupLocation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rgDocsLocation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.wpdatabase.SuspendLayout()
        CType(Me.pnlExistanceInstance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlExistanceInstance.SuspendLayout()
        CType(Me.txtDBUser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlFileStreamInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFileStreamInfo.SuspendLayout()
        CType(Me.txtReDOCSSApwd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDOCSSApwd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hyVerifyPwd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ledatabase.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvleDatabase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hlGetInstance.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlExistInstanceNote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlExistInstanceNote.SuspendLayout()
        CType(Me.peNote.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hlSAValidate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtpwd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInstanceName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rgdatabaseExistInstance.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rgdatabaseMelranexInstance.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlSA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSA.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.txtDocsLoc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlSANote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSANote.SuspendLayout()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSApwdreconfirm.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSApwd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.wpSummary.SuspendLayout()
        CType(Me.cmbSampleDB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkIfilter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFW.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lnkHideUnhidePwd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hlPDF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'setupWC
        '
        Me.setupWC.Controls.Add(Me.wpBackup)
        Me.setupWC.Controls.Add(Me.wpdatabase)
        Me.setupWC.Controls.Add(Me.wpSummary)
        resources.ApplyResources(Me.setupWC, "setupWC")
        Me.setupWC.HeaderImageOptions.Image = My.Resources.Resources.original_size
        Me.setupWC.HelpVisible = True
        Me.setupWC.ImageOptions.Image = My.Resources.Resources.Banner
        Me.setupWC.Name = "setupWC"
        Me.setupWC.Pages.AddRange(New DevExpress.XtraWizard.BaseWizardPage() {Me.wpdatabase, Me.wpBackup, Me.wpSummary})
        Me.setupWC.ShowHeaderImage = True
        '
        'wpBackup
        '
        Me.wpBackup.Controls.Add(Me.pnlBackup)
        Me.wpBackup.Controls.Add(Me.PanelControl2)
        Me.wpBackup.Controls.Add(Me.LabelControl7)
        Me.wpBackup.Name = "wpBackup"
        resources.ApplyResources(Me.wpBackup, "wpBackup")
        '
        'pnlBackup
        '
        Me.pnlBackup.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlBackup.Controls.Add(Me.pnlNetworkNote)
        Me.pnlBackup.Controls.Add(Me.pnlAuth)
        resources.ApplyResources(Me.pnlBackup, "pnlBackup")
        Me.pnlBackup.Name = "pnlBackup"
        '
        'pnlNetworkNote
        '
        Me.pnlNetworkNote.Appearance.BackColor = System.Drawing.SystemColors.Info
        Me.pnlNetworkNote.Appearance.Options.UseBackColor = True
        Me.pnlNetworkNote.Controls.Add(Me.lblBackupSet)
        Me.pnlNetworkNote.Controls.Add(Me.lblIncBackup)
        Me.pnlNetworkNote.Controls.Add(Me.LabelControl14)
        Me.pnlNetworkNote.Controls.Add(Me.lblFullBackup)
        Me.pnlNetworkNote.Controls.Add(Me.lblDocsNote)
        resources.ApplyResources(Me.pnlNetworkNote, "pnlNetworkNote")
        Me.pnlNetworkNote.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnlNetworkNote.LookAndFeel.UseWindowsXPTheme = True
        Me.pnlNetworkNote.Name = "pnlNetworkNote"
        '
        'lblBackupSet
        '
        Me.lblBackupSet.AllowHtmlString = True
        resources.ApplyResources(Me.lblBackupSet, "lblBackupSet")
        Me.lblBackupSet.Name = "lblBackupSet"
        '
        'lblIncBackup
        '
        Me.lblIncBackup.AllowHtmlString = True
        resources.ApplyResources(Me.lblIncBackup, "lblIncBackup")
        Me.lblIncBackup.Name = "lblIncBackup"
        '
        'LabelControl14
        '
        Me.LabelControl14.AllowHtmlString = True
        Me.LabelControl14.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl14.Appearance.Font = CType(resources.GetObject("LabelControl14.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl14.Appearance.Options.UseBackColor = True
        Me.LabelControl14.Appearance.Options.UseFont = True
        Me.LabelControl14.Appearance.Options.UseTextOptions = True
        Me.LabelControl14.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        resources.ApplyResources(Me.LabelControl14, "LabelControl14")
        Me.LabelControl14.Name = "LabelControl14"
        '
        'lblFullBackup
        '
        Me.lblFullBackup.AllowHtmlString = True
        resources.ApplyResources(Me.lblFullBackup, "lblFullBackup")
        Me.lblFullBackup.Name = "lblFullBackup"
        '
        'lblDocsNote
        '
        Me.lblDocsNote.AllowHtmlString = True
        Me.lblDocsNote.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblDocsNote.Appearance.Options.UseBackColor = True
        Me.lblDocsNote.Appearance.Options.UseTextOptions = True
        Me.lblDocsNote.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lblDocsNote.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblDocsNote, "lblDocsNote")
        Me.lblDocsNote.Name = "lblDocsNote"
        '
        'pnlAuth
        '
        Me.pnlAuth.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlAuth.Controls.Add(Me.chkSkipBackup)
        Me.pnlAuth.Controls.Add(Me.LabelControl1)
        Me.pnlAuth.Controls.Add(Me.txtUserPwd)
        Me.pnlAuth.Controls.Add(Me.lblDocspwd)
        Me.pnlAuth.Controls.Add(Me.txtUserName)
        Me.pnlAuth.Controls.Add(Me.lblDVService)
        resources.ApplyResources(Me.pnlAuth, "pnlAuth")
        Me.pnlAuth.Name = "pnlAuth"
        '
        'chkSkipBackup
        '
        resources.ApplyResources(Me.chkSkipBackup, "chkSkipBackup")
        Me.chkSkipBackup.Name = "chkSkipBackup"
        Me.chkSkipBackup.Properties.Caption = resources.GetString("chkSkipBackup.Properties.Caption")
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'txtUserPwd
        '
        resources.ApplyResources(Me.txtUserPwd, "txtUserPwd")
        Me.txtUserPwd.Name = "txtUserPwd"
        Me.txtUserPwd.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'lblDocspwd
        '
        resources.ApplyResources(Me.lblDocspwd, "lblDocspwd")
        Me.lblDocspwd.Name = "lblDocspwd"
        '
        'txtUserName
        '
        resources.ApplyResources(Me.txtUserName, "txtUserName")
        Me.txtUserName.Name = "txtUserName"
        '
        'lblDVService
        '
        resources.ApplyResources(Me.lblDVService, "lblDVService")
        Me.lblDVService.Name = "lblDVService"
        '
        'PanelControl2
        '
        Me.PanelControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl2.Controls.Add(Me.pnlPath)
        Me.PanelControl2.Controls.Add(Me.btnDocsBrowse)
        Me.PanelControl2.Controls.Add(Me.lblDocsLocation)
        Me.PanelControl2.Controls.Add(Me.rgDocsLocation)
        resources.ApplyResources(Me.PanelControl2, "PanelControl2")
        Me.PanelControl2.Name = "PanelControl2"
        '
        'pnlPath
        '
        Me.pnlPath.Controls.Add(Me.txtBacupLocation)
        resources.ApplyResources(Me.pnlPath, "pnlPath")
        Me.pnlPath.Name = "pnlPath"
        '
        'txtBacupLocation
        '
        resources.ApplyResources(Me.txtBacupLocation, "txtBacupLocation")
        Me.txtBacupLocation.Name = "txtBacupLocation"
        Me.txtBacupLocation.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'btnDocsBrowse
        '
        resources.ApplyResources(Me.btnDocsBrowse, "btnDocsBrowse")
        Me.btnDocsBrowse.Name = "btnDocsBrowse"
        '
        'lblDocsLocation
        '
        Me.lblDocsLocation.AllowHtmlString = True
        resources.ApplyResources(Me.lblDocsLocation, "lblDocsLocation")
        Me.lblDocsLocation.Name = "lblDocsLocation"
        '
        'rgDocsLocation
        '
        resources.ApplyResources(Me.rgDocsLocation, "rgDocsLocation")
        Me.rgDocsLocation.Name = "rgDocsLocation"
        Me.rgDocsLocation.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rgDocsLocation.Properties.Appearance.Options.UseBackColor = True
        Me.rgDocsLocation.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rgDocsLocation.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rgDocsLocation.Properties.Items"), resources.GetString("rgDocsLocation.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rgDocsLocation.Properties.Items2"), resources.GetString("rgDocsLocation.Properties.Items3"))})
        '
        'LabelControl7
        '
        Me.LabelControl7.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl7, "LabelControl7")
        Me.LabelControl7.Name = "LabelControl7"
        '
        'wpdatabase
        '
        Me.wpdatabase.Controls.Add(Me.pnlExistanceInstance)
        Me.wpdatabase.Controls.Add(Me.rgdatabaseExistInstance)
        Me.wpdatabase.Controls.Add(Me.lbldbOption)
        Me.wpdatabase.Controls.Add(Me.rgdatabaseMelranexInstance)
        Me.wpdatabase.Controls.Add(Me.pnlSA)
        Me.wpdatabase.Name = "wpdatabase"
        resources.ApplyResources(Me.wpdatabase, "wpdatabase")
        '
        'pnlExistanceInstance
        '
        Me.pnlExistanceInstance.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlExistanceInstance.Controls.Add(Me.txtDBUser)
        Me.pnlExistanceInstance.Controls.Add(Me.lblUserName)
        Me.pnlExistanceInstance.Controls.Add(Me.pnlFileStreamInfo)
        Me.pnlExistanceInstance.Controls.Add(Me.LabelControl12)
        Me.pnlExistanceInstance.Controls.Add(Me.txtReDOCSSApwd)
        Me.pnlExistanceInstance.Controls.Add(Me.txtDOCSSApwd)
        Me.pnlExistanceInstance.Controls.Add(Me.LabelControl13)
        Me.pnlExistanceInstance.Controls.Add(Me.LabelControl11)
        Me.pnlExistanceInstance.Controls.Add(Me.hyVerifyPwd)
        Me.pnlExistanceInstance.Controls.Add(Me.ledatabase)
        Me.pnlExistanceInstance.Controls.Add(Me.lblDB)
        Me.pnlExistanceInstance.Controls.Add(Me.hlGetInstance)
        Me.pnlExistanceInstance.Controls.Add(Me.pnlExistInstanceNote)
        Me.pnlExistanceInstance.Controls.Add(Me.hlSAValidate)
        Me.pnlExistanceInstance.Controls.Add(Me.lblPwd)
        Me.pnlExistanceInstance.Controls.Add(Me.txtpwd)
        Me.pnlExistanceInstance.Controls.Add(Me.lblsqlName)
        Me.pnlExistanceInstance.Controls.Add(Me.txtInstanceName)
        Me.pnlExistanceInstance.Controls.Add(Me.lblInstanceName)
        resources.ApplyResources(Me.pnlExistanceInstance, "pnlExistanceInstance")
        Me.pnlExistanceInstance.Name = "pnlExistanceInstance"
        '
        'txtDBUser
        '
        resources.ApplyResources(Me.txtDBUser, "txtDBUser")
        Me.txtDBUser.Name = "txtDBUser"
        '
        'lblUserName
        '
        resources.ApplyResources(Me.lblUserName, "lblUserName")
        Me.lblUserName.Name = "lblUserName"
        '
        'pnlFileStreamInfo
        '
        Me.pnlFileStreamInfo.Appearance.BackColor = System.Drawing.Color.White
        Me.pnlFileStreamInfo.Appearance.Options.UseBackColor = True
        Me.pnlFileStreamInfo.Controls.Add(Me.lblFileStreamNote)
        resources.ApplyResources(Me.pnlFileStreamInfo, "pnlFileStreamInfo")
        Me.pnlFileStreamInfo.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnlFileStreamInfo.LookAndFeel.UseWindowsXPTheme = True
        Me.pnlFileStreamInfo.Name = "pnlFileStreamInfo"
        '
        'lblFileStreamNote
        '
        Me.lblFileStreamNote.AllowHtmlString = True
        Me.lblFileStreamNote.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblFileStreamNote.Appearance.Options.UseBackColor = True
        Me.lblFileStreamNote.Appearance.Options.UseTextOptions = True
        Me.lblFileStreamNote.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        resources.ApplyResources(Me.lblFileStreamNote, "lblFileStreamNote")
        Me.lblFileStreamNote.Name = "lblFileStreamNote"
        '
        'LabelControl12
        '
        resources.ApplyResources(Me.LabelControl12, "LabelControl12")
        Me.LabelControl12.Name = "LabelControl12"
        '
        'txtReDOCSSApwd
        '
        resources.ApplyResources(Me.txtReDOCSSApwd, "txtReDOCSSApwd")
        Me.txtReDOCSSApwd.Name = "txtReDOCSSApwd"
        Me.txtReDOCSSApwd.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'txtDOCSSApwd
        '
        resources.ApplyResources(Me.txtDOCSSApwd, "txtDOCSSApwd")
        Me.txtDOCSSApwd.Name = "txtDOCSSApwd"
        Me.txtDOCSSApwd.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'LabelControl13
        '
        resources.ApplyResources(Me.LabelControl13, "LabelControl13")
        Me.LabelControl13.Name = "LabelControl13"
        '
        'LabelControl11
        '
        Me.LabelControl11.AllowHtmlString = True
        Me.LabelControl11.Appearance.Options.UseTextOptions = True
        Me.LabelControl11.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.LabelControl11, "LabelControl11")
        Me.LabelControl11.Name = "LabelControl11"
        '
        'hyVerifyPwd
        '
        resources.ApplyResources(Me.hyVerifyPwd, "hyVerifyPwd")
        Me.hyVerifyPwd.Name = "hyVerifyPwd"
        Me.hyVerifyPwd.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.hyVerifyPwd.Properties.Appearance.Options.UseBackColor = True
        Me.hyVerifyPwd.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.hyVerifyPwd.Properties.StartKey = New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.Space)
        '
        'ledatabase
        '
        resources.ApplyResources(Me.ledatabase, "ledatabase")
        Me.ledatabase.Name = "ledatabase"
        Me.ledatabase.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("ledatabase.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.ledatabase.Properties.NullText = resources.GetString("ledatabase.Properties.NullText")
        Me.ledatabase.Properties.PopupFormSize = New System.Drawing.Size(50, 50)
        Me.ledatabase.Properties.PopupView = Me.gvleDatabase
        Me.ledatabase.Properties.ReadOnly = True
        '
        'gvleDatabase
        '
        Me.gvleDatabase.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvleDatabase.Name = "gvleDatabase"
        Me.gvleDatabase.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvleDatabase.OptionsView.ShowGroupPanel = False
        Me.gvleDatabase.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.False
        Me.gvleDatabase.OptionsView.ShowIndicator = False
        '
        'lblDB
        '
        resources.ApplyResources(Me.lblDB, "lblDB")
        Me.lblDB.Name = "lblDB"
        '
        'hlGetInstance
        '
        resources.ApplyResources(Me.hlGetInstance, "hlGetInstance")
        Me.hlGetInstance.Name = "hlGetInstance"
        Me.hlGetInstance.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.hlGetInstance.Properties.Appearance.Options.UseBackColor = True
        Me.hlGetInstance.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.hlGetInstance.Properties.StartKey = New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.Space)
        '
        'pnlExistInstanceNote
        '
        Me.pnlExistInstanceNote.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlExistInstanceNote.Appearance.Options.UseBackColor = True
        Me.pnlExistInstanceNote.Controls.Add(Me.peNote)
        Me.pnlExistInstanceNote.Controls.Add(Me.lblExistInstance)
        resources.ApplyResources(Me.pnlExistInstanceNote, "pnlExistInstanceNote")
        Me.pnlExistInstanceNote.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnlExistInstanceNote.LookAndFeel.UseWindowsXPTheme = True
        Me.pnlExistInstanceNote.Name = "pnlExistInstanceNote"
        '
        'peNote
        '
        Me.peNote.EditValue = My.Resources.Resources.notep_16
        resources.ApplyResources(Me.peNote, "peNote")
        Me.peNote.Name = "peNote"
        Me.peNote.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peNote.Properties.Appearance.Options.UseBackColor = True
        Me.peNote.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'lblExistInstance
        '
        Me.lblExistInstance.AllowHtmlString = True
        Me.lblExistInstance.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblExistInstance.Appearance.Options.UseBackColor = True
        Me.lblExistInstance.Appearance.Options.UseTextOptions = True
        Me.lblExistInstance.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lblExistInstance.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblExistInstance, "lblExistInstance")
        Me.lblExistInstance.Name = "lblExistInstance"
        '
        'hlSAValidate
        '
        resources.ApplyResources(Me.hlSAValidate, "hlSAValidate")
        Me.hlSAValidate.Name = "hlSAValidate"
        Me.hlSAValidate.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'lblPwd
        '
        resources.ApplyResources(Me.lblPwd, "lblPwd")
        Me.lblPwd.Name = "lblPwd"
        '
        'txtpwd
        '
        resources.ApplyResources(Me.txtpwd, "txtpwd")
        Me.txtpwd.Name = "txtpwd"
        Me.txtpwd.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'lblsqlName
        '
        resources.ApplyResources(Me.lblsqlName, "lblsqlName")
        Me.lblsqlName.Name = "lblsqlName"
        '
        'txtInstanceName
        '
        resources.ApplyResources(Me.txtInstanceName, "txtInstanceName")
        Me.txtInstanceName.Name = "txtInstanceName"
        '
        'lblInstanceName
        '
        resources.ApplyResources(Me.lblInstanceName, "lblInstanceName")
        Me.lblInstanceName.Name = "lblInstanceName"
        '
        'rgdatabaseExistInstance
        '
        resources.ApplyResources(Me.rgdatabaseExistInstance, "rgdatabaseExistInstance")
        Me.rgdatabaseExistInstance.Name = "rgdatabaseExistInstance"
        Me.rgdatabaseExistInstance.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rgdatabaseExistInstance.Properties.Appearance.Options.UseBackColor = True
        Me.rgdatabaseExistInstance.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rgdatabaseExistInstance.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rgdatabaseExistInstance.Properties.Items"), resources.GetString("rgdatabaseExistInstance.Properties.Items1"))})
        '
        'lbldbOption
        '
        resources.ApplyResources(Me.lbldbOption, "lbldbOption")
        Me.lbldbOption.Name = "lbldbOption"
        '
        'rgdatabaseMelranexInstance
        '
        resources.ApplyResources(Me.rgdatabaseMelranexInstance, "rgdatabaseMelranexInstance")
        Me.rgdatabaseMelranexInstance.Name = "rgdatabaseMelranexInstance"
        Me.rgdatabaseMelranexInstance.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rgdatabaseMelranexInstance.Properties.Appearance.Options.UseBackColor = True
        Me.rgdatabaseMelranexInstance.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rgdatabaseMelranexInstance.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rgdatabaseMelranexInstance.Properties.Items"), resources.GetString("rgdatabaseMelranexInstance.Properties.Items1"))})
        '
        'pnlSA
        '
        Me.pnlSA.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlSA.Controls.Add(Me.PanelControl1)
        Me.pnlSA.Controls.Add(Me.btnDocBrowse)
        Me.pnlSA.Controls.Add(Me.LabelControl10)
        Me.pnlSA.Controls.Add(Me.lblPwdValidation)
        Me.pnlSA.Controls.Add(Me.lblSApwd)
        Me.pnlSA.Controls.Add(Me.lblUserSA)
        Me.pnlSA.Controls.Add(Me.pnlSANote)
        Me.pnlSA.Controls.Add(Me.txtSApwdreconfirm)
        Me.pnlSA.Controls.Add(Me.txtSApwd)
        Me.pnlSA.Controls.Add(Me.lblSApwdReconfirm)
        resources.ApplyResources(Me.pnlSA, "pnlSA")
        Me.pnlSA.Name = "pnlSA"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.txtDocsLoc)
        Me.PanelControl1.Controls.Add(Me.lblDocPath)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.TabStop = True
        '
        'txtDocsLoc
        '
        resources.ApplyResources(Me.txtDocsLoc, "txtDocsLoc")
        Me.txtDocsLoc.Name = "txtDocsLoc"
        Me.txtDocsLoc.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtDocsLoc.Properties.ReadOnly = True
        Me.txtDocsLoc.ToolTipController = Me.ToolTipPassord
        '
        'ToolTipPassord
        '
        Me.ToolTipPassord.AutoPopDelay = 500000
        Me.ToolTipPassord.InitialDelay = 1
        Me.ToolTipPassord.ToolTipType = DevExpress.Utils.ToolTipType.SuperTip
        '
        'lblDocPath
        '
        Me.lblDocPath.AllowHtmlString = True
        resources.ApplyResources(Me.lblDocPath, "lblDocPath")
        Me.lblDocPath.Name = "lblDocPath"
        '
        'btnDocBrowse
        '
        resources.ApplyResources(Me.btnDocBrowse, "btnDocBrowse")
        Me.btnDocBrowse.Name = "btnDocBrowse"
        Me.btnDocBrowse.ToolTipController = Me.ToolTipPassord
        '
        'LabelControl10
        '
        Me.LabelControl10.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl10, "LabelControl10")
        Me.LabelControl10.Name = "LabelControl10"
        '
        'lblPwdValidation
        '
        Me.lblPwdValidation.AllowHtmlString = True
        resources.ApplyResources(Me.lblPwdValidation, "lblPwdValidation")
        Me.lblPwdValidation.Name = "lblPwdValidation"
        '
        'lblSApwd
        '
        resources.ApplyResources(Me.lblSApwd, "lblSApwd")
        Me.lblSApwd.Name = "lblSApwd"
        '
        'lblUserSA
        '
        Me.lblUserSA.AllowHtmlString = True
        resources.ApplyResources(Me.lblUserSA, "lblUserSA")
        Me.lblUserSA.Name = "lblUserSA"
        '
        'pnlSANote
        '
        Me.pnlSANote.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlSANote.Appearance.Options.UseBackColor = True
        Me.pnlSANote.Controls.Add(Me.PictureEdit1)
        Me.pnlSANote.Controls.Add(Me.lblSANote)
        resources.ApplyResources(Me.pnlSANote, "pnlSANote")
        Me.pnlSANote.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnlSANote.LookAndFeel.UseWindowsXPTheme = True
        Me.pnlSANote.Name = "pnlSANote"
        '
        'PictureEdit1
        '
        Me.PictureEdit1.EditValue = My.Resources.Resources.notep_16
        resources.ApplyResources(Me.PictureEdit1, "PictureEdit1")
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit1.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'lblSANote
        '
        Me.lblSANote.AllowHtmlString = True
        Me.lblSANote.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblSANote.Appearance.Options.UseBackColor = True
        Me.lblSANote.Appearance.Options.UseTextOptions = True
        Me.lblSANote.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lblSANote.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblSANote, "lblSANote")
        Me.lblSANote.Name = "lblSANote"
        '
        'txtSApwdreconfirm
        '
        resources.ApplyResources(Me.txtSApwdreconfirm, "txtSApwdreconfirm")
        Me.txtSApwdreconfirm.Name = "txtSApwdreconfirm"
        Me.txtSApwdreconfirm.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSApwdreconfirm.ToolTipController = Me.ToolTipPassord
        '
        'txtSApwd
        '
        resources.ApplyResources(Me.txtSApwd, "txtSApwd")
        Me.txtSApwd.Name = "txtSApwd"
        Me.txtSApwd.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSApwd.ToolTipController = Me.ToolTipPassord
        '
        'lblSApwdReconfirm
        '
        resources.ApplyResources(Me.lblSApwdReconfirm, "lblSApwdReconfirm")
        Me.lblSApwdReconfirm.Name = "lblSApwdReconfirm"
        '
        'wpSummary
        '
        Me.wpSummary.Controls.Add(Me.cmbSampleDB)
        Me.wpSummary.Controls.Add(Me.LabelControl2)
        Me.wpSummary.Controls.Add(Me.chkIfilter)
        Me.wpSummary.Controls.Add(Me.lblDbInstance)
        Me.wpSummary.Controls.Add(Me.lbldbInstaceName)
        Me.wpSummary.Controls.Add(Me.LabelControl6)
        Me.wpSummary.Controls.Add(Me.chkFW)
        Me.wpSummary.Controls.Add(Me.lnkHideUnhidePwd)
        Me.wpSummary.Controls.Add(Me.hlPDF)
        Me.wpSummary.Controls.Add(Me.lblDatabase_summary)
        Me.wpSummary.Controls.Add(Me.lblDataServer_summary)
        Me.wpSummary.Controls.Add(Me.lblMelranexAdminpwd_summary)
        Me.wpSummary.Controls.Add(Me.LabelControl5)
        Me.wpSummary.Controls.Add(Me.lblMelranexAdminpwd)
        Me.wpSummary.Controls.Add(Me.lblMelranexAdminUser_summary)
        Me.wpSummary.Controls.Add(Me.LabelControl4)
        Me.wpSummary.Controls.Add(Me.lblDocsLoc_summary)
        Me.wpSummary.Controls.Add(Me.lblDBUserpwd_summary)
        Me.wpSummary.Controls.Add(Me.LabelControl3)
        Me.wpSummary.Controls.Add(Me.lblDocsLoc)
        Me.wpSummary.Controls.Add(Me.lblDatabaseServer_summary)
        Me.wpSummary.Controls.Add(Me.lblDatabase)
        resources.ApplyResources(Me.wpSummary, "wpSummary")
        Me.wpSummary.Name = "wpSummary"
        '
        'cmbSampleDB
        '
        resources.ApplyResources(Me.cmbSampleDB, "cmbSampleDB")
        Me.cmbSampleDB.Name = "cmbSampleDB"
        Me.cmbSampleDB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbSampleDB.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbSampleDB.Properties.Items.AddRange(New Object() {resources.GetString("cmbSampleDB.Properties.Items"), resources.GetString("cmbSampleDB.Properties.Items1"), resources.GetString("cmbSampleDB.Properties.Items2")})
        Me.cmbSampleDB.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'chkIfilter
        '
        resources.ApplyResources(Me.chkIfilter, "chkIfilter")
        Me.chkIfilter.Name = "chkIfilter"
        Me.chkIfilter.Properties.Appearance.Options.UseTextOptions = True
        Me.chkIfilter.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.chkIfilter.Properties.Caption = resources.GetString("chkIfilter.Properties.Caption")
        '
        'lblDbInstance
        '
        resources.ApplyResources(Me.lblDbInstance, "lblDbInstance")
        Me.lblDbInstance.Name = "lblDbInstance"
        '
        'lbldbInstaceName
        '
        Me.lbldbInstaceName.AllowHtmlString = True
        resources.ApplyResources(Me.lbldbInstaceName, "lbldbInstaceName")
        Me.lbldbInstaceName.Name = "lbldbInstaceName"
        '
        'LabelControl6
        '
        Me.LabelControl6.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl6, "LabelControl6")
        Me.LabelControl6.Name = "LabelControl6"
        '
        'chkFW
        '
        resources.ApplyResources(Me.chkFW, "chkFW")
        Me.chkFW.Name = "chkFW"
        Me.chkFW.Properties.Appearance.Options.UseTextOptions = True
        Me.chkFW.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.chkFW.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.chkFW.Properties.AutoHeight = CType(resources.GetObject("chkFW.Properties.AutoHeight"), Boolean)
        Me.chkFW.Properties.Caption = resources.GetString("chkFW.Properties.Caption")
        '
        'lnkHideUnhidePwd
        '
        resources.ApplyResources(Me.lnkHideUnhidePwd, "lnkHideUnhidePwd")
        Me.lnkHideUnhidePwd.Name = "lnkHideUnhidePwd"
        Me.lnkHideUnhidePwd.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lnkHideUnhidePwd.Properties.StartKey = New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.Space)
        '
        'hlPDF
        '
        resources.ApplyResources(Me.hlPDF, "hlPDF")
        Me.hlPDF.Name = "hlPDF"
        Me.hlPDF.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.hlPDF.Properties.StartKey = New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.Space)
        '
        'lblDatabase_summary
        '
        Me.lblDatabase_summary.AllowHtmlString = True
        resources.ApplyResources(Me.lblDatabase_summary, "lblDatabase_summary")
        Me.lblDatabase_summary.Name = "lblDatabase_summary"
        '
        'lblDataServer_summary
        '
        resources.ApplyResources(Me.lblDataServer_summary, "lblDataServer_summary")
        Me.lblDataServer_summary.Name = "lblDataServer_summary"
        '
        'lblMelranexAdminpwd_summary
        '
        Me.lblMelranexAdminpwd_summary.AllowHtmlString = True
        resources.ApplyResources(Me.lblMelranexAdminpwd_summary, "lblMelranexAdminpwd_summary")
        Me.lblMelranexAdminpwd_summary.Name = "lblMelranexAdminpwd_summary"
        '
        'LabelControl5
        '
        Me.LabelControl5.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl5, "LabelControl5")
        Me.LabelControl5.Name = "LabelControl5"
        '
        'lblMelranexAdminpwd
        '
        resources.ApplyResources(Me.lblMelranexAdminpwd, "lblMelranexAdminpwd")
        Me.lblMelranexAdminpwd.Name = "lblMelranexAdminpwd"
        '
        'lblMelranexAdminUser_summary
        '
        Me.lblMelranexAdminUser_summary.AllowHtmlString = True
        resources.ApplyResources(Me.lblMelranexAdminUser_summary, "lblMelranexAdminUser_summary")
        Me.lblMelranexAdminUser_summary.Name = "lblMelranexAdminUser_summary"
        '
        'LabelControl4
        '
        Me.LabelControl4.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Name = "LabelControl4"
        '
        'lblDocsLoc_summary
        '
        Me.lblDocsLoc_summary.AllowHtmlString = True
        Me.lblDocsLoc_summary.Appearance.Options.UseTextOptions = True
        Me.lblDocsLoc_summary.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.lblDocsLoc_summary.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lblDocsLoc_summary.AutoEllipsis = True
        resources.ApplyResources(Me.lblDocsLoc_summary, "lblDocsLoc_summary")
        Me.lblDocsLoc_summary.Name = "lblDocsLoc_summary"
        '
        'lblDBUserpwd_summary
        '
        Me.lblDBUserpwd_summary.AllowHtmlString = True
        resources.ApplyResources(Me.lblDBUserpwd_summary, "lblDBUserpwd_summary")
        Me.lblDBUserpwd_summary.Name = "lblDBUserpwd_summary"
        '
        'LabelControl3
        '
        Me.LabelControl3.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'lblDocsLoc
        '
        resources.ApplyResources(Me.lblDocsLoc, "lblDocsLoc")
        Me.lblDocsLoc.Name = "lblDocsLoc"
        '
        'lblDatabaseServer_summary
        '
        Me.lblDatabaseServer_summary.AllowHtmlString = True
        resources.ApplyResources(Me.lblDatabaseServer_summary, "lblDatabaseServer_summary")
        Me.lblDatabaseServer_summary.Name = "lblDatabaseServer_summary"
        '
        'lblDatabase
        '
        resources.ApplyResources(Me.lblDatabase, "lblDatabase")
        Me.lblDatabase.Name = "lblDatabase"
        '
        'ToolTipController1
        '
        Me.ToolTipController1.AutoPopDelay = 500000
        Me.ToolTipController1.InitialDelay = 1
        Me.ToolTipController1.ToolTipType = DevExpress.Utils.ToolTipType.SuperTip
        '
        'frmSetup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.setupWC)
        Me.LookAndFeel.SkinName = "iMaginary"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Name = "frmSetup"
        CType(Me.setupWC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.setupWC.ResumeLayout(False)
        Me.wpBackup.ResumeLayout(False)
        Me.wpBackup.PerformLayout()
        CType(Me.pnlBackup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBackup.ResumeLayout(False)
        CType(Me.pnlNetworkNote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNetworkNote.ResumeLayout(False)
        CType(Me.pnlAuth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAuth.ResumeLayout(False)
        Me.pnlAuth.PerformLayout()
        CType(Me.chkSkipBackup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUserPwd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUserName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        Me.PanelControl2.PerformLayout()
        CType(Me.pnlPath, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPath.ResumeLayout(False)
        CType(Me.txtBacupLocation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rgDocsLocation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.wpdatabase.ResumeLayout(False)
        Me.wpdatabase.PerformLayout()
        CType(Me.pnlExistanceInstance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlExistanceInstance.ResumeLayout(False)
        Me.pnlExistanceInstance.PerformLayout()
        CType(Me.txtDBUser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlFileStreamInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFileStreamInfo.ResumeLayout(False)
        CType(Me.txtReDOCSSApwd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDOCSSApwd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hyVerifyPwd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ledatabase.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvleDatabase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hlGetInstance.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlExistInstanceNote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlExistInstanceNote.ResumeLayout(False)
        CType(Me.peNote.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hlSAValidate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtpwd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInstanceName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rgdatabaseExistInstance.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rgdatabaseMelranexInstance.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlSA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSA.ResumeLayout(False)
        Me.pnlSA.PerformLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.txtDocsLoc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlSANote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSANote.ResumeLayout(False)
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSApwdreconfirm.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSApwd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.wpSummary.ResumeLayout(False)
        Me.wpSummary.PerformLayout()
        CType(Me.cmbSampleDB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkIfilter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFW.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lnkHideUnhidePwd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hlPDF.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
