Partial Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmServer))
        Dim OptionsSpelling11 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling12 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling13 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Me.gvExtUser.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvExtUser.OptionsNavigation.UseTabKey = False
        Me.gvExtUser.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvExtUser.OptionsView.ColumnAutoWidth = False
        Me.gvExtUser.OptionsView.ShowGroupPanel = False
        Me.gvExtUser.OptionsView.ShowIndicator = False
        resources.ApplyResources(Me.lblExtUserCntAns, "lblExtUserCntAns")
        Me.lblExtUserCntAns.Name = "lblExtUserCntAns"
        resources.ApplyResources(Me.lblExtUserCnt, "lblExtUserCnt")
        Me.lblExtUserCnt.Name = "lblExtUserCnt"
        resources.ApplyResources(Me.btnNewExtUser, "btnNewExtUser")
        Me.btnNewExtUser.Name = "btnNewExtUser"
        resources.ApplyResources(Me.btnExditExtUser, "btnExditExtUser")
        Me.btnExditExtUser.Name = "btnExditExtUser"
        resources.ApplyResources(Me.btnDelExtUser, "btnDelExtUser")
        Me.btnDelExtUser.Name = "btnDelExtUser"
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl15, CType(resources.GetObject("PanelControl15.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl15.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl15.Controls.Add(Me.dlGroup)
        Me.PanelControl15.Controls.Add(Me.cmdAddGroup)
        Me.PanelControl15.Controls.Add(Me.cmdEditGroup)
        Me.PanelControl15.Controls.Add(Me.cmdDeleteGroup)
        resources.ApplyResources(Me.PanelControl15, "PanelControl15")
        Me.PanelControl15.Name = "PanelControl15"
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.dlGroup, CType(resources.GetObject("dlGroup.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.dlGroup.ExpandAll = False
        Me.dlGroup.ExportFileName = "Group"
        Me.dlGroup.GrdPrint = Me.gdGroup
        resources.ApplyResources(Me.dlGroup, "dlGroup")
        Me.dlGroup.Name = "dlGroup"
        resources.ApplyResources(Me.gdGroup, "gdGroup")
        Me.gdGroup.MainView = Me.gvGroup
        Me.gdGroup.Name = "gdGroup"
        Me.gdGroup.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvGroup, Me.gvIndex})
        Me.gvGroup.GridControl = Me.gdGroup
        Me.gvGroup.Name = "gvGroup"
        Me.gvGroup.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvGroup.OptionsBehavior.Editable = False
        Me.gvGroup.OptionsCustomization.AllowColumnMoving = False
        Me.gvGroup.OptionsCustomization.AllowFilter = False
        Me.gvGroup.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvGroup.OptionsMenu.EnableColumnMenu = False
        Me.gvGroup.OptionsMenu.EnableFooterMenu = False
        Me.gvGroup.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvGroup.OptionsNavigation.UseTabKey = False
        Me.gvGroup.OptionsView.ColumnAutoWidth = False
        Me.gvGroup.OptionsView.ShowGroupPanel = False
        Me.gvGroup.OptionsView.ShowIndicator = False
        Me.gvIndex.GridControl = Me.gdGroup
        Me.gvIndex.Name = "gvIndex"
        Me.gvIndex.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvIndex.OptionsBehavior.Editable = False
        Me.gvIndex.OptionsCustomization.AllowFilter = False
        Me.gvIndex.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvIndex.OptionsMenu.EnableColumnMenu = False
        Me.gvIndex.OptionsMenu.EnableFooterMenu = False
        Me.gvIndex.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvIndex.OptionsNavigation.UseTabKey = False
        Me.gvIndex.OptionsView.ShowGroupPanel = False
        Me.gvIndex.OptionsView.ShowIndicator = False
        resources.ApplyResources(Me.cmdAddGroup, "cmdAddGroup")
        Me.cmdAddGroup.Name = "cmdAddGroup"
        resources.ApplyResources(Me.cmdEditGroup, "cmdEditGroup")
        Me.cmdEditGroup.Name = "cmdEditGroup"
        resources.ApplyResources(Me.cmdDeleteGroup, "cmdDeleteGroup")
        Me.cmdDeleteGroup.Name = "cmdDeleteGroup"
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl9, CType(resources.GetObject("PanelControl9.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl9.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl9.Controls.Add(Me.dlUser)
        Me.PanelControl9.Controls.Add(Me.lblNormalUserCntAns)
        Me.PanelControl9.Controls.Add(Me.lblNormalUserCnt)
        Me.PanelControl9.Controls.Add(Me.cmdAddUser)
        Me.PanelControl9.Controls.Add(Me.cmdEditUser)
        Me.PanelControl9.Controls.Add(Me.cmdDeleteUser)
        resources.ApplyResources(Me.PanelControl9, "PanelControl9")
        Me.PanelControl9.Name = "PanelControl9"
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.dlUser, CType(resources.GetObject("dlUser.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.dlUser.ExpandAll = False
        Me.dlUser.ExportFileName = "User"
        Me.dlUser.GrdPrint = Me.gdUsers
        resources.ApplyResources(Me.dlUser, "dlUser")
        Me.dlUser.Name = "dlUser"
        resources.ApplyResources(Me.gdUsers, "gdUsers")
        Me.gdUsers.MainView = Me.gvUsers
        Me.gdUsers.Name = "gdUsers"
        Me.gdUsers.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvUsers})
        Me.gvUsers.GridControl = Me.gdUsers
        Me.gvUsers.Name = "gvUsers"
        Me.gvUsers.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvUsers.OptionsBehavior.Editable = False
        Me.gvUsers.OptionsCustomization.AllowColumnMoving = False
        Me.gvUsers.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvUsers.OptionsMenu.EnableColumnMenu = False
        Me.gvUsers.OptionsMenu.EnableFooterMenu = False
        Me.gvUsers.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvUsers.OptionsNavigation.UseTabKey = False
        Me.gvUsers.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvUsers.OptionsView.ColumnAutoWidth = False
        Me.gvUsers.OptionsView.ShowGroupPanel = False
        Me.gvUsers.OptionsView.ShowIndicator = False
        resources.ApplyResources(Me.lblNormalUserCntAns, "lblNormalUserCntAns")
        Me.lblNormalUserCntAns.Name = "lblNormalUserCntAns"
        resources.ApplyResources(Me.lblNormalUserCnt, "lblNormalUserCnt")
        Me.lblNormalUserCnt.Name = "lblNormalUserCnt"
        resources.ApplyResources(Me.cmdAddUser, "cmdAddUser")
        Me.cmdAddUser.Name = "cmdAddUser"
        resources.ApplyResources(Me.cmdEditUser, "cmdEditUser")
        Me.cmdEditUser.Name = "cmdEditUser"
        resources.ApplyResources(Me.cmdDeleteUser, "cmdDeleteUser")
        Me.cmdDeleteUser.Name = "cmdDeleteUser"
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl12, CType(resources.GetObject("PanelControl12.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl12.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl12.Controls.Add(Me.dlADUser)
        Me.PanelControl12.Controls.Add(Me.lblNormalADUserCntAns)
        Me.PanelControl12.Controls.Add(Me.lblNormalADUserCnt)
        Me.PanelControl12.Controls.Add(Me.cmdAddADUsers)
        resources.ApplyResources(Me.PanelControl12, "PanelControl12")
        Me.PanelControl12.Name = "PanelControl12"
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.dlADUser, CType(resources.GetObject("dlADUser.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.dlADUser.ExpandAll = False
        Me.dlADUser.ExportFileName = "ADUser"
        Me.dlADUser.GrdPrint = Me.gdADUsers
        resources.ApplyResources(Me.dlADUser, "dlADUser")
        Me.dlADUser.Name = "dlADUser"
        resources.ApplyResources(Me.gdADUsers, "gdADUsers")
        Me.gdADUsers.MainView = Me.gvADUsers
        Me.gdADUsers.Name = "gdADUsers"
        Me.gdADUsers.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvADUsers})
        Me.gvADUsers.GridControl = Me.gdADUsers
        Me.gvADUsers.Name = "gvADUsers"
        Me.gvADUsers.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvADUsers.OptionsBehavior.Editable = False
        Me.gvADUsers.OptionsCustomization.AllowColumnMoving = False
        Me.gvADUsers.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvADUsers.OptionsMenu.EnableColumnMenu = False
        Me.gvADUsers.OptionsMenu.EnableFooterMenu = False
        Me.gvADUsers.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvADUsers.OptionsNavigation.UseTabKey = False
        Me.gvADUsers.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvADUsers.OptionsView.ColumnAutoWidth = False
        Me.gvADUsers.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvADUsers.OptionsView.ShowGroupPanel = False
        Me.gvADUsers.OptionsView.ShowIndicator = False
        resources.ApplyResources(Me.lblNormalADUserCntAns, "lblNormalADUserCntAns")
        Me.lblNormalADUserCntAns.Name = "lblNormalADUserCntAns"
        resources.ApplyResources(Me.lblNormalADUserCnt, "lblNormalADUserCnt")
        Me.lblNormalADUserCnt.Name = "lblNormalADUserCnt"
        resources.ApplyResources(Me.cmdAddADUsers, "cmdAddADUsers")
        Me.cmdAddADUsers.Name = "cmdAddADUsers"
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.DvUserLog, CType(resources.GetObject("DvUserLog.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.DvUserLog, "DvUserLog")
        Me.DvUserLog.ConnectionString = ""
        Me.DvUserLog.ControlUseAt = DVUser.DVUserModule.UseAt.Server
        Me.DvUserLog.Name = "DvUserLog"
        Me.DvUserLog.ScaleFactor = 1.0!
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.dlConnectUser, CType(resources.GetObject("dlConnectUser.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.dlConnectUser, "dlConnectUser")
        Me.dlConnectUser.ExpandAll = False
        Me.dlConnectUser.ExportFileName = "ConnectedUser"
        Me.dlConnectUser.GrdPrint = Me.gdUserList
        Me.dlConnectUser.Name = "dlConnectUser"
        resources.ApplyResources(Me.gdUserList, "gdUserList")
        Me.gdUserList.MainView = Me.gvUserList
        Me.gdUserList.Name = "gdUserList"
        Me.gdUserList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvUserList})
        Me.gvUserList.GridControl = Me.gdUserList
        Me.gvUserList.Name = "gvUserList"
        Me.gvUserList.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvUserList.OptionsBehavior.Editable = False
        Me.gvUserList.OptionsCustomization.AllowColumnMoving = False
        Me.gvUserList.OptionsCustomization.AllowGroup = False
        Me.gvUserList.OptionsCustomization.AllowSort = False
        Me.gvUserList.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvUserList.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gvUserList.OptionsMenu.EnableColumnMenu = False
        Me.gvUserList.OptionsMenu.EnableFooterMenu = False
        Me.gvUserList.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvUserList.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvUserList.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvUserList.OptionsView.ShowGroupPanel = False
        Me.gvUserList.OptionsView.ShowIndicator = False
        Me.gvUserList.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.DvUserDefaults1, CType(resources.GetObject("DvUserDefaults1.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.DvUserDefaults1.ConnectionString = ""
        Me.DvUserDefaults1.ControlUseAt = dvUserDefaults.dvUserDefaults.UseAt.Server
        resources.ApplyResources(Me.DvUserDefaults1, "DvUserDefaults1")
        Me.DvUserDefaults1.Name = "DvUserDefaults1"
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.EmailSetup1, CType(resources.GetObject("EmailSetup1.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.EmailSetup1.ConnectionString = ""
        Me.EmailSetup1.ControlUseAt = EmailSetup.EmailSetup_AlertModule.UseAt.Server
        resources.ApplyResources(Me.EmailSetup1, "EmailSetup1")
        Me.EmailSetup1.Name = "EmailSetup1"
        Me.EmailSetup1.UserID = Nothing
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl1, CType(resources.GetObject("PanelControl1.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl1.Controls.Add(Me.DvLoginAttempts1)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.DvLoginAttempts1, CType(resources.GetObject("DvLoginAttempts1.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.DvLoginAttempts1.ConnectionString = ""
        Me.DvLoginAttempts1.ControlUseAt = DVUser.DVUserModule.UseAt.Server
        resources.ApplyResources(Me.DvLoginAttempts1, "DvLoginAttempts1")
        Me.DvLoginAttempts1.Name = "DvLoginAttempts1"
        Me.DvLoginAttempts1.ScaleFactor = 1.0!
        Me.DvLoginAttempts1.TwoFARemDev_Days = 0
        Me.DvLoginAttempts1.TwoFARemDevice = False
        Me.DvLoginAttempts1.TwoFAUseApp = False
        Me.DvLoginAttempts1.TwoFAUseEmail = False
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.chkStartupLogin, CType(resources.GetObject("chkStartupLogin.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.chkStartupLogin.Controls.Add(Me.grpAutoDocStamp)
        Me.chkStartupLogin.Controls.Add(Me.grpMSOfficeIntegration)
        Me.chkStartupLogin.Controls.Add(Me.grpExportFileName)
        Me.chkStartupLogin.Controls.Add(Me.GroupControl4)
        Me.chkStartupLogin.Controls.Add(Me.grpVersion)
        Me.chkStartupLogin.Controls.Add(Me.grpStartUp)
        Me.chkStartupLogin.Controls.Add(Me.Label8)
        Me.chkStartupLogin.Controls.Add(Me.grpThemes)
        Me.chkStartupLogin.Controls.Add(Me.gcFilePurge)
        resources.ApplyResources(Me.chkStartupLogin, "chkStartupLogin")
        Me.chkStartupLogin.Name = "chkStartupLogin"
        resources.ApplyResources(Me.grpAutoDocStamp, "grpAutoDocStamp")
        Me.grpAutoDocStamp.AppearanceCaption.Font = CType(resources.GetObject("grpAutoDocStamp.AppearanceCaption.Font"), System.Drawing.Font)
        Me.grpAutoDocStamp.AppearanceCaption.Options.UseFont = True
        Me.grpAutoDocStamp.Controls.Add(Me.btnStampCancel)
        Me.grpAutoDocStamp.Controls.Add(Me.btnStampSave)
        Me.grpAutoDocStamp.Controls.Add(Me.spnFontSize)
        Me.grpAutoDocStamp.Controls.Add(Me.cmbPositionOptions)
        Me.grpAutoDocStamp.Controls.Add(Me.cmbPageOptions)
        Me.grpAutoDocStamp.Controls.Add(Me.lblStampSize)
        Me.grpAutoDocStamp.Controls.Add(Me.lblStampPages)
        Me.grpAutoDocStamp.Controls.Add(Me.lblStampPosition)
        Me.grpAutoDocStamp.Controls.Add(Me.lblStampOptions)
        Me.grpAutoDocStamp.Controls.Add(Me.btnAutomaticStamp)
        Me.grpAutoDocStamp.Controls.Add(Me.lblstamp_sugst)
        Me.grpAutoDocStamp.Controls.Add(Me.txtAutomaticStamp)
        Me.grpAutoDocStamp.Controls.Add(Me.chkAutoDocStamp)
        Me.grpAutoDocStamp.Name = "grpAutoDocStamp"
        Me.grpAutoDocStamp.ToolTipController = Me.DefaultToolTipController1.DefaultController
        resources.ApplyResources(Me.btnStampCancel, "btnStampCancel")
        Me.btnStampCancel.MenuManager = Me.bmGuard
        Me.btnStampCancel.Name = "btnStampCancel"
        Me.btnStampCancel.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnStampCancel.Properties.Appearance.Options.UseBackColor = True
        Me.btnStampCancel.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.btnStampSave, "btnStampSave")
        Me.btnStampSave.MenuManager = Me.bmGuard
        Me.btnStampSave.Name = "btnStampSave"
        Me.btnStampSave.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnStampSave.Properties.Appearance.Options.UseBackColor = True
        Me.btnStampSave.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.btnStampSave.Tag = "Edit"
        resources.ApplyResources(Me.spnFontSize, "spnFontSize")
        Me.spnFontSize.MenuManager = Me.bmGuard
        Me.spnFontSize.Name = "spnFontSize"
        Me.spnFontSize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("spnFontSize.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.spnFontSize.Properties.IsFloatValue = False
        Me.spnFontSize.Properties.MaskSettings.Set("mask", "N00")
        resources.ApplyResources(Me.cmbPositionOptions, "cmbPositionOptions")
        Me.cmbPositionOptions.MenuManager = Me.bmGuard
        Me.cmbPositionOptions.Name = "cmbPositionOptions"
        Me.cmbPositionOptions.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbPositionOptions.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbPositionOptions.Properties.Items.AddRange(New Object() {resources.GetString("cmbPositionOptions.Properties.Items"), resources.GetString("cmbPositionOptions.Properties.Items1"), resources.GetString("cmbPositionOptions.Properties.Items2")})
        Me.cmbPositionOptions.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        resources.ApplyResources(Me.cmbPageOptions, "cmbPageOptions")
        Me.cmbPageOptions.MenuManager = Me.bmGuard
        Me.cmbPageOptions.Name = "cmbPageOptions"
        Me.cmbPageOptions.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbPageOptions.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbPageOptions.Properties.Items.AddRange(New Object() {resources.GetString("cmbPageOptions.Properties.Items"), resources.GetString("cmbPageOptions.Properties.Items1"), resources.GetString("cmbPageOptions.Properties.Items2"), resources.GetString("cmbPageOptions.Properties.Items3")})
        Me.cmbPageOptions.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        resources.ApplyResources(Me.lblStampSize, "lblStampSize")
        Me.lblStampSize.Name = "lblStampSize"
        resources.ApplyResources(Me.lblStampPages, "lblStampPages")
        Me.lblStampPages.Name = "lblStampPages"
        resources.ApplyResources(Me.lblStampPosition, "lblStampPosition")
        Me.lblStampPosition.Name = "lblStampPosition"
        resources.ApplyResources(Me.lblStampOptions, "lblStampOptions")
        Me.lblStampOptions.Name = "lblStampOptions"
        resources.ApplyResources(Me.btnAutomaticStamp, "btnAutomaticStamp")
        Me.btnAutomaticStamp.DropDownControl = Me.PopupMenuDocStamp
        Me.btnAutomaticStamp.MenuManager = Me.bmGuard
        Me.btnAutomaticStamp.Name = "btnAutomaticStamp"
        Me.PopupMenuDocStamp.Manager = Me.bmGuard
        Me.PopupMenuDocStamp.Name = "PopupMenuDocStamp"
        Me.lblstamp_sugst.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblstamp_sugst.Appearance.Image = CType(resources.GetObject("lblstamp_sugst.Appearance.Image"), System.Drawing.Image)
        Me.lblstamp_sugst.Appearance.Options.UseBackColor = True
        Me.lblstamp_sugst.Appearance.Options.UseImage = True
        resources.ApplyResources(Me.lblstamp_sugst, "lblstamp_sugst")
        Me.lblstamp_sugst.Name = "lblstamp_sugst"
        resources.ApplyResources(Me.txtAutomaticStamp, "txtAutomaticStamp")
        Me.txtAutomaticStamp.MenuManager = Me.bmGuard
        Me.txtAutomaticStamp.Name = "txtAutomaticStamp"
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtAutomaticStamp, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtAutomaticStamp, OptionsSpelling11)
        resources.ApplyResources(Me.chkAutoDocStamp, "chkAutoDocStamp")
        Me.chkAutoDocStamp.MenuManager = Me.bmGuard
        Me.chkAutoDocStamp.Name = "chkAutoDocStamp"
        Me.chkAutoDocStamp.Properties.Caption = resources.GetString("chkAutoDocStamp.Properties.Caption")
        Me.grpMSOfficeIntegration.AllowHtmlText = True
        resources.ApplyResources(Me.grpMSOfficeIntegration, "grpMSOfficeIntegration")
        Me.grpMSOfficeIntegration.Controls.Add(Me.chkMsOfficeSaveLocal)
        Me.grpMSOfficeIntegration.Controls.Add(Me.chkMsofficeSaveOverride)
        Me.grpMSOfficeIntegration.Name = "grpMSOfficeIntegration"
        Me.grpMSOfficeIntegration.ToolTipController = Me.DefaultToolTipController1.DefaultController
        resources.ApplyResources(Me.chkMsOfficeSaveLocal, "chkMsOfficeSaveLocal")
        Me.chkMsOfficeSaveLocal.Name = "chkMsOfficeSaveLocal"
        Me.chkMsOfficeSaveLocal.Properties.Caption = resources.GetString("chkMsOfficeSaveLocal.Properties.Caption")
        resources.ApplyResources(Me.chkMsofficeSaveOverride, "chkMsofficeSaveOverride")
        Me.chkMsofficeSaveOverride.MenuManager = Me.bmGuard
        Me.chkMsofficeSaveOverride.Name = "chkMsofficeSaveOverride"
        Me.chkMsofficeSaveOverride.Properties.Caption = resources.GetString("chkMsofficeSaveOverride.Properties.Caption")
        Me.grpExportFileName.AllowHtmlText = True
        resources.ApplyResources(Me.grpExportFileName, "grpExportFileName")
        Me.grpExportFileName.Controls.Add(Me.chkExportFileName)
        Me.grpExportFileName.Controls.Add(Me.LabelControl42)
        Me.grpExportFileName.Controls.Add(Me.RadioGroup2)
        Me.grpExportFileName.Name = "grpExportFileName"
        Me.grpExportFileName.ToolTipController = Me.DefaultToolTipController1.DefaultController
        resources.ApplyResources(Me.chkExportFileName, "chkExportFileName")
        Me.chkExportFileName.MenuManager = Me.bmGuard
        Me.chkExportFileName.Name = "chkExportFileName"
        Me.chkExportFileName.Properties.Caption = resources.GetString("chkExportFileName.Properties.Caption")
        Me.LabelControl42.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelControl42.Appearance.Font = CType(resources.GetObject("LabelControl42.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl42.Appearance.Options.UseBackColor = True
        Me.LabelControl42.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.LabelControl42, "LabelControl42")
        Me.LabelControl42.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.LabelControl42.Name = "LabelControl42"
        resources.ApplyResources(Me.RadioGroup2, "RadioGroup2")
        Me.RadioGroup2.MenuManager = Me.bmGuard
        Me.RadioGroup2.Name = "RadioGroup2"
        Me.RadioGroup2.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RadioGroup2.Properties.Appearance.Options.UseBackColor = True
        Me.RadioGroup2.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.GroupControl4, "GroupControl4")
        Me.GroupControl4.Controls.Add(Me.btnGetRootCA)
        Me.GroupControl4.Name = "GroupControl4"
        Me.GroupControl4.ToolTipController = Me.DefaultToolTipController1.DefaultController
        resources.ApplyResources(Me.btnGetRootCA, "btnGetRootCA")
        Me.btnGetRootCA.Name = "btnGetRootCA"
        Me.grpVersion.AllowHtmlText = True
        resources.ApplyResources(Me.grpVersion, "grpVersion")
        Me.grpVersion.Controls.Add(Me.LabelControl9)
        Me.grpVersion.Controls.Add(Me.LabelControl8)
        Me.grpVersion.Controls.Add(Me.txtVersion)
        Me.grpVersion.Controls.Add(Me.lblVersion)
        Me.grpVersion.Controls.Add(Me.RadioGroup1)
        Me.grpVersion.Name = "grpVersion"
        Me.grpVersion.ToolTipController = Me.DefaultToolTipController1.DefaultController
        Me.LabelControl9.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl9.Appearance.Options.UseBackColor = True
        Me.LabelControl9.Appearance.Options.UseTextOptions = True
        Me.LabelControl9.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        resources.ApplyResources(Me.LabelControl9, "LabelControl9")
        Me.LabelControl9.Name = "LabelControl9"
        Me.LabelControl8.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelControl8.Appearance.Font = CType(resources.GetObject("LabelControl8.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl8.Appearance.Options.UseBackColor = True
        Me.LabelControl8.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.LabelControl8, "LabelControl8")
        Me.LabelControl8.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.LabelControl8.Name = "LabelControl8"
        resources.ApplyResources(Me.txtVersion, "txtVersion")
        Me.txtVersion.MenuManager = Me.bmGuard
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.Properties.Appearance.Options.UseTextOptions = True
        Me.txtVersion.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtVersion.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtVersion.Properties.Mask.EditMask = resources.GetString("txtVersion.Properties.Mask.EditMask")
        Me.txtVersion.Properties.Mask.MaskType = CType(resources.GetObject("txtVersion.Properties.Mask.MaskType"), DevExpress.XtraEditors.Mask.MaskType)
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtVersion, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtVersion, OptionsSpelling12)
        Me.lblVersion.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Appearance.Options.UseBackColor = True
        Me.lblVersion.Appearance.Options.UseTextOptions = True
        Me.lblVersion.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        resources.ApplyResources(Me.lblVersion, "lblVersion")
        Me.lblVersion.Name = "lblVersion"
        resources.ApplyResources(Me.RadioGroup1, "RadioGroup1")
        Me.RadioGroup1.MenuManager = Me.bmGuard
        Me.RadioGroup1.Name = "RadioGroup1"
        Me.RadioGroup1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RadioGroup1.Properties.Appearance.Options.UseBackColor = True
        Me.RadioGroup1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.grpStartUp, "grpStartUp")
        Me.grpStartUp.AppearanceCaption.Font = CType(resources.GetObject("grpStartUp.AppearanceCaption.Font"), System.Drawing.Font)
        Me.grpStartUp.AppearanceCaption.Options.UseFont = True
        Me.grpStartUp.Controls.Add(Me.Label2)
        Me.grpStartUp.Controls.Add(Me.rdoExit)
        Me.grpStartUp.Controls.Add(Me.chkStartup)
        Me.grpStartUp.Name = "grpStartUp"
        Me.grpStartUp.ToolTipController = Me.DefaultToolTipController1.DefaultController
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.Label2, CType(resources.GetObject("Label2.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        resources.ApplyResources(Me.rdoExit, "rdoExit")
        Me.rdoExit.MenuManager = Me.bmGuard
        Me.rdoExit.Name = "rdoExit"
        Me.rdoExit.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdoExit.Properties.Items"), resources.GetString("rdoExit.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdoExit.Properties.Items2"), resources.GetString("rdoExit.Properties.Items3"))})
        Me.rdoExit.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdoExit.Properties.Appearance.Options.UseBackColor = True
        Me.rdoExit.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.chkStartup, "chkStartup")
        Me.chkStartup.MenuManager = Me.bmGuard
        Me.chkStartup.Name = "chkStartup"
        Me.chkStartup.Properties.Caption = resources.GetString("chkStartup.Properties.Caption")
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.Label8, CType(resources.GetObject("Label8.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        Me.grpThemes.AllowHtmlText = True
        resources.ApplyResources(Me.grpThemes, "grpThemes")
        Me.grpThemes.Controls.Add(Me.PopupContainerControlThemes)
        Me.grpThemes.Controls.Add(Me.popUpConThemes)
        Me.grpThemes.Controls.Add(Me.lblTheme)
        Me.grpThemes.Name = "grpThemes"
        Me.grpThemes.ToolTipController = Me.DefaultToolTipController1.DefaultController
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PopupContainerControlThemes, CType(resources.GetObject("PopupContainerControlThemes.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PopupContainerControlThemes.Controls.Add(Me.gdThemes)
        resources.ApplyResources(Me.PopupContainerControlThemes, "PopupContainerControlThemes")
        Me.PopupContainerControlThemes.Name = "PopupContainerControlThemes"
        resources.ApplyResources(Me.gdThemes, "gdThemes")
        Me.gdThemes.MainView = Me.gvThemes
        Me.gdThemes.Name = "gdThemes"
        Me.gdThemes.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvThemes})
        Me.gvThemes.GridControl = Me.gdThemes
        Me.gvThemes.Name = "gvThemes"
        Me.gvThemes.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvThemes.OptionsBehavior.Editable = False
        Me.gvThemes.OptionsBehavior.ReadOnly = True
        Me.gvThemes.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvThemes.OptionsMenu.EnableColumnMenu = False
        Me.gvThemes.OptionsMenu.EnableFooterMenu = False
        Me.gvThemes.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvThemes.OptionsView.ShowColumnHeaders = False
        Me.gvThemes.OptionsView.ShowGroupPanel = False
        Me.gvThemes.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvThemes.OptionsView.ShowIndicator = False
        Me.gvThemes.OptionsView.ShowPreviewRowLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvThemes.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        resources.ApplyResources(Me.popUpConThemes, "popUpConThemes")
        Me.popUpConThemes.Name = "popUpConThemes"
        Me.popUpConThemes.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("popUpConThemes.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.popUpConThemes.Properties.PopupControl = Me.PopupContainerControlThemes
        Me.lblTheme.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblTheme.Appearance.Options.UseBackColor = True
        Me.lblTheme.Appearance.Options.UseTextOptions = True
        Me.lblTheme.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        resources.ApplyResources(Me.lblTheme, "lblTheme")
        Me.lblTheme.Name = "lblTheme"
        Me.gcFilePurge.AllowHtmlText = True
        resources.ApplyResources(Me.gcFilePurge, "gcFilePurge")
        Me.gcFilePurge.Controls.Add(Me.btnFilePurge)
        Me.gcFilePurge.Controls.Add(Me.lblFilePurge)
        Me.gcFilePurge.Name = "gcFilePurge"
        Me.gcFilePurge.ToolTipController = Me.DefaultToolTipController1.DefaultController
        resources.ApplyResources(Me.btnFilePurge, "btnFilePurge")
        Me.btnFilePurge.Name = "btnFilePurge"
        resources.ApplyResources(Me.lblFilePurge, "lblFilePurge")
        Me.lblFilePurge.Name = "lblFilePurge"
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl20, CType(resources.GetObject("PanelControl20.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl20.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl20.Controls.Add(Me.btnDeleteEForm)
        Me.PanelControl20.Controls.Add(Me.btnEditEForm)
        Me.PanelControl20.Controls.Add(Me.btnAddEForm)
        resources.ApplyResources(Me.PanelControl20, "PanelControl20")
        Me.PanelControl20.Name = "PanelControl20"
        resources.ApplyResources(Me.btnDeleteEForm, "btnDeleteEForm")
        Me.btnDeleteEForm.Name = "btnDeleteEForm"
        resources.ApplyResources(Me.btnEditEForm, "btnEditEForm")
        Me.btnEditEForm.Name = "btnEditEForm"
        resources.ApplyResources(Me.btnAddEForm, "btnAddEForm")
        Me.btnAddEForm.Name = "btnAddEForm"
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblusercount, CType(resources.GetObject("lblusercount.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.lblusercount.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblusercount, "lblusercount")
        Me.lblusercount.ForeColor = System.Drawing.Color.Black
        Me.lblusercount.Name = "lblusercount"
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblLoggedin, CType(resources.GetObject("lblLoggedin.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.lblLoggedin.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblLoggedin, "lblLoggedin")
        Me.lblLoggedin.ForeColor = System.Drawing.Color.Black
        Me.lblLoggedin.Name = "lblLoggedin"
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.Label1, CType(resources.GetObject("Label1.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlLocalDrive, CType(resources.GetObject("pnlLocalDrive.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlLocalDrive.Appearance.BackColor = System.Drawing.SystemColors.Info
        Me.pnlLocalDrive.Appearance.Options.UseBackColor = True
        Me.pnlLocalDrive.Controls.Add(Me.lblLocalDrive)
        Me.pnlLocalDrive.Controls.Add(Me.txtDocsLocation1)
        resources.ApplyResources(Me.pnlLocalDrive, "pnlLocalDrive")
        Me.pnlLocalDrive.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.pnlLocalDrive.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnlLocalDrive.Name = "pnlLocalDrive"
        Me.lblLocalDrive.AllowHtmlString = True
        Me.lblLocalDrive.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblLocalDrive.Appearance.Font = CType(resources.GetObject("lblLocalDrive.Appearance.Font"), System.Drawing.Font)
        Me.lblLocalDrive.Appearance.Options.UseBackColor = True
        Me.lblLocalDrive.Appearance.Options.UseFont = True
        Me.lblLocalDrive.Appearance.Options.UseTextOptions = True
        Me.lblLocalDrive.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        resources.ApplyResources(Me.lblLocalDrive, "lblLocalDrive")
        Me.lblLocalDrive.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.lblLocalDrive.LookAndFeel.UseDefaultLookAndFeel = False
        Me.lblLocalDrive.Name = "lblLocalDrive"
        resources.ApplyResources(Me.txtDocsLocation1, "txtDocsLocation1")
        Me.txtDocsLocation1.MenuManager = Me.bmGuard
        Me.txtDocsLocation1.Name = "txtDocsLocation1"
        Me.txtDocsLocation1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.txtDocsLocation1.Properties.ReadOnly = True
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtDocsLocation1, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtDocsLocation1, OptionsSpelling13)
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlDbNote, CType(resources.GetObject("pnlDbNote.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlDbNote.Appearance.BackColor = System.Drawing.SystemColors.Info
    End Sub

End Class
