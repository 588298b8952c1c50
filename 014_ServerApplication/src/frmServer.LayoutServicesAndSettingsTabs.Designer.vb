Partial Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServer))
        Dim OptionsSpelling31 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling4 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling32 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Me.lblServerlable.Appearance.Font = CType(resources.GetObject("lblServerlable.Appearance.Font"), System.Drawing.Font)
        Me.lblServerlable.Appearance.Options.UseBackColor = True
        Me.lblServerlable.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblServerlable, "lblServerlable")
        Me.lblServerlable.Name = "lblServerlable"
        resources.ApplyResources(Me.pbServerStop, "pbServerStop")
        Me.pbServerStop.Name = "pbServerStop"
        Me.pbServerStop.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pbServerStop.Properties.Appearance.Options.UseBackColor = True
        Me.pbServerStop.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pbServerStop.Properties.ShowMenu = False
        Me.grpOther.AllowHtmlText = True
        resources.ApplyResources(Me.grpOther, "grpOther")
        Me.grpOther.Controls.Add(Me.lblusercount)
        Me.grpOther.Controls.Add(Me.hlDetails)
        Me.grpOther.Controls.Add(Me.lblLoggedin)
        Me.grpOther.Name = "grpOther"
        Me.grpOther.ToolTipController = Me.DefaultToolTipController1.DefaultController
        resources.ApplyResources(Me.hlDetails, "hlDetails")
        Me.hlDetails.Name = "hlDetails"
        Me.hlDetails.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.hlDetails.Properties.Appearance.Options.UseBackColor = True
        Me.hlDetails.Properties.Appearance.Options.UseBorderColor = True
        Me.hlDetails.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.SimpleButton10.ImageOptions.Image = CType(resources.GetObject("SimpleButton10.ImageOptions.Image"), System.Drawing.Image)
        resources.ApplyResources(Me.SimpleButton10, "SimpleButton10")
        Me.SimpleButton10.Name = "SimpleButton10"
        Me.SimpleButton9.ImageOptions.Image = CType(resources.GetObject("SimpleButton9.ImageOptions.Image"), System.Drawing.Image)
        resources.ApplyResources(Me.SimpleButton9, "SimpleButton9")
        Me.SimpleButton9.Name = "SimpleButton9"
        Me.GrpService.AllowHtmlText = True
        resources.ApplyResources(Me.GrpService, "GrpService")
        Me.GrpService.Controls.Add(Me.gcServices)
        Me.GrpService.Name = "GrpService"
        Me.GrpService.TabStop = True
        Me.GrpService.ToolTipController = Me.DefaultToolTipController1.DefaultController
        resources.ApplyResources(Me.gcServices, "gcServices")
        Me.gcServices.MainView = Me.gvServices
        Me.gcServices.MenuManager = Me.bmGuard
        Me.gcServices.Name = "gcServices"
        Me.gcServices.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvServices})
        Me.gvServices.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gvServices.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gvServices.GridControl = Me.gcServices
        Me.gvServices.Name = "gvServices"
        Me.gvServices.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvServices.OptionsCustomization.AllowColumnMoving = False
        Me.gvServices.OptionsCustomization.AllowColumnResizing = False
        Me.gvServices.OptionsCustomization.AllowFilter = False
        Me.gvServices.OptionsCustomization.AllowGroup = False
        Me.gvServices.OptionsCustomization.AllowQuickHideColumns = False
        Me.gvServices.OptionsCustomization.AllowSort = False
        Me.gvServices.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvServices.OptionsMenu.EnableColumnMenu = False
        Me.gvServices.OptionsMenu.EnableFooterMenu = False
        Me.gvServices.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvServices.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvServices.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.gvServices.OptionsSelection.EnableAppearanceHideSelection = False
        Me.gvServices.OptionsView.EnableAppearanceOddRow = True
        Me.gvServices.OptionsView.ShowGroupPanel = False
        Me.gvServices.OptionsView.ShowIndicator = False
        Me.gvServices.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvServices.RowHeight = 38
        Me.gvServices.VertScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Never
        Me.tpRepository.Controls.Add(Me.gcRExport)
        Me.tpRepository.Controls.Add(Me.gcDocLoc)
        Me.tpRepository.Controls.Add(Me.gcDatabase)
        Me.tpRepository.Controls.Add(Me.gbxOptimization)
        Me.tpRepository.Controls.Add(Me.gcExport)
        Me.tpRepository.Name = "tpRepository"
        resources.ApplyResources(Me.tpRepository, "tpRepository")
        Me.tpRepository.Tag = "REPOSITORY"
        Me.gcRExport.Controls.Add(Me.lblRealtimeNote)
        Me.gcRExport.Controls.Add(Me.Label1)
        Me.gcRExport.Controls.Add(Me.ceRealtime)
        Me.gcRExport.Controls.Add(Me.btnRealtimeBrowse)
        Me.gcRExport.Controls.Add(Me.TextEdit1)
        resources.ApplyResources(Me.gcRExport, "gcRExport")
        Me.gcRExport.Name = "gcRExport"
        Me.gcRExport.ToolTipController = Me.DefaultToolTipController1.DefaultController
        Me.lblRealtimeNote.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblRealtimeNote.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblRealtimeNote, "lblRealtimeNote")
        Me.lblRealtimeNote.Name = "lblRealtimeNote"
        resources.ApplyResources(Me.ceRealtime, "ceRealtime")
        Me.ceRealtime.MenuManager = Me.bmGuard
        Me.ceRealtime.Name = "ceRealtime"
        Me.ceRealtime.Properties.Caption = resources.GetString("ceRealtime.Properties.Caption")
        resources.ApplyResources(Me.btnRealtimeBrowse, "btnRealtimeBrowse")
        Me.btnRealtimeBrowse.Name = "btnRealtimeBrowse"
        resources.ApplyResources(Me.TextEdit1, "TextEdit1")
        Me.TextEdit1.Name = "TextEdit1"
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.TextEdit1, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.TextEdit1, OptionsSpelling31)
        Me.gcDocLoc.AllowHtmlText = True
        Me.gcDocLoc.Controls.Add(Me.pnlLocalDrive)
        Me.gcDocLoc.Controls.Add(Me.cmdRepLocation)
        Me.gcDocLoc.Controls.Add(Me.txtRepository)
        Me.gcDocLoc.Controls.Add(Me.lblRP21)
        resources.ApplyResources(Me.gcDocLoc, "gcDocLoc")
        Me.gcDocLoc.Name = "gcDocLoc"
        Me.gcDocLoc.ToolTipController = Me.DefaultToolTipController1.DefaultController
        resources.ApplyResources(Me.cmdRepLocation, "cmdRepLocation")
        Me.cmdRepLocation.Name = "cmdRepLocation"
        resources.ApplyResources(Me.txtRepository, "txtRepository")
        Me.txtRepository.MenuManager = Me.bmGuard
        Me.txtRepository.Name = "txtRepository"
        Me.txtRepository.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.txtRepository.Properties.ReadOnly = True
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtRepository, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtRepository, OptionsSpelling4)
        Me.lblRP21.Appearance.Options.UseTextOptions = True
        Me.lblRP21.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        resources.ApplyResources(Me.lblRP21, "lblRP21")
        Me.lblRP21.Name = "lblRP21"
        Me.gcDatabase.AllowHtmlText = True
        Me.gcDatabase.Controls.Add(Me.lblDbSizeValue)
        Me.gcDatabase.Controls.Add(Me.lblDBSize)
        Me.gcDatabase.Controls.Add(Me.lblDbInstance)
        Me.gcDatabase.Controls.Add(Me.lbldbInstaceName)
        Me.gcDatabase.Controls.Add(Me.lblDatabase_summary)
        Me.gcDatabase.Controls.Add(Me.lblDataServer_summary)
        Me.gcDatabase.Controls.Add(Me.lblDatabaseServer_summary)
        Me.gcDatabase.Controls.Add(Me.lblDatabase)
        Me.gcDatabase.Controls.Add(Me.btnDatabse)
        Me.gcDatabase.Controls.Add(Me.txtDatabase)
        Me.gcDatabase.Controls.Add(Me.pnlDbNote)
        Me.gcDatabase.Controls.Add(Me.lblP12)
        Me.gcDatabase.Controls.Add(Me.lblP11)
        resources.ApplyResources(Me.gcDatabase, "gcDatabase")
        Me.gcDatabase.Name = "gcDatabase"
        Me.gcDatabase.ToolTipController = Me.DefaultToolTipController1.DefaultController
        Me.lblDbSizeValue.AllowHtmlString = True
        resources.ApplyResources(Me.lblDbSizeValue, "lblDbSizeValue")
        Me.lblDbSizeValue.Name = "lblDbSizeValue"
        resources.ApplyResources(Me.lblDBSize, "lblDBSize")
        Me.lblDBSize.Name = "lblDBSize"
        resources.ApplyResources(Me.lblDbInstance, "lblDbInstance")
        Me.lblDbInstance.Name = "lblDbInstance"
        Me.lbldbInstaceName.AllowHtmlString = True
        resources.ApplyResources(Me.lbldbInstaceName, "lbldbInstaceName")
        Me.lbldbInstaceName.Name = "lbldbInstaceName"
        Me.lblDatabase_summary.AllowHtmlString = True
        resources.ApplyResources(Me.lblDatabase_summary, "lblDatabase_summary")
        Me.lblDatabase_summary.Name = "lblDatabase_summary"
        resources.ApplyResources(Me.lblDataServer_summary, "lblDataServer_summary")
        Me.lblDataServer_summary.Name = "lblDataServer_summary"
        Me.lblDatabaseServer_summary.AllowHtmlString = True
        resources.ApplyResources(Me.lblDatabaseServer_summary, "lblDatabaseServer_summary")
        Me.lblDatabaseServer_summary.Name = "lblDatabaseServer_summary"
        resources.ApplyResources(Me.lblDatabase, "lblDatabase")
        Me.lblDatabase.Name = "lblDatabase"
        resources.ApplyResources(Me.btnDatabse, "btnDatabse")
        Me.btnDatabse.Name = "btnDatabse"
        resources.ApplyResources(Me.txtDatabase, "txtDatabase")
        Me.txtDatabase.MenuManager = Me.bmGuard
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.txtDatabase.Properties.ReadOnly = True
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtDatabase, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtDatabase, OptionsSpelling32)
        resources.ApplyResources(Me.lblP12, "lblP12")
        Me.lblP12.Name = "lblP12"
        resources.ApplyResources(Me.lblP11, "lblP11")
        Me.lblP11.Name = "lblP11"
        Me.gbxOptimization.Controls.Add(Me.lblOptimize)
        Me.gbxOptimization.Controls.Add(Me.cmdOptimize)
        Me.gbxOptimization.Controls.Add(Me.cmbOptInterval)
        Me.gbxOptimization.Controls.Add(Me.cbxOptimize)
        Me.gbxOptimization.Controls.Add(Me.lblOptimization)
        resources.ApplyResources(Me.gbxOptimization, "gbxOptimization")
        Me.gbxOptimization.Name = "gbxOptimization"
        Me.gbxOptimization.ToolTipController = Me.DefaultToolTipController1.DefaultController
        resources.ApplyResources(Me.cmdOptimize, "cmdOptimize")
        Me.cmdOptimize.Name = "cmdOptimize"
        resources.ApplyResources(Me.cmbOptInterval, "cmbOptInterval")
        Me.cmbOptInterval.Name = "cmbOptInterval"
        Me.cmbOptInterval.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbOptInterval.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbOptInterval.Properties.Items.AddRange(New Object() {resources.GetString("cmbOptInterval.Properties.Items"), resources.GetString("cmbOptInterval.Properties.Items1"), resources.GetString("cmbOptInterval.Properties.Items2")})
        Me.cmbOptInterval.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        resources.ApplyResources(Me.cbxOptimize, "cbxOptimize")
        Me.cbxOptimize.Name = "cbxOptimize"
        Me.cbxOptimize.Properties.Caption = resources.GetString("cbxOptimize.Properties.Caption")
        Me.gcExport.AllowHtmlText = True
        Me.gcExport.Controls.Add(Me.chkExportXML)
        Me.gcExport.Controls.Add(Me.CheckEdit1)
        Me.gcExport.Controls.Add(Me.cmdArchive)
        Me.gcExport.Controls.Add(Me.rbtnArchive)
        Me.gcExport.Controls.Add(Me.lblArchive)
        resources.ApplyResources(Me.gcExport, "gcExport")
        Me.gcExport.Name = "gcExport"
        Me.gcExport.ToolTipController = Me.DefaultToolTipController1.DefaultController
        resources.ApplyResources(Me.chkExportXML, "chkExportXML")
        Me.chkExportXML.MenuManager = Me.bmGuard
        Me.chkExportXML.Name = "chkExportXML"
        Me.chkExportXML.Properties.Caption = resources.GetString("chkExportXML.Properties.Caption")
        resources.ApplyResources(Me.CheckEdit1, "CheckEdit1")
        Me.CheckEdit1.MenuManager = Me.bmGuard
        Me.CheckEdit1.Name = "CheckEdit1"
        Me.CheckEdit1.Properties.Caption = resources.GetString("CheckEdit1.Properties.Caption")
        resources.ApplyResources(Me.cmdArchive, "cmdArchive")
        Me.cmdArchive.Name = "cmdArchive"
        resources.ApplyResources(Me.rbtnArchive, "rbtnArchive")
        Me.rbtnArchive.Name = "rbtnArchive"
        Me.rbtnArchive.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rbtnArchive.Properties.Appearance.Options.UseBackColor = True
        Me.rbtnArchive.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.tpUsers.Controls.Add(Me.tcUsers)
        Me.tpUsers.Name = "tpUsers"
        resources.ApplyResources(Me.tpUsers, "tpUsers")
        Me.tpUsers.Tag = "USER"
        resources.ApplyResources(Me.tcUsers, "tcUsers")
        Me.tcUsers.Name = "tcUsers"
        Me.tcUsers.SelectedTabPage = Me.tpAllUsers
        Me.tcUsers.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpAllUsers, Me.tpADUsers})
        Me.tpAllUsers.Controls.Add(Me.gdUsers)
        Me.tpAllUsers.Controls.Add(Me.PanelControl9)
        Me.tpAllUsers.Name = "tpAllUsers"
        resources.ApplyResources(Me.tpAllUsers, "tpAllUsers")
        Me.tpAllUsers.Tag = "Users"
        Me.tpADUsers.Controls.Add(Me.gdADUsers)
        Me.tpADUsers.Controls.Add(Me.PanelControl12)
        Me.tpADUsers.Name = "tpADUsers"
        resources.ApplyResources(Me.tpADUsers, "tpADUsers")
        Me.tpADUsers.Tag = "AD Users"
        Me.tpProfile.Controls.Add(Me.tcProfileProperty)
        Me.tpProfile.Name = "tpProfile"
        resources.ApplyResources(Me.tpProfile, "tpProfile")
        Me.tpProfile.Tag = "PROFILE"
        resources.ApplyResources(Me.tcProfileProperty, "tcProfileProperty")
        Me.tcProfileProperty.Name = "tcProfileProperty"
        Me.tcProfileProperty.SelectedTabPage = Me.XtraTabPage1
        Me.tcProfileProperty.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPage1, Me.XtraTabPage3, Me.tcExportTo})
        Me.XtraTabPage1.Controls.Add(Me.cmdAddProf)
        Me.XtraTabPage1.Controls.Add(Me.cmdEditProf)
        Me.XtraTabPage1.Controls.Add(Me.cmdDeleteProf)
        Me.XtraTabPage1.Controls.Add(Me.gdProfile)
        Me.XtraTabPage1.Name = "XtraTabPage1"
        resources.ApplyResources(Me.XtraTabPage1, "XtraTabPage1")
        resources.ApplyResources(Me.cmdAddProf, "cmdAddProf")
        Me.cmdAddProf.Name = "cmdAddProf"
        resources.ApplyResources(Me.cmdEditProf, "cmdEditProf")
        Me.cmdEditProf.Name = "cmdEditProf"
        resources.ApplyResources(Me.cmdDeleteProf, "cmdDeleteProf")
        Me.cmdDeleteProf.Name = "cmdDeleteProf"
        resources.ApplyResources(Me.gdProfile, "gdProfile")
        Me.gdProfile.MainView = Me.gvProfile
        Me.gdProfile.Name = "gdProfile"
        Me.gdProfile.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvProfile})
        Me.gvProfile.GridControl = Me.gdProfile
        Me.gvProfile.Name = "gvProfile"
        Me.gvProfile.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvProfile.OptionsCustomization.AllowColumnMoving = False
        Me.gvProfile.OptionsCustomization.AllowGroup = False
        Me.gvProfile.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvProfile.OptionsMenu.EnableColumnMenu = False
        Me.gvProfile.OptionsMenu.EnableFooterMenu = False
        Me.gvProfile.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvProfile.OptionsView.ColumnAutoWidth = False
        Me.gvProfile.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvProfile.OptionsView.ShowGroupPanel = False
        Me.gvProfile.OptionsView.ShowIndicator = False
        Me.XtraTabPage3.Controls.Add(Me.cmdAddProp)
        Me.XtraTabPage3.Controls.Add(Me.cmdEditProp)
        Me.XtraTabPage3.Controls.Add(Me.cmdDelProp)
        Me.XtraTabPage3.Controls.Add(Me.gdProperty)
        Me.XtraTabPage3.Name = "XtraTabPage3"
        resources.ApplyResources(Me.XtraTabPage3, "XtraTabPage3")
        resources.ApplyResources(Me.cmdAddProp, "cmdAddProp")
        Me.cmdAddProp.Name = "cmdAddProp"
        resources.ApplyResources(Me.cmdEditProp, "cmdEditProp")
        Me.cmdEditProp.Name = "cmdEditProp"
        resources.ApplyResources(Me.cmdDelProp, "cmdDelProp")
        Me.cmdDelProp.Name = "cmdDelProp"
        resources.ApplyResources(Me.gdProperty, "gdProperty")
        Me.gdProperty.MainView = Me.gvProperty
        Me.gdProperty.Name = "gdProperty"
        Me.gdProperty.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvProperty})
        Me.gvProperty.GridControl = Me.gdProperty
        Me.gvProperty.Name = "gvProperty"
        Me.gvProperty.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvProperty.OptionsCustomization.AllowColumnMoving = False
        Me.gvProperty.OptionsCustomization.AllowGroup = False
        Me.gvProperty.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvProperty.OptionsMenu.EnableColumnMenu = False
        Me.gvProperty.OptionsMenu.EnableFooterMenu = False
        Me.gvProperty.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvProperty.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvProperty.OptionsView.ColumnAutoWidth = False
        Me.gvProperty.OptionsView.ShowGroupPanel = False
        Me.gvProperty.OptionsView.ShowIndicator = False
        Me.tcExportTo.Controls.Add(Me.PanelControl5)
        Me.tcExportTo.Name = "tcExportTo"
        resources.ApplyResources(Me.tcExportTo, "tcExportTo")
        Me.tpClient.Controls.Add(Me.gpUser)
        Me.tpClient.Name = "tpClient"
        resources.ApplyResources(Me.tpClient, "tpClient")
        Me.tpClient.Tag = "CLIENT"
        Me.gpUser.AllowHtmlText = True
        Me.gpUser.Controls.Add(Me.dlConnectUser)
        Me.gpUser.Controls.Add(Me.lblConnectedUserCntAns)
        Me.gpUser.Controls.Add(Me.lblConnectedUserCnt)
        Me.gpUser.Controls.Add(Me.btnRefreshUser)
        Me.gpUser.Controls.Add(Me.btnDelete)
        Me.gpUser.Controls.Add(Me.gdUserList)
        resources.ApplyResources(Me.gpUser, "gpUser")
        Me.gpUser.Name = "gpUser"
        Me.gpUser.ToolTipController = Me.DefaultToolTipController1.DefaultController
        resources.ApplyResources(Me.lblConnectedUserCntAns, "lblConnectedUserCntAns")
        Me.lblConnectedUserCntAns.Name = "lblConnectedUserCntAns"
        resources.ApplyResources(Me.lblConnectedUserCnt, "lblConnectedUserCnt")
        Me.lblConnectedUserCnt.Name = "lblConnectedUserCnt"
        resources.ApplyResources(Me.btnRefreshUser, "btnRefreshUser")
        Me.btnRefreshUser.ImageOptions.ImageIndex = CType(resources.GetObject("btnRefreshUser.ImageOptions.ImageIndex"), Integer)
        Me.btnRefreshUser.ImageOptions.ImageList = Me.ImageService1
        Me.btnRefreshUser.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnRefreshUser.Name = "btnRefreshUser"
        Me.btnRefreshUser.Tag = "Refresh"
        Me.ImageService1.ImageStream = CType(resources.GetObject("ImageService1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageService1.Images.SetKeyName(0, "1280986967_package_settings.png")
        Me.ImageService1.Images.SetKeyName(1, "1280987009_advancedsettings.png")
        Me.ImageService1.Images.SetKeyName(2, "advancedsettings1.png")
        Me.ImageService1.Images.SetKeyName(3, "advancedsettings.png")
        Me.ImageService1.Images.SetKeyName(4, "advancedsettings.png")
        Me.ImageService1.Images.SetKeyName(5, "audit_trail.png")
        Me.ImageService1.Images.SetKeyName(6, "play.png")
        Me.ImageService1.Images.SetKeyName(7, "stop.png")
        Me.ImageService1.Images.SetKeyName(8, "play_dis.png")
        Me.ImageService1.Images.SetKeyName(9, "refresh_16 (2).png")
        Me.ImageService1.Images.SetKeyName(10, "REFRESH.png")
        Me.ImageService1.Images.SetKeyName(11, "login_red.png")
        Me.ImageService1.Images.SetKeyName(12, "help1.png")
        Me.ImageService1.Images.SetKeyName(13, "stopDisabled_16x16.png")
        Me.ImageService1.Images.SetKeyName(14, "help1.png")
        Me.ImageService1.Images.SetKeyName(15, "stop_16.png")
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.tpLicence.Controls.Add(Me.pnlKeys)
        Me.tpLicence.Controls.Add(Me.grpOCRLiceseInfo)
        Me.tpLicence.Controls.Add(Me.grpLicenceinfo)
        Me.tpLicence.Name = "tpLicence"
        resources.ApplyResources(Me.tpLicence, "tpLicence")
        Me.tpLicence.Tag = "LICENCE"
        Me.pnlKeys.AllowHtmlText = True
        Me.pnlKeys.Controls.Add(Me.dlExpLicense)
        Me.pnlKeys.Controls.Add(Me.cmdActivate)
        Me.pnlKeys.Controls.Add(Me.cmdDeactlivateKey)
        Me.pnlKeys.Controls.Add(Me.PanelControl7)
        Me.pnlKeys.Controls.Add(Me.hplnkPurchase)
        resources.ApplyResources(Me.pnlKeys, "pnlKeys")
        Me.pnlKeys.Name = "pnlKeys"
        Me.pnlKeys.ToolTipController = Me.DefaultToolTipController1.DefaultController
        resources.ApplyResources(Me.cmdActivate, "cmdActivate")
        Me.cmdActivate.Name = "cmdActivate"
        Me.cmdActivate.Tag = "1"
        resources.ApplyResources(Me.cmdDeactlivateKey, "cmdDeactlivateKey")
        Me.cmdDeactlivateKey.Name = "cmdDeactlivateKey"
        Me.cmdDeactlivateKey.Tag = "1"
        resources.ApplyResources(Me.hplnkPurchase, "hplnkPurchase")
        Me.hplnkPurchase.Name = "hplnkPurchase"
        Me.hplnkPurchase.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.hplnkPurchase.Properties.Appearance.Options.UseBackColor = True
        Me.hplnkPurchase.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.grpOCRLiceseInfo.AppearanceCaption.Font = CType(resources.GetObject("grpOCRLiceseInfo.AppearanceCaption.Font"), System.Drawing.Font)
        Me.grpOCRLiceseInfo.AppearanceCaption.Options.UseFont = True
        Me.grpOCRLiceseInfo.Controls.Add(Me.hplnkOCRPurchase)
        Me.grpOCRLiceseInfo.Controls.Add(Me.lblOCRKey_Page)
        Me.grpOCRLiceseInfo.Controls.Add(Me.lblOCRPageRemaning)
        Me.grpOCRLiceseInfo.Controls.Add(Me.lblOCRLicenseKey)
        Me.grpOCRLiceseInfo.Controls.Add(Me.cmdOCRActivate)
        resources.ApplyResources(Me.grpOCRLiceseInfo, "grpOCRLiceseInfo")
        Me.grpOCRLiceseInfo.Name = "grpOCRLiceseInfo"
        Me.grpOCRLiceseInfo.ToolTipController = Me.DefaultToolTipController1.DefaultController
        resources.ApplyResources(Me.hplnkOCRPurchase, "hplnkOCRPurchase")
        Me.hplnkOCRPurchase.Name = "hplnkOCRPurchase"
        Me.hplnkOCRPurchase.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.hplnkOCRPurchase.Properties.Appearance.Options.UseBackColor = True
        Me.hplnkOCRPurchase.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.cmdOCRActivate, "cmdOCRActivate")
        Me.cmdOCRActivate.Name = "cmdOCRActivate"
        Me.cmdOCRActivate.Tag = "1"
        Me.grpLicenceinfo.AllowHtmlText = True
        Me.grpLicenceinfo.Controls.Add(Me.lblUserLoginConc)
        Me.grpLicenceinfo.Controls.Add(Me.lblInUseCon)
        Me.grpLicenceinfo.Controls.Add(Me.lblDays)
        Me.grpLicenceinfo.Controls.Add(Me.lblConcUserCount)
        Me.grpLicenceinfo.Controls.Add(Me.lblConcUsers)
        Me.grpLicenceinfo.Controls.Add(Me.pnlExt)
        Me.grpLicenceinfo.Controls.Add(Me.lblTotalUser)
        Me.grpLicenceinfo.Controls.Add(Me.lblUserLogin)
        Me.grpLicenceinfo.Controls.Add(Me.lblUserLoginRo)
        Me.grpLicenceinfo.Controls.Add(Me.lblInUse)
        Me.grpLicenceinfo.Controls.Add(Me.lblRoUser)
        Me.grpLicenceinfo.Controls.Add(Me.lblUser)
        Me.grpLicenceinfo.Controls.Add(Me.lblInUseRo)
        Me.grpLicenceinfo.Controls.Add(Me.lblTotRoUser)
        Me.grpLicenceinfo.Controls.Add(Me.lblkey)
        Me.grpLicenceinfo.Controls.Add(Me.lblLicense)
        Me.grpLicenceinfo.Controls.Add(Me.lbllicenseTo)
        Me.grpLicenceinfo.Controls.Add(Me.lblLicenseKey)
        Me.grpLicenceinfo.Controls.Add(Me.lblDaysRemaing)
        resources.ApplyResources(Me.grpLicenceinfo, "grpLicenceinfo")
        Me.grpLicenceinfo.Name = "grpLicenceinfo"
        Me.grpLicenceinfo.ToolTipController = Me.DefaultToolTipController1.DefaultController
        Me.tpOthers.Controls.Add(Me.chkStartupLogin)
        Me.tpOthers.Controls.Add(Me.SimpleButton8)
        Me.tpOthers.Controls.Add(Me.SimpleButton7)
        Me.tpOthers.Controls.Add(Me.SimpleButton6)
        Me.tpOthers.Controls.Add(Me.btnADSetting)
        Me.tpOthers.Controls.Add(Me.SimpleButton5)
        Me.tpOthers.Controls.Add(Me.SimpleButton4)
        Me.tpOthers.Controls.Add(Me.Services)
        Me.tpOthers.Name = "tpOthers"
        resources.ApplyResources(Me.tpOthers, "tpOthers")
        Me.tpOthers.Tag = "OTHER"
        resources.ApplyResources(Me.SimpleButton8, "SimpleButton8")
        Me.SimpleButton8.Name = "SimpleButton8"
        resources.ApplyResources(Me.SimpleButton7, "SimpleButton7")
        Me.SimpleButton7.Name = "SimpleButton7"
        resources.ApplyResources(Me.SimpleButton6, "SimpleButton6")
        Me.SimpleButton6.Name = "SimpleButton6"
        resources.ApplyResources(Me.btnADSetting, "btnADSetting")
        Me.btnADSetting.Name = "btnADSetting"
        resources.ApplyResources(Me.SimpleButton5, "SimpleButton5")
        Me.SimpleButton5.Name = "SimpleButton5"
        resources.ApplyResources(Me.SimpleButton4, "SimpleButton4")
        Me.SimpleButton4.Name = "SimpleButton4"
        resources.ApplyResources(Me.Services, "Services")
        Me.Services.Name = "Services"
        Me.tpWatchFolder.Controls.Add(Me.gdSWF)
        Me.tpWatchFolder.Controls.Add(Me.PanelControl18)
        Me.tpWatchFolder.Name = "tpWatchFolder"
        resources.ApplyResources(Me.tpWatchFolder, "tpWatchFolder")
        Me.tpWatchFolder.Tag = "WF"
        resources.ApplyResources(Me.gdSWF, "gdSWF")
        Me.gdSWF.MainView = Me.gvSWF
        Me.gdSWF.Name = "gdSWF"
        Me.gdSWF.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvSWF})
        Me.gvSWF.Appearance.SelectedRow.BackColor = System.Drawing.Color.Navy
        Me.gvSWF.Appearance.SelectedRow.Options.UseBackColor = True
        Me.gvSWF.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFullFocus
        Me.gvSWF.GridControl = Me.gdSWF
        Me.gvSWF.Name = "gvSWF"
        Me.gvSWF.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvSWF.OptionsBehavior.Editable = False
        Me.gvSWF.OptionsCustomization.AllowColumnMoving = False
        Me.gvSWF.OptionsCustomization.AllowFilter = False
        Me.gvSWF.OptionsCustomization.AllowSort = False
        Me.gvSWF.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvSWF.OptionsMenu.EnableColumnMenu = False
        Me.gvSWF.OptionsMenu.EnableFooterMenu = False
        Me.gvSWF.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvSWF.OptionsNavigation.EnterMoveNextColumn = True
        Me.gvSWF.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvSWF.OptionsView.ColumnAutoWidth = False
        Me.gvSWF.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvSWF.OptionsView.ShowGroupPanel = False
        Me.gvSWF.OptionsView.ShowIndicator = False
        Me.tpOCR.Controls.Add(Me.pnlTiffPdf)
        Me.tpOCR.Controls.Add(Me.gcSummary)
        Me.tpOCR.Controls.Add(Me.PanelControl3)
        Me.tpOCR.Controls.Add(Me.PanelControl2)
        Me.tpOCR.Controls.Add(Me.pnlOCR1)
        Me.tpOCR.Name = "tpOCR"
        resources.ApplyResources(Me.tpOCR, "tpOCR")
        Me.tpOCR.Tag = "OCR"
        Me.gcSummary.AllowHtmlText = True
        Me.gcSummary.Controls.Add(Me.btnOCRrefresh)
        Me.gcSummary.Controls.Add(Me.hleTextBase)
        Me.gcSummary.Controls.Add(Me.lblTextBasedPDF)
        Me.gcSummary.Controls.Add(Me.lblP45)
        Me.gcSummary.Controls.Add(Me.hleNotmarkedOCR)
        Me.gcSummary.Controls.Add(Me.hleFailedOCR)
        Me.gcSummary.Controls.Add(Me.hlePendingOCR)
        Me.gcSummary.Controls.Add(Me.hleFileOCRed)
        Me.gcSummary.Controls.Add(Me.lblNotmarkedOCR)
        Me.gcSummary.Controls.Add(Me.lblFailedOCR)
        Me.gcSummary.Controls.Add(Me.lblPendingOCR)
        Me.gcSummary.Controls.Add(Me.lblFileOCRed)
        Me.gcSummary.Controls.Add(Me.lblP44)
        Me.gcSummary.Controls.Add(Me.lblP43)
        Me.gcSummary.Controls.Add(Me.lblP42)
        Me.gcSummary.Controls.Add(Me.lblP41)
        resources.ApplyResources(Me.gcSummary, "gcSummary")
        Me.gcSummary.Name = "gcSummary"
        Me.gcSummary.ToolTipController = Me.DefaultToolTipController1.DefaultController
        Me.btnOCRrefresh.ImageOptions.ImageIndex = CType(resources.GetObject("btnOCRrefresh.ImageOptions.ImageIndex"), Integer)
        Me.btnOCRrefresh.ImageOptions.ImageList = Me.ImageService1
        resources.ApplyResources(Me.btnOCRrefresh, "btnOCRrefresh")
        Me.btnOCRrefresh.Name = "btnOCRrefresh"
        resources.ApplyResources(Me.hleTextBase, "hleTextBase")
        Me.hleTextBase.MenuManager = Me.bmGuard
        Me.hleTextBase.Name = "hleTextBase"
        Me.hleTextBase.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.hleTextBase.Properties.Appearance.Options.UseBackColor = True
        Me.hleTextBase.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblTextBasedPDF, "lblTextBasedPDF")
        Me.lblTextBasedPDF.Name = "lblTextBasedPDF"
        resources.ApplyResources(Me.lblP45, "lblP45")
        Me.lblP45.Name = "lblP45"
        resources.ApplyResources(Me.hleNotmarkedOCR, "hleNotmarkedOCR")
        Me.hleNotmarkedOCR.MenuManager = Me.bmGuard
        Me.hleNotmarkedOCR.Name = "hleNotmarkedOCR"
        Me.hleNotmarkedOCR.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.hleNotmarkedOCR.Properties.Appearance.Options.UseBackColor = True
        Me.hleNotmarkedOCR.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.hleFailedOCR, "hleFailedOCR")
        Me.hleFailedOCR.MenuManager = Me.bmGuard
        Me.hleFailedOCR.Name = "hleFailedOCR"
        Me.hleFailedOCR.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.hleFailedOCR.Properties.Appearance.Options.UseBackColor = True
        Me.hleFailedOCR.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.hlePendingOCR, "hlePendingOCR")
        Me.hlePendingOCR.MenuManager = Me.bmGuard
        Me.hlePendingOCR.Name = "hlePendingOCR"
        Me.hlePendingOCR.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.hlePendingOCR.Properties.Appearance.Options.UseBackColor = True
        Me.hlePendingOCR.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.hleFileOCRed, "hleFileOCRed")
        Me.hleFileOCRed.MenuManager = Me.bmGuard
        Me.hleFileOCRed.Name = "hleFileOCRed"
        Me.hleFileOCRed.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.hleFileOCRed.Properties.Appearance.Options.UseBackColor = True
        Me.hleFileOCRed.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblNotmarkedOCR, "lblNotmarkedOCR")
        Me.lblNotmarkedOCR.Name = "lblNotmarkedOCR"
        resources.ApplyResources(Me.lblFailedOCR, "lblFailedOCR")
        Me.lblFailedOCR.Name = "lblFailedOCR"
        resources.ApplyResources(Me.lblPendingOCR, "lblPendingOCR")
        Me.lblPendingOCR.Name = "lblPendingOCR"
        resources.ApplyResources(Me.lblFileOCRed, "lblFileOCRed")
        Me.lblFileOCRed.Name = "lblFileOCRed"
        resources.ApplyResources(Me.lblP44, "lblP44")
        Me.lblP44.Name = "lblP44"
        resources.ApplyResources(Me.lblP43, "lblP43")
        Me.lblP43.Name = "lblP43"
        resources.ApplyResources(Me.lblP42, "lblP42")
        Me.lblP42.Name = "lblP42"
        resources.ApplyResources(Me.lblP41, "lblP41")
        Me.lblP41.Name = "lblP41"
        Me.tpBackupRestore.Controls.Add(Me.lblRbstatus)
        Me.tpBackupRestore.Controls.Add(Me.pnlOwn)
        Me.tpBackupRestore.Controls.Add(Me.pnlUser)
        Me.tpBackupRestore.Name = "tpBackupRestore"
        resources.ApplyResources(Me.tpBackupRestore, "tpBackupRestore")
        Me.tpBackupRestore.Tag = "BR"
        resources.ApplyResources(Me.lblRbstatus, "lblRbstatus")
        Me.lblRbstatus.Name = "lblRbstatus"
        Me.tpRestore.Controls.Add(Me.pnlRestoremain)
        Me.tpRestore.Name = "tpRestore"
        resources.ApplyResources(Me.tpRestore, "tpRestore")
        Me.tpRestore.Tag = "RESTORE"
        Me.tpAbout.Controls.Add(Me.grpAbout)
        Me.tpAbout.Name = "tpAbout"
        resources.ApplyResources(Me.tpAbout, "tpAbout")
        Me.tpAbout.Tag = "ABOUT"
        Me.grpAbout.AppearanceCaption.Font = CType(resources.GetObject("grpAbout.AppearanceCaption.Font"), System.Drawing.Font)
        Me.grpAbout.AppearanceCaption.Options.UseFont = True
        Me.grpAbout.Controls.Add(Me.pnlDistributor)
        Me.grpAbout.Controls.Add(Me.lblAbout)
        resources.ApplyResources(Me.grpAbout, "grpAbout")
        Me.grpAbout.Name = "grpAbout"
        Me.grpAbout.ToolTipController = Me.DefaultToolTipController1.DefaultController
        Me.lblAbout.AllowHtmlString = True
        resources.ApplyResources(Me.lblAbout, "lblAbout")
        Me.lblAbout.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblAbout.Appearance.Options.UseBackColor = True
        Me.lblAbout.Appearance.Options.UseTextOptions = True
        Me.lblAbout.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lblAbout.Name = "lblAbout"
        Me.tpEmailAlerts.Controls.Add(Me.EmailAlert1)
        Me.tpEmailAlerts.Name = "tpEmailAlerts"
        resources.ApplyResources(Me.tpEmailAlerts, "tpEmailAlerts")
        Me.tpEmailAlerts.Tag = "EMAILALERT"
        Me.tpEmailSetup.Controls.Add(Me.EmailSetup1)
        Me.tpEmailSetup.Name = "tpEmailSetup"
        resources.ApplyResources(Me.tpEmailSetup, "tpEmailSetup")
        Me.tpEmailSetup.Tag = "EMAILSETUP"
        Me.tpAuditTrail.Controls.Add(Me.pnlAuditmain)
        Me.tpAuditTrail.Name = "tpAuditTrail"
        resources.ApplyResources(Me.tpAuditTrail, "tpAuditTrail")
        Me.tpAuditTrail.Tag = "AUDITTRAIL"
        Me.tpGroups.Controls.Add(Me.gdGroup)
        Me.tpGroups.Controls.Add(Me.PanelControl15)
        Me.tpGroups.Name = "tpGroups"
        resources.ApplyResources(Me.tpGroups, "tpGroups")
        Me.tpGroups.Tag = "GROUPS"
        Me.tpADSetting.Controls.Add(Me.pnlADSetting)
        Me.tpADSetting.Name = "tpADSetting"
        resources.ApplyResources(Me.tpADSetting, "tpADSetting")
        Me.tpADSetting.Tag = "AD"
        Me.tpRetention.Controls.Add(Me.grpRetention)
        Me.tpRetention.Name = "tpRetention"
        resources.ApplyResources(Me.tpRetention, "tpRetention")
        Me.tpRetention.Tag = "RT"
        Me.grpRetention.AllowHtmlText = True
        Me.grpRetention.ContentImage = CType(resources.GetObject("grpRetention.ContentImage"), System.Drawing.Image)
        Me.grpRetention.ContentImageAlignment = System.Drawing.ContentAlignment.TopRight
        Me.grpRetention.Controls.Add(Me.cmdRetentionOpen)
        Me.grpRetention.Controls.Add(Me.lblRetention)
        resources.ApplyResources(Me.grpRetention, "grpRetention")
        Me.grpRetention.Name = "grpRetention"
        Me.grpRetention.ToolTipController = Me.DefaultToolTipController1.DefaultController
        resources.ApplyResources(Me.cmdRetentionOpen, "cmdRetentionOpen")
        Me.cmdRetentionOpen.Name = "cmdRetentionOpen"
        resources.ApplyResources(Me.lblRetention, "lblRetention")
        Me.lblRetention.Name = "lblRetention"
        Me.tpHelp.Controls.Add(Me.grphelp)
        Me.tpHelp.Name = "tpHelp"
        resources.ApplyResources(Me.tpHelp, "tpHelp")
        Me.tpHelp.Tag = "HP"
        Me.grphelp.AllowHtmlText = True
        Me.grphelp.Controls.Add(Me.PictWhatsnew)
        Me.grphelp.Controls.Add(Me.PictResources)
        Me.grphelp.Controls.Add(Me.PictSupport)
        Me.grphelp.Controls.Add(Me.PictFulltext)
        Me.grphelp.Controls.Add(Me.PictClientHelp)
        Me.grphelp.Controls.Add(Me.PictOnline)
        Me.grphelp.Controls.Add(Me.lblOnlineHelp)
        Me.grphelp.Controls.Add(Me.lblwhatsnew)
        Me.grphelp.Controls.Add(Me.lblSupport)
        Me.grphelp.Controls.Add(Me.lblResourcesHelp)
        Me.grphelp.Controls.Add(Me.lblFulltexhelp)
        Me.grphelp.Controls.Add(Me.lblClientHelp)
        Me.grphelp.Controls.Add(Me.lnkWhatsnew)
        Me.grphelp.Controls.Add(Me.lnkOthersRes)
        Me.grphelp.Controls.Add(Me.lnkOpenSupportticket)
        Me.grphelp.Controls.Add(Me.lnkFullText)
        Me.grphelp.Controls.Add(Me.lnkClientConn)
        Me.grphelp.Controls.Add(Me.lnkOnlineHelp)
        resources.ApplyResources(Me.grphelp, "grphelp")
        Me.grphelp.Name = "grphelp"
        Me.grphelp.ToolTipController = Me.DefaultToolTipController1.DefaultController
        resources.ApplyResources(Me.PictWhatsnew, "PictWhatsnew")
        Me.PictWhatsnew.MenuManager = Me.bmGuard
        Me.PictWhatsnew.Name = "PictWhatsnew"
        Me.PictWhatsnew.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictWhatsnew.Properties.Appearance.Options.UseBackColor = True
        Me.PictWhatsnew.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.PictResources, "PictResources")
        Me.PictResources.MenuManager = Me.bmGuard
        Me.PictResources.Name = "PictResources"
        Me.PictResources.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictResources.Properties.Appearance.Options.UseBackColor = True
        Me.PictResources.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.PictSupport, "PictSupport")
        Me.PictSupport.MenuManager = Me.bmGuard
        Me.PictSupport.Name = "PictSupport"
        Me.PictSupport.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictSupport.Properties.Appearance.Options.UseBackColor = True
        Me.PictSupport.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.PictFulltext, "PictFulltext")
        Me.PictFulltext.MenuManager = Me.bmGuard
        Me.PictFulltext.Name = "PictFulltext"
        Me.PictFulltext.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictFulltext.Properties.Appearance.Options.UseBackColor = True
        Me.PictFulltext.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.PictClientHelp, "PictClientHelp")
    End Sub
End Class
