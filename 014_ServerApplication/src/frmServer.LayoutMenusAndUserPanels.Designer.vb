Partial Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServer))
        Me.pnlADSetting.SuspendLayout()
        CType(Me.pnlExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlExport.SuspendLayout()
        CType(Me.GroupControl8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl8.SuspendLayout()
        CType(Me.gdDataExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvDataExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.grpMnualExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMnualExport.SuspendLayout()
        CType(Me.chkExport.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExportLocation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpScheExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpScheExport.SuspendLayout()
        CType(Me.pnlExportNote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlExportNote.SuspendLayout()
        CType(Me.txtScheExport.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlReports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlReports.SuspendLayout()
        CType(Me.grpReports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpReports.SuspendLayout()
        CType(Me.dtTo1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtTo1.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbRange1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFrom1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFrom1.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtTo.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbRange.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFrom.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkUserGroupList.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFileListOwner.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCheckedOutOwner.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAssignProfile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdReport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvReport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnVersion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdEmailLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvEmailLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl19, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl19.SuspendLayout()
        CType(Me.pnlDigitalCertificate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDigitalCertificate.SuspendLayout()
        CType(Me.grpDesktopInterface, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDesktopInterface.SuspendLayout()
        CType(Me.rdgSigningInterface.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl7.SuspendLayout()
        CType(Me.hypViewCert.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hypAddcompca.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl6.SuspendLayout()
        CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl5.SuspendLayout()
        CType(Me.pnlLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLeft.SuspendLayout()
        CType(Me.hypLnkBackupWarning.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trvleft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl13.SuspendLayout()
        CType(Me.TextEdit3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl14.SuspendLayout()
        CType(Me.TextEdit4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbServerStart.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbServerStop.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpOther, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOther.SuspendLayout()
        CType(Me.hlDetails.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrpService, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpService.SuspendLayout()
        CType(Me.gcServices, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvServices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpRepository.SuspendLayout()
        CType(Me.gcRExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcRExport.SuspendLayout()
        CType(Me.ceRealtime.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcDocLoc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcDocLoc.SuspendLayout()
        CType(Me.txtRepository.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcDatabase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcDatabase.SuspendLayout()
        CType(Me.txtDatabase.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbxOptimization, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxOptimization.SuspendLayout()
        CType(Me.cmbOptInterval.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbxOptimize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcExport.SuspendLayout()
        CType(Me.chkExportXML.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbtnArchive.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpUsers.SuspendLayout()
        CType(Me.tcUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcUsers.SuspendLayout()
        Me.tpAllUsers.SuspendLayout()
        Me.tpADUsers.SuspendLayout()
        Me.tpProfile.SuspendLayout()
        CType(Me.tcProfileProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcProfileProperty.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.gdProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPage3.SuspendLayout()
        CType(Me.gdProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcExportTo.SuspendLayout()
        Me.tpClient.SuspendLayout()
        CType(Me.gpUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpUser.SuspendLayout()
        CType(Me.ImageService1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpLicence.SuspendLayout()
        CType(Me.pnlKeys, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlKeys.SuspendLayout()
        CType(Me.hplnkPurchase.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpOCRLiceseInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOCRLiceseInfo.SuspendLayout()
        CType(Me.hplnkOCRPurchase.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpLicenceinfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpLicenceinfo.SuspendLayout()
        Me.tpOthers.SuspendLayout()
        Me.tpWatchFolder.SuspendLayout()
        CType(Me.gdSWF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvSWF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpOCR.SuspendLayout()
        CType(Me.gcSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcSummary.SuspendLayout()
        CType(Me.hleTextBase.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hleNotmarkedOCR.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hleFailedOCR.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hlePendingOCR.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hleFileOCRed.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpBackupRestore.SuspendLayout()
        Me.tpRestore.SuspendLayout()
        Me.tpAbout.SuspendLayout()
        CType(Me.grpAbout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAbout.SuspendLayout()
        Me.tpEmailAlerts.SuspendLayout()
        Me.tpEmailSetup.SuspendLayout()
        Me.tpAuditTrail.SuspendLayout()
        Me.tpGroups.SuspendLayout()
        Me.tpADSetting.SuspendLayout()
        Me.tpRetention.SuspendLayout()
        CType(Me.grpRetention, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpRetention.SuspendLayout()
        Me.tpHelp.SuspendLayout()
        CType(Me.grphelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grphelp.SuspendLayout()
        CType(Me.PictWhatsnew.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictResources.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictSupport.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictFulltext.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictClientHelp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictOnline.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lnkWhatsnew.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lnkOthersRes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lnkOpenSupportticket.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lnkFullText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lnkClientConn.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lnkOnlineHelp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpFulltextSearch.SuspendLayout()
        CType(Me.grpDocumentType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDocumentType.SuspendLayout()
        CType(Me.gdDocType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvDocType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpFullTextHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFullTextHelp.SuspendLayout()
        CType(Me.lnkIndexingTrouble.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpIndexingOption, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpIndexingOption.SuspendLayout()
        Me.tpExport.SuspendLayout()
        Me.tpReports.SuspendLayout()
        Me.tpExtuser.SuspendLayout()
        Me.tpEmailCapture.SuspendLayout()
        CType(Me.gdEmailCapture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvEmailCapture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpAutoEmailSetup.SuspendLayout()
        CType(Me.gdEmailSetupConfig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvAutoEmailConfig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpWorkFlow.SuspendLayout()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        Me.tpEmailLog.SuspendLayout()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.tcEmailLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcEmailLog.SuspendLayout()
        Me.tpDetails.SuspendLayout()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAttachments.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.meError.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpError.SuspendLayout()
        CType(Me.dtPurgeEmail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtPurgeEmail.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpAdvancedImport.SuspendLayout()
        CType(Me.gdAdvancedImport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvAdvancedImport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpConcurrent.SuspendLayout()
        CType(Me.tpConcAllUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpConcAllUser.SuspendLayout()
        Me.tcConcUsers.SuspendLayout()
        Me.tpConcADUser.SuspendLayout()
        Me.tpDigitalCertificate.SuspendLayout()
        Me.tpDigitalCert_Current.SuspendLayout()
        CType(Me.gdDigCert_Current, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvDigCert_Current, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpDigitalCert_Expired.SuspendLayout()
        CType(Me.gdDigCert_ExpRvk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvDigCert_ExpRvk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpUserLog.SuspendLayout()
        Me.tpEForm.SuspendLayout()
        CType(Me.gdEForms, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvEForms, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpUserDefaults.SuspendLayout()
        Me.tpLoginSettings.SuspendLayout()
        Me.tpArcDelPolicy.SuspendLayout()
        CType(Me.popupExporTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imglstMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageService, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popGuardMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'bmGuard
        '
        Me.bmGuard.DockControls.Add(Me.barDockControlTop)
        Me.bmGuard.DockControls.Add(Me.barDockControlBottom)
        Me.bmGuard.DockControls.Add(Me.barDockControlLeft)
        Me.bmGuard.DockControls.Add(Me.barDockControlRight)
        Me.bmGuard.Form = Me
        Me.bmGuard.Images = Me.imgFolder
        Me.bmGuard.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.popOpen, Me.popStartSer, Me.popStopSer, Me.popRestartSer, Me.popExit, Me.popLogOutIn, Me.popHelp, Me.btnCSV, Me.btnPDF, Me.btnXLS})
        Me.bmGuard.MaxItemId = 18
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        resources.ApplyResources(Me.barDockControlTop, "barDockControlTop")
        Me.barDockControlTop.Manager = Me.bmGuard
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        resources.ApplyResources(Me.barDockControlBottom, "barDockControlBottom")
        Me.barDockControlBottom.Manager = Me.bmGuard
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        resources.ApplyResources(Me.barDockControlLeft, "barDockControlLeft")
        Me.barDockControlLeft.Manager = Me.bmGuard
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        resources.ApplyResources(Me.barDockControlRight, "barDockControlRight")
        Me.barDockControlRight.Manager = Me.bmGuard
        '
        'imgFolder
        '
        Me.imgFolder.ImageStream = CType(resources.GetObject("imgFolder.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imgFolder.Images.SetKeyName(0, "dvServer.png")
        Me.imgFolder.Images.SetKeyName(1, "dvStart.png")
        Me.imgFolder.Images.SetKeyName(7, "Help.png")
        Me.imgFolder.Images.SetKeyName(10, "connected_clients1.png")
        Me.imgFolder.Images.SetKeyName(11, "group_1.png")
        Me.imgFolder.Images.SetKeyName(12, "licensing.png")
        Me.imgFolder.Images.SetKeyName(13, "ocr.png")
        Me.imgFolder.Images.SetKeyName(14, "repository.png")
        Me.imgFolder.Images.SetKeyName(15, "service.png")
        Me.imgFolder.Images.SetKeyName(16, "user.png")
        Me.imgFolder.Images.SetKeyName(17, "email_alert.png")
        Me.imgFolder.Images.SetKeyName(18, "about.png")
        Me.imgFolder.Images.SetKeyName(19, "alert.png")
        Me.imgFolder.Images.SetKeyName(20, "server_watch_folder_16x16.png")
        Me.imgFolder.Images.SetKeyName(21, "Audit_Trial1.png")
        Me.imgFolder.Images.SetKeyName(22, "backup.png")
        Me.imgFolder.Images.SetKeyName(23, "log_out.png")
        Me.imgFolder.Images.SetKeyName(24, "repository.png")
        Me.imgFolder.Images.SetKeyName(25, "audit_trail1.png")
        Me.imgFolder.Images.SetKeyName(26, "email_setup.png")
        Me.imgFolder.Images.SetKeyName(27, "profile_property1.png")
        Me.imgFolder.Images.SetKeyName(28, "service.png")
        Me.imgFolder.Images.SetKeyName(29, "other.png")
        Me.imgFolder.Images.SetKeyName(30, "email.png")
        Me.imgFolder.Images.SetKeyName(31, "emailAlert.jpg")
        Me.imgFolder.Images.SetKeyName(32, "emailSettings.png")
        Me.imgFolder.Images.SetKeyName(33, "about.png")
        Me.imgFolder.Images.SetKeyName(34, "restore_1.png")
        Me.imgFolder.Images.SetKeyName(35, "backup_1.png")
        Me.imgFolder.Images.SetKeyName(36, "activeDirectoryUsers2.png")
        Me.imgFolder.Images.SetKeyName(37, "services.png")
        Me.imgFolder.Images.SetKeyName(38, "play_16.png")
        Me.imgFolder.Images.SetKeyName(39, "stop_16.png")
        Me.imgFolder.Images.SetKeyName(40, "playBlack.png")
        Me.imgFolder.Images.SetKeyName(41, "StopBlack.png")
        Me.imgFolder.Images.SetKeyName(42, "REFRESH.png")
        Me.imgFolder.Images.SetKeyName(43, "help2.png")
        Me.imgFolder.Images.SetKeyName(44, "logout1.png")
        Me.imgFolder.Images.SetKeyName(45, "audit_trail.png")
        Me.imgFolder.Images.SetKeyName(46, "DV_16.png")
        Me.imgFolder.Images.SetKeyName(47, "login_redgreen.png")
        Me.imgFolder.Images.SetKeyName(48, "1280987009_advancedsettings.png")
        Me.imgFolder.Images.SetKeyName(49, "licensinggreen1.png")
        Me.imgFolder.Images.SetKeyName(50, "repository_stackofdocs.png")
        Me.imgFolder.Images.SetKeyName(51, "services (2).png")
        Me.imgFolder.Images.SetKeyName(52, "otherServer.png")
        Me.imgFolder.Images.SetKeyName(53, "StopServices.png")
        Me.imgFolder.Images.SetKeyName(54, "logout-1.png")
        Me.imgFolder.Images.SetKeyName(55, "full-text-search-16x16.png")
        Me.imgFolder.Images.SetKeyName(56, "circulation.png")
        Me.imgFolder.Images.SetKeyName(57, "customfields.png")
        Me.imgFolder.Images.SetKeyName(58, "dispose-3.png")
        Me.imgFolder.Images.SetKeyName(59, "fiscalyear-4.png")
        Me.imgFolder.Images.SetKeyName(60, "fiscalyear-5.png")
        Me.imgFolder.Images.SetKeyName(61, "report (3).png")
        Me.imgFolder.Images.SetKeyName(62, "reports.png")
        Me.imgFolder.Images.SetKeyName(63, "retention_03.png")
        Me.imgFolder.Images.SetKeyName(64, "Securityfolder-icon.png")
        Me.imgFolder.Images.SetKeyName(65, "customization.png")
        Me.imgFolder.Images.SetKeyName(66, "WatchfolderServer.png")
        Me.imgFolder.Images.SetKeyName(67, "export.png")
        Me.imgFolder.Images.SetKeyName(68, "external_user_1.png")
        Me.imgFolder.Images.SetKeyName(69, "email_capture16-3.png")
        Me.imgFolder.Images.SetKeyName(70, "emailcapture.png")
        Me.imgFolder.Images.SetKeyName(71, "REFRESH_diabled.png")
        Me.imgFolder.Images.SetKeyName(72, "autoemaiSetup-02.png")
        Me.imgFolder.Images.SetKeyName(73, "email_jobs.png")
        Me.imgFolder.Images.SetKeyName(74, "email_log.png")
        Me.imgFolder.Images.SetKeyName(75, "1340081883_advancedsettings.png")
        Me.imgFolder.Images.SetKeyName(76, "1378910849_check_yes.png")
        Me.imgFolder.Images.SetKeyName(77, "worlflow_16x16-1.png")
        Me.imgFolder.Images.SetKeyName(78, "connected-users-2.png")
        Me.imgFolder.Images.SetKeyName(79, "login-log-1.png")
        Me.imgFolder.Images.SetKeyName(80, "badge-blue.png")
        Me.imgFolder.Images.SetKeyName(81, "revoke-certificate.png")
        Me.imgFolder.Images.SetKeyName(82, "server-certificate.png")
        Me.imgFolder.Images.SetKeyName(83, "concurrent-1.png")
        Me.imgFolder.Images.SetKeyName(84, "concurrent-2.png")
        Me.imgFolder.Images.SetKeyName(85, "concurrent-3.png")
        Me.imgFolder.Images.SetKeyName(86, "e-form-16X16.png")
        Me.imgFolder.Images.SetKeyName(87, "advanced-import.png")
        Me.imgFolder.Images.SetKeyName(88, "login-setting.png")
        Me.imgFolder.Images.SetKeyName(89, "archive-and-delete-policy-yellow-medium-01.png")
        '
        'popOpen
        '
        resources.ApplyResources(Me.popOpen, "popOpen")
        Me.popOpen.Id = 7
        Me.popOpen.Name = "popOpen"
        '
        'popStartSer
        '
        resources.ApplyResources(Me.popStartSer, "popStartSer")
        Me.popStartSer.Id = 8
        Me.popStartSer.ImageOptions.ImageIndex = CType(resources.GetObject("popStartSer.ImageOptions.ImageIndex"), Integer)
        Me.popStartSer.Name = "popStartSer"
        '
        'popStopSer
        '
        resources.ApplyResources(Me.popStopSer, "popStopSer")
        Me.popStopSer.Id = 9
        Me.popStopSer.ImageOptions.ImageIndex = CType(resources.GetObject("popStopSer.ImageOptions.ImageIndex"), Integer)
        Me.popStopSer.Name = "popStopSer"
        '
        'popRestartSer
        '
        resources.ApplyResources(Me.popRestartSer, "popRestartSer")
        Me.popRestartSer.Id = 10
        Me.popRestartSer.ImageOptions.ImageIndex = CType(resources.GetObject("popRestartSer.ImageOptions.ImageIndex"), Integer)
        Me.popRestartSer.Name = "popRestartSer"
        '
        'popExit
        '
        resources.ApplyResources(Me.popExit, "popExit")
        Me.popExit.Id = 12
        Me.popExit.ImageOptions.ImageIndex = CType(resources.GetObject("popExit.ImageOptions.ImageIndex"), Integer)
        Me.popExit.Name = "popExit"
        '
        'popLogOutIn
        '
        resources.ApplyResources(Me.popLogOutIn, "popLogOutIn")
        Me.popLogOutIn.Id = 13
        Me.popLogOutIn.ImageOptions.ImageIndex = CType(resources.GetObject("popLogOutIn.ImageOptions.ImageIndex"), Integer)
        Me.popLogOutIn.Name = "popLogOutIn"
        Me.popLogOutIn.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'popHelp
        '
        resources.ApplyResources(Me.popHelp, "popHelp")
        Me.popHelp.Id = 14
        Me.popHelp.ImageOptions.ImageIndex = CType(resources.GetObject("popHelp.ImageOptions.ImageIndex"), Integer)
        Me.popHelp.Name = "popHelp"
        '
        'btnCSV
        '
        resources.ApplyResources(Me.btnCSV, "btnCSV")
        Me.btnCSV.Id = 15
        Me.btnCSV.Name = "btnCSV"
        '
        'btnPDF
        '
        resources.ApplyResources(Me.btnPDF, "btnPDF")
        Me.btnPDF.Id = 16
        Me.btnPDF.Name = "btnPDF"
        '
        'btnXLS
        '
        resources.ApplyResources(Me.btnXLS, "btnXLS")
        Me.btnXLS.Id = 17
        Me.btnXLS.Name = "btnXLS"
        Me.btnXLS.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'DefaultLookAndFeel1
        '
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = "iMaginary"
        '
        'imgFolder1
        '
        Me.imgFolder1.ImageStream = CType(resources.GetObject("imgFolder1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgFolder1.TransparentColor = System.Drawing.Color.Transparent
        Me.imgFolder1.Images.SetKeyName(0, "client.ico")
        Me.imgFolder1.Images.SetKeyName(1, "")
        Me.imgFolder1.Images.SetKeyName(2, "")
        Me.imgFolder1.Images.SetKeyName(3, "")
        Me.imgFolder1.Images.SetKeyName(4, "")
        Me.imgFolder1.Images.SetKeyName(5, "")
        '
        'BarButtonItem1
        '
        resources.ApplyResources(Me.BarButtonItem1, "BarButtonItem1")
        Me.BarButtonItem1.Id = 6
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'pnlServerManager
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlServerManager, CType(resources.GetObject("pnlServerManager.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlServerManager.Controls.Add(Me.pnlright)
        Me.pnlServerManager.Controls.Add(Me.pnlLeft)
        resources.ApplyResources(Me.pnlServerManager, "pnlServerManager")
        Me.pnlServerManager.Name = "pnlServerManager"
        '
        'pnlright
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlright, CType(resources.GetObject("pnlright.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlright.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlright.Controls.Add(Me.tcServer)
        resources.ApplyResources(Me.pnlright, "pnlright")
        Me.pnlright.Name = "pnlright"
        '
        'tcServer
        '
        resources.ApplyResources(Me.tcServer, "tcServer")
        Me.tcServer.Name = "tcServer"
        Me.tcServer.SelectedTabPage = Me.tpService
        Me.tcServer.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpService, Me.tpRepository, Me.tpUsers, Me.tpProfile, Me.tpClient, Me.tpLicence, Me.tpOthers, Me.tpWatchFolder, Me.tpOCR, Me.tpBackupRestore, Me.tpRestore, Me.tpAbout, Me.tpEmailAlerts, Me.tpEmailSetup, Me.tpAuditTrail, Me.tpGroups, Me.tpADSetting, Me.tpRetention, Me.tpHelp, Me.tpFulltextSearch, Me.tpExport, Me.tpReports, Me.tpExtuser, Me.tpEmailCapture, Me.tpAutoEmailSetup, Me.tpProxySetting, Me.tpWorkFlow, Me.tpEmailLog, Me.tpAdvancedImport, Me.tpConcurrent, Me.tpDigitalCertificate, Me.tpDigitalCert_Current, Me.tpDigitalCert_Expired, Me.tpUserLog, Me.tpEForm, Me.tpUserDefaults, Me.tpLoginSettings, Me.tpArcDelPolicy})
        '
        'tpService
        '
        Me.tpService.Controls.Add(Me.btnRestartAll)
        Me.tpService.Controls.Add(Me.btnStopAll)
        Me.tpService.Controls.Add(Me.btnStartAll)
        Me.tpService.Controls.Add(Me.hlnkLogOut)
        Me.tpService.Controls.Add(Me.GroupControl1)
        Me.tpService.Controls.Add(Me.pbServerStart)
        Me.tpService.Controls.Add(Me.lblServerlable)
        Me.tpService.Controls.Add(Me.pbServerStop)
        Me.tpService.Controls.Add(Me.grpOther)
        Me.tpService.Controls.Add(Me.SimpleButton10)
        Me.tpService.Controls.Add(Me.SimpleButton9)
        Me.tpService.Controls.Add(Me.GrpService)
        Me.tpService.Name = "tpService"
        resources.ApplyResources(Me.tpService, "tpService")
        Me.tpService.Tag = "SERVICE"
        '
        'btnRestartAll
        '
        resources.ApplyResources(Me.btnRestartAll, "btnRestartAll")
        Me.btnRestartAll.ImageOptions.ImageIndex = CType(resources.GetObject("btnRestartAll.ImageOptions.ImageIndex"), Integer)
        Me.btnRestartAll.ImageOptions.ImageList = Me.imgFolder
        Me.btnRestartAll.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnRestartAll.Name = "btnRestartAll"
        '
        'btnStopAll
        '
        resources.ApplyResources(Me.btnStopAll, "btnStopAll")
        Me.btnStopAll.ImageOptions.ImageList = Me.imgFolder
        Me.btnStopAll.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnStopAll.Name = "btnStopAll"
        '
        'btnStartAll
        '
        resources.ApplyResources(Me.btnStartAll, "btnStartAll")
        Me.btnStartAll.ImageOptions.ImageList = Me.imgFolder
        Me.btnStartAll.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnStartAll.Name = "btnStartAll"
        '
        'hlnkLogOut
        '
        resources.ApplyResources(Me.hlnkLogOut, "hlnkLogOut")
        Me.hlnkLogOut.Name = "hlnkLogOut"
        Me.hlnkLogOut.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.hlnkLogOut.Properties.Appearance.Options.UseBackColor = True
        Me.hlnkLogOut.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'GroupControl1
        '
        resources.ApplyResources(Me.GroupControl1, "GroupControl1")
        Me.GroupControl1.Controls.Add(Me.lblServerName)
        Me.GroupControl1.Controls.Add(Me.peInfo)
        Me.GroupControl1.Controls.Add(Me.lblServer)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.ShowCaption = False
        Me.GroupControl1.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'lblServerName
        '
        Me.lblServerName.AllowHtmlString = True
        resources.ApplyResources(Me.lblServerName, "lblServerName")
        Me.lblServerName.Name = "lblServerName"
        '
        'peInfo
        '
        Me.peInfo.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.peInfo, "peInfo")
        Me.peInfo.Name = "peInfo"
        Me.peInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peInfo.Properties.Appearance.Options.UseBackColor = True
        Me.peInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peInfo.Properties.ShowMenu = False
        Me.peInfo.TabStop = True
        '
        'lblServer
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblServer, CType(resources.GetObject("lblServer.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblServer, "lblServer")
        Me.lblServer.Name = "lblServer"
        '
        'DefaultToolTipController1
        '
        Me.DefaultToolTipController1.DefaultController.AutoPopDelay = 30000
        Me.DefaultToolTipController1.DefaultController.CloseOnClick = DevExpress.Utils.DefaultBoolean.[True]
        Me.DefaultToolTipController1.DefaultController.IconSize = DevExpress.Utils.ToolTipIconSize.Large
        Me.DefaultToolTipController1.DefaultController.InitialDelay = 1
        Me.DefaultToolTipController1.DefaultController.KeepWhileHovered = True
        Me.DefaultToolTipController1.DefaultController.Rounded = True
        '
        'dlExpLicense
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.dlExpLicense, CType(resources.GetObject("dlExpLicense.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.dlExpLicense, "dlExpLicense")
        Me.dlExpLicense.ExpandAll = False
        Me.dlExpLicense.ExportFileName = "LicenseList"
        Me.dlExpLicense.GrdPrint = Me.gcLicense
        Me.dlExpLicense.Name = "dlExpLicense"
        '
        'gcLicense
        '
        resources.ApplyResources(Me.gcLicense, "gcLicense")
        Me.gcLicense.MainView = Me.gvLicense
        Me.gcLicense.MenuManager = Me.bmGuard
        Me.gcLicense.Name = "gcLicense"
        Me.gcLicense.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvLicense})
        '
        'gvLicense
        '
        Me.gvLicense.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gvLicense.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvLicense.GridControl = Me.gcLicense
        Me.gvLicense.Name = "gvLicense"
        Me.gvLicense.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvLicense.OptionsBehavior.Editable = False
        Me.gvLicense.OptionsCustomization.AllowColumnMoving = False
        Me.gvLicense.OptionsCustomization.AllowFilter = False
        Me.gvLicense.OptionsCustomization.AllowGroup = False
        Me.gvLicense.OptionsCustomization.AllowQuickHideColumns = False
        Me.gvLicense.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvLicense.OptionsMenu.EnableColumnMenu = False
        Me.gvLicense.OptionsMenu.EnableFooterMenu = False
        Me.gvLicense.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvLicense.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvLicense.OptionsView.ColumnAutoWidth = False
        Me.gvLicense.OptionsView.ShowGroupPanel = False
        Me.gvLicense.OptionsView.ShowIndicator = False
        Me.gvLicense.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'PanelControl7
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl7, CType(resources.GetObject("PanelControl7.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl7.Controls.Add(Me.gcLicense)
        resources.ApplyResources(Me.PanelControl7, "PanelControl7")
        Me.PanelControl7.Name = "PanelControl7"
        '
        'lblReload
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblReload, CType(resources.GetObject("lblReload.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblReload, "lblReload")
        Me.lblReload.Name = "lblReload"
        '
        'lblInstalliFilter
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblInstalliFilter, CType(resources.GetObject("lblInstalliFilter.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblInstalliFilter, "lblInstalliFilter")
        Me.lblInstalliFilter.Name = "lblInstalliFilter"
        '
        'lblSteps
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblSteps, CType(resources.GetObject("lblSteps.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblSteps, "lblSteps")
        Me.lblSteps.Name = "lblSteps"
        '
        'pnlEmailCapture
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlEmailCapture, CType(resources.GetObject("pnlEmailCapture.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlEmailCapture.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlEmailCapture.Controls.Add(Me.btnCopyJob)
        Me.pnlEmailCapture.Controls.Add(Me.btnEmailDelete)
        Me.pnlEmailCapture.Controls.Add(Me.btnEmailEdit)
        Me.pnlEmailCapture.Controls.Add(Me.btnEmailSave)
        resources.ApplyResources(Me.pnlEmailCapture, "pnlEmailCapture")
        Me.pnlEmailCapture.Name = "pnlEmailCapture"
        '
        'btnCopyJob
        '
        resources.ApplyResources(Me.btnCopyJob, "btnCopyJob")
        Me.btnCopyJob.Name = "btnCopyJob"
        '
        'btnEmailDelete
        '
        resources.ApplyResources(Me.btnEmailDelete, "btnEmailDelete")
        Me.btnEmailDelete.Name = "btnEmailDelete"
        '
        'btnEmailEdit
        '
        resources.ApplyResources(Me.btnEmailEdit, "btnEmailEdit")
        Me.btnEmailEdit.Name = "btnEmailEdit"
        '
        'btnEmailSave
        '
        resources.ApplyResources(Me.btnEmailSave, "btnEmailSave")
        Me.btnEmailSave.Name = "btnEmailSave"
        '
        'PanelControl18
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl18, CType(resources.GetObject("PanelControl18.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl18.Controls.Add(Me.cmdNewWatchFolder)
        Me.PanelControl18.Controls.Add(Me.cmdDelWatchFolder)
        Me.PanelControl18.Controls.Add(Me.cmdEditWatchFolder)
        resources.ApplyResources(Me.PanelControl18, "PanelControl18")
        Me.PanelControl18.Name = "PanelControl18"
        '
        'cmdNewWatchFolder
        '
        resources.ApplyResources(Me.cmdNewWatchFolder, "cmdNewWatchFolder")
        Me.cmdNewWatchFolder.Name = "cmdNewWatchFolder"
        '
        'cmdDelWatchFolder
        '
        resources.ApplyResources(Me.cmdDelWatchFolder, "cmdDelWatchFolder")
        Me.cmdDelWatchFolder.Name = "cmdDelWatchFolder"
        '
        'cmdEditWatchFolder
        '
        resources.ApplyResources(Me.cmdEditWatchFolder, "cmdEditWatchFolder")
        Me.cmdEditWatchFolder.Name = "cmdEditWatchFolder"
        '
        'PanelControl5
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl5, CType(resources.GetObject("PanelControl5.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl5.Controls.Add(Me.grpExportTo)
        Me.PanelControl5.Controls.Add(Me.grdExport)
        resources.ApplyResources(Me.PanelControl5, "PanelControl5")
        Me.PanelControl5.Name = "PanelControl5"
        '
        'grpExportTo
        '
        Me.grpExportTo.Controls.Add(Me.LabelControl7)
        Me.grpExportTo.Controls.Add(Me.PanelControl6)
        resources.ApplyResources(Me.grpExportTo, "grpExportTo")
        Me.grpExportTo.Name = "grpExportTo"
        Me.grpExportTo.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'LabelControl7
        '
        resources.ApplyResources(Me.LabelControl7, "LabelControl7")
        Me.LabelControl7.Appearance.Options.UseTextOptions = True
        Me.LabelControl7.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.LabelControl7.Name = "LabelControl7"
        '
        'PanelControl6
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl6, CType(resources.GetObject("PanelControl6.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl6.Controls.Add(Me.cmbProfile)
        Me.PanelControl6.Controls.Add(Me.lblProfile)
        Me.PanelControl6.Controls.Add(Me.lblExportType)
        Me.PanelControl6.Controls.Add(Me.cmbExportType)
        resources.ApplyResources(Me.PanelControl6, "PanelControl6")
        Me.PanelControl6.Name = "PanelControl6"
        '
        'cmbProfile
        '
        resources.ApplyResources(Me.cmbProfile, "cmbProfile")
        Me.cmbProfile.MenuManager = Me.bmGuard
        Me.cmbProfile.Name = "cmbProfile"
        Me.cmbProfile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbProfile.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbProfile.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        '
        'lblProfile
        '
        resources.ApplyResources(Me.lblProfile, "lblProfile")
        Me.lblProfile.Name = "lblProfile"
        '
        'lblExportType
        '
        resources.ApplyResources(Me.lblExportType, "lblExportType")
        Me.lblExportType.Name = "lblExportType"
        '
        'btnExportTo
        '
        resources.ApplyResources(Me.btnExportTo, "btnExportTo")
        Me.btnExportTo.Name = "btnExportTo"
        '
        'cmbExportType
        '
        resources.ApplyResources(Me.cmbExportType, "cmbExportType")
        Me.cmbExportType.MenuManager = Me.bmGuard
        Me.cmbExportType.Name = "cmbExportType"
        Me.cmbExportType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbExportType.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbExportType.Properties.Items.AddRange(New Object() {resources.GetString("cmbExportType.Properties.Items"), resources.GetString("cmbExportType.Properties.Items1"), resources.GetString("cmbExportType.Properties.Items2"), resources.GetString("cmbExportType.Properties.Items3")})
        Me.cmbExportType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        '
        'grdExport
        '
        resources.ApplyResources(Me.grdExport, "grdExport")
        Me.grdExport.MainView = Me.gvExport
        Me.grdExport.Name = "grdExport"
        Me.grdExport.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvExport})
        '
        'gvExport
        '
        Me.gvExport.GridControl = Me.grdExport
        Me.gvExport.Name = "gvExport"
        Me.gvExport.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvExport.OptionsCustomization.AllowColumnMoving = False
        Me.gvExport.OptionsCustomization.AllowFilter = False
        Me.gvExport.OptionsCustomization.AllowGroup = False
        Me.gvExport.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvExport.OptionsMenu.EnableColumnMenu = False
        Me.gvExport.OptionsMenu.EnableFooterMenu = False
        Me.gvExport.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvExport.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvExport.OptionsView.ShowGroupPanel = False
        Me.gvExport.OptionsView.ShowIndicator = False
        '
        'PanelControl21
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl21, CType(resources.GetObject("PanelControl21.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl21.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl21.Controls.Add(Me.dlConcUser)
        Me.PanelControl21.Controls.Add(Me.lblConcUserCntAns)
        Me.PanelControl21.Controls.Add(Me.lblConcUserCnt)
        Me.PanelControl21.Controls.Add(Me.btnConcNew)
        Me.PanelControl21.Controls.Add(Me.btnConcEdit)
        Me.PanelControl21.Controls.Add(Me.btnConcDelete)
        resources.ApplyResources(Me.PanelControl21, "PanelControl21")
        Me.PanelControl21.Name = "PanelControl21"
        '
        'dlConcUser
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.dlConcUser, CType(resources.GetObject("dlConcUser.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.dlConcUser, "dlConcUser")
        Me.dlConcUser.ExpandAll = False
        Me.dlConcUser.ExportFileName = "ConcurrentUser"
        Me.dlConcUser.GrdPrint = Me.gdConcUser
        Me.dlConcUser.Name = "dlConcUser"
        '
        'gdConcUser
        '
        resources.ApplyResources(Me.gdConcUser, "gdConcUser")
        Me.gdConcUser.MainView = Me.gvConcUser
        Me.gdConcUser.Name = "gdConcUser"
        Me.gdConcUser.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvConcUser})
        '
        'gvConcUser
        '
        Me.gvConcUser.GridControl = Me.gdConcUser
        Me.gvConcUser.Name = "gvConcUser"
        Me.gvConcUser.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvConcUser.OptionsBehavior.Editable = False
        Me.gvConcUser.OptionsCustomization.AllowColumnMoving = False
        Me.gvConcUser.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvConcUser.OptionsMenu.EnableColumnMenu = False
        Me.gvConcUser.OptionsMenu.EnableFooterMenu = False
        Me.gvConcUser.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvConcUser.OptionsNavigation.UseTabKey = False
        Me.gvConcUser.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvConcUser.OptionsView.ColumnAutoWidth = False
        Me.gvConcUser.OptionsView.ShowGroupPanel = False
        Me.gvConcUser.OptionsView.ShowIndicator = False
        '
        'lblConcUserCntAns
        '
        resources.ApplyResources(Me.lblConcUserCntAns, "lblConcUserCntAns")
        Me.lblConcUserCntAns.Name = "lblConcUserCntAns"
        '
        'lblConcUserCnt
        '
        resources.ApplyResources(Me.lblConcUserCnt, "lblConcUserCnt")
        Me.lblConcUserCnt.Name = "lblConcUserCnt"
        '
        'btnConcNew
        '
        resources.ApplyResources(Me.btnConcNew, "btnConcNew")
        Me.btnConcNew.Name = "btnConcNew"
        '
        'btnConcEdit
        '
        resources.ApplyResources(Me.btnConcEdit, "btnConcEdit")
        Me.btnConcEdit.Name = "btnConcEdit"
        '
        'btnConcDelete
        '
        resources.ApplyResources(Me.btnConcDelete, "btnConcDelete")
        Me.btnConcDelete.Name = "btnConcDelete"
        '
        'PanelControl22
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl22, CType(resources.GetObject("PanelControl22.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl22.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl22.Controls.Add(Me.dlConcADUser)
        Me.PanelControl22.Controls.Add(Me.lblConcADUserCntAns)
        Me.PanelControl22.Controls.Add(Me.lblConcADUserCnt)
        Me.PanelControl22.Controls.Add(Me.btnConcActAdd)
        resources.ApplyResources(Me.PanelControl22, "PanelControl22")
        Me.PanelControl22.Name = "PanelControl22"
        '
        'dlConcADUser
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.dlConcADUser, CType(resources.GetObject("dlConcADUser.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.dlConcADUser.ExpandAll = False
        Me.dlConcADUser.ExportFileName = "ConcurrentADUser"
        Me.dlConcADUser.GrdPrint = Me.gdConcADUser
        resources.ApplyResources(Me.dlConcADUser, "dlConcADUser")
        Me.dlConcADUser.Name = "dlConcADUser"
        '
        'gdConcADUser
        '
        resources.ApplyResources(Me.gdConcADUser, "gdConcADUser")
        Me.gdConcADUser.MainView = Me.gvConcADUser
        Me.gdConcADUser.Name = "gdConcADUser"
        Me.gdConcADUser.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvConcADUser})
        '
        'gvConcADUser
        '
        Me.gvConcADUser.GridControl = Me.gdConcADUser
        Me.gvConcADUser.Name = "gvConcADUser"
        Me.gvConcADUser.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvConcADUser.OptionsBehavior.Editable = False
        Me.gvConcADUser.OptionsCustomization.AllowColumnMoving = False
        Me.gvConcADUser.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvConcADUser.OptionsMenu.EnableColumnMenu = False
        Me.gvConcADUser.OptionsMenu.EnableFooterMenu = False
        Me.gvConcADUser.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvConcADUser.OptionsNavigation.UseTabKey = False
        Me.gvConcADUser.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvConcADUser.OptionsView.ColumnAutoWidth = False
        Me.gvConcADUser.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvConcADUser.OptionsView.ShowGroupPanel = False
        Me.gvConcADUser.OptionsView.ShowIndicator = False
        '
        'lblConcADUserCntAns
        '
        resources.ApplyResources(Me.lblConcADUserCntAns, "lblConcADUserCntAns")
        Me.lblConcADUserCntAns.Name = "lblConcADUserCntAns"
        '
        'lblConcADUserCnt
        '
        resources.ApplyResources(Me.lblConcADUserCnt, "lblConcADUserCnt")
        Me.lblConcADUserCnt.Name = "lblConcADUserCnt"
        '
        'btnConcActAdd
        '
        resources.ApplyResources(Me.btnConcActAdd, "btnConcActAdd")
        Me.btnConcActAdd.Name = "btnConcActAdd"
        '
        'PanelControl16
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl16, CType(resources.GetObject("PanelControl16.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl16.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl16.Controls.Add(Me.dlExtUser)
        Me.PanelControl16.Controls.Add(Me.lblExtUserCntAns)
        Me.PanelControl16.Controls.Add(Me.lblExtUserCnt)
        Me.PanelControl16.Controls.Add(Me.btnNewExtUser)
        Me.PanelControl16.Controls.Add(Me.btnExditExtUser)
        Me.PanelControl16.Controls.Add(Me.btnDelExtUser)
        resources.ApplyResources(Me.PanelControl16, "PanelControl16")
        Me.PanelControl16.Name = "PanelControl16"
        '
        'dlExtUser
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.dlExtUser, CType(resources.GetObject("dlExtUser.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.dlExtUser, "dlExtUser")
        Me.dlExtUser.ExpandAll = False
        Me.dlExtUser.ExportFileName = "ExternalUser"
        Me.dlExtUser.GrdPrint = Me.gdExtUser
        Me.dlExtUser.Name = "dlExtUser"
        '
        'gdExtUser
        '
        resources.ApplyResources(Me.gdExtUser, "gdExtUser")
        Me.gdExtUser.MainView = Me.gvExtUser
        Me.gdExtUser.Name = "gdExtUser"
        Me.gdExtUser.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvExtUser})
        '
        'gvExtUser
        '
        Me.gvExtUser.GridControl = Me.gdExtUser
        Me.gvExtUser.Name = "gvExtUser"
        Me.gvExtUser.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvExtUser.OptionsBehavior.Editable = False
        Me.gvExtUser.OptionsCustomization.AllowColumnMoving = False
        Me.gvExtUser.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvExtUser.OptionsMenu.EnableColumnMenu = False
        Me.gvExtUser.OptionsMenu.EnableFooterMenu = False
    End Sub

End Class
