Partial Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServer))
        Dim OptionsSpelling1 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling2 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling3 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Me.PictClientHelp.MenuManager = Me.bmGuard
        Me.PictClientHelp.Name = "PictClientHelp"
        Me.PictClientHelp.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictClientHelp.Properties.Appearance.Options.UseBackColor = True
        Me.PictClientHelp.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.PictOnline, "PictOnline")
        Me.PictOnline.MenuManager = Me.bmGuard
        Me.PictOnline.Name = "PictOnline"
        Me.PictOnline.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictOnline.Properties.Appearance.Options.UseBackColor = True
        Me.PictOnline.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lblOnlineHelp.Appearance.Options.UseTextOptions = True
        Me.lblOnlineHelp.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblOnlineHelp, "lblOnlineHelp")
        Me.lblOnlineHelp.Name = "lblOnlineHelp"
        Me.lblwhatsnew.Appearance.Options.UseTextOptions = True
        Me.lblwhatsnew.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblwhatsnew, "lblwhatsnew")
        Me.lblwhatsnew.Name = "lblwhatsnew"
        Me.lblSupport.Appearance.Options.UseTextOptions = True
        Me.lblSupport.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblSupport, "lblSupport")
        Me.lblSupport.Name = "lblSupport"
        Me.lblResourcesHelp.Appearance.Options.UseTextOptions = True
        Me.lblResourcesHelp.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblResourcesHelp, "lblResourcesHelp")
        Me.lblResourcesHelp.Name = "lblResourcesHelp"
        Me.lblFulltexhelp.Appearance.Options.UseTextOptions = True
        Me.lblFulltexhelp.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblFulltexhelp, "lblFulltexhelp")
        Me.lblFulltexhelp.Name = "lblFulltexhelp"
        Me.lblClientHelp.Appearance.Options.UseTextOptions = True
        Me.lblClientHelp.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lblClientHelp.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblClientHelp, "lblClientHelp")
        Me.lblClientHelp.Name = "lblClientHelp"
        resources.ApplyResources(Me.lnkWhatsnew, "lnkWhatsnew")
        Me.lnkWhatsnew.MenuManager = Me.bmGuard
        Me.lnkWhatsnew.Name = "lnkWhatsnew"
        Me.lnkWhatsnew.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.lnkWhatsnew.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lnkWhatsnew.Properties.Appearance.Options.UseBackColor = True
        Me.lnkWhatsnew.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lnkOthersRes, "lnkOthersRes")
        Me.lnkOthersRes.MenuManager = Me.bmGuard
        Me.lnkOthersRes.Name = "lnkOthersRes"
        Me.lnkOthersRes.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.lnkOthersRes.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lnkOthersRes.Properties.Appearance.Options.UseBackColor = True
        Me.lnkOthersRes.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lnkOpenSupportticket, "lnkOpenSupportticket")
        Me.lnkOpenSupportticket.MenuManager = Me.bmGuard
        Me.lnkOpenSupportticket.Name = "lnkOpenSupportticket"
        Me.lnkOpenSupportticket.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.lnkOpenSupportticket.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lnkOpenSupportticket.Properties.Appearance.Options.UseBackColor = True
        Me.lnkOpenSupportticket.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lnkFullText, "lnkFullText")
        Me.lnkFullText.MenuManager = Me.bmGuard
        Me.lnkFullText.Name = "lnkFullText"
        Me.lnkFullText.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.lnkFullText.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lnkFullText.Properties.Appearance.Options.UseBackColor = True
        Me.lnkFullText.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lnkClientConn, "lnkClientConn")
        Me.lnkClientConn.MenuManager = Me.bmGuard
        Me.lnkClientConn.Name = "lnkClientConn"
        Me.lnkClientConn.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.lnkClientConn.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lnkClientConn.Properties.Appearance.Options.UseBackColor = True
        Me.lnkClientConn.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lnkOnlineHelp, "lnkOnlineHelp")
        Me.lnkOnlineHelp.MenuManager = Me.bmGuard
        Me.lnkOnlineHelp.Name = "lnkOnlineHelp"
        Me.lnkOnlineHelp.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.lnkOnlineHelp.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lnkOnlineHelp.Properties.Appearance.Options.UseBackColor = True
        Me.lnkOnlineHelp.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lnkOnlineHelp.Properties.ImageAlignment = DevExpress.Utils.HorzAlignment.[Default]
        '
        'tpFulltextSearch
        '
        Me.tpFulltextSearch.Controls.Add(Me.grpDocumentType)
        Me.tpFulltextSearch.Controls.Add(Me.grpFullTextHelp)
        Me.tpFulltextSearch.Controls.Add(Me.grpIndexingOption)
        Me.tpFulltextSearch.Name = "tpFulltextSearch"
        resources.ApplyResources(Me.tpFulltextSearch, "tpFulltextSearch")
        Me.tpFulltextSearch.Tag = "FS"
        '
        'grpDocumentType
        '
        Me.grpDocumentType.AllowHtmlText = True
        resources.ApplyResources(Me.grpDocumentType, "grpDocumentType")
        Me.grpDocumentType.Controls.Add(Me.cmdReload)
        Me.grpDocumentType.Controls.Add(Me.lblReload)
        Me.grpDocumentType.Controls.Add(Me.lblInstalliFilter)
        Me.grpDocumentType.Controls.Add(Me.lblSteps)
        Me.grpDocumentType.Controls.Add(Me.gdDocType)
        Me.grpDocumentType.Name = "grpDocumentType"
        Me.grpDocumentType.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'cmdReload
        '
        resources.ApplyResources(Me.cmdReload, "cmdReload")
        Me.cmdReload.Name = "cmdReload"
        '
        'gdDocType
        '
        resources.ApplyResources(Me.gdDocType, "gdDocType")
        Me.gdDocType.MainView = Me.gvDocType
        Me.gdDocType.MenuManager = Me.bmGuard
        Me.gdDocType.Name = "gdDocType"
        Me.gdDocType.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvDocType})
        '
        'gvDocType
        '
        Me.gvDocType.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvDocType.GridControl = Me.gdDocType
        Me.gvDocType.Name = "gvDocType"
        Me.gvDocType.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvDocType.OptionsBehavior.Editable = False
        Me.gvDocType.OptionsCustomization.AllowColumnMoving = False
        Me.gvDocType.OptionsCustomization.AllowGroup = False
        Me.gvDocType.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvDocType.OptionsMenu.EnableColumnMenu = False
        Me.gvDocType.OptionsMenu.EnableFooterMenu = False
        Me.gvDocType.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvDocType.OptionsMenu.ShowGroupSortSummaryItems = False
        Me.gvDocType.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvDocType.OptionsView.ColumnAutoWidth = False
        Me.gvDocType.OptionsView.ShowGroupPanel = False
        Me.gvDocType.OptionsView.ShowIndicator = False
        '
        'grpFullTextHelp
        '
        Me.grpFullTextHelp.AllowHtmlText = True
        resources.ApplyResources(Me.grpFullTextHelp, "grpFullTextHelp")
        Me.grpFullTextHelp.Controls.Add(Me.Label9)
        Me.grpFullTextHelp.Controls.Add(Me.lnkIndexingTrouble)
        Me.grpFullTextHelp.Name = "grpFullTextHelp"
        Me.grpFullTextHelp.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'lnkIndexingTrouble
        '
        resources.ApplyResources(Me.lnkIndexingTrouble, "lnkIndexingTrouble")
        Me.lnkIndexingTrouble.MenuManager = Me.bmGuard
        Me.lnkIndexingTrouble.Name = "lnkIndexingTrouble"
        Me.lnkIndexingTrouble.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lnkIndexingTrouble.Properties.Appearance.Options.UseBackColor = True
        Me.lnkIndexingTrouble.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'grpIndexingOption
        '
        Me.grpIndexingOption.AllowHtmlText = True
        resources.ApplyResources(Me.grpIndexingOption, "grpIndexingOption")
        Me.grpIndexingOption.Controls.Add(Me.lblStatusFS)
        Me.grpIndexingOption.Controls.Add(Me.lblFSService)
        Me.grpIndexingOption.Controls.Add(Me.cmdEnableDisable)
        Me.grpIndexingOption.Controls.Add(Me.lblEnableDisable)
        Me.grpIndexingOption.Controls.Add(Me.lblFTEnable)
        Me.grpIndexingOption.Controls.Add(Me.cmdRebuild)
        Me.grpIndexingOption.Controls.Add(Me.lblRebuild)
        Me.grpIndexingOption.Name = "grpIndexingOption"
        Me.grpIndexingOption.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'cmdEnableDisable
        '
        resources.ApplyResources(Me.cmdEnableDisable, "cmdEnableDisable")
        Me.cmdEnableDisable.Name = "cmdEnableDisable"
        '
        'cmdRebuild
        '
        resources.ApplyResources(Me.cmdRebuild, "cmdRebuild")
        Me.cmdRebuild.Name = "cmdRebuild"
        '
        'lblRebuild
        '
        resources.ApplyResources(Me.lblRebuild, "lblRebuild")
        Me.lblRebuild.Name = "lblRebuild"
        '
        'tpExport
        '
        Me.tpExport.Controls.Add(Me.pnlExport)
        Me.tpExport.Name = "tpExport"
        resources.ApplyResources(Me.tpExport, "tpExport")
        Me.tpExport.Tag = "EX"
        '
        'tpReports
        '
        Me.tpReports.Controls.Add(Me.pnlReports)
        Me.tpReports.Name = "tpReports"
        resources.ApplyResources(Me.tpReports, "tpReports")
        Me.tpReports.Tag = "REPORTS"
        '
        'tpExtuser
        '
        Me.tpExtuser.Controls.Add(Me.gdExtUser)
        Me.tpExtuser.Controls.Add(Me.PanelControl16)
        Me.tpExtuser.Name = "tpExtuser"
        resources.ApplyResources(Me.tpExtuser, "tpExtuser")
        Me.tpExtuser.Tag = "EXTERNALUSER"
        '
        'tpEmailCapture
        '
        Me.tpEmailCapture.Controls.Add(Me.gdEmailCapture)
        Me.tpEmailCapture.Controls.Add(Me.pnlEmailCapture)
        Me.tpEmailCapture.Name = "tpEmailCapture"
        resources.ApplyResources(Me.tpEmailCapture, "tpEmailCapture")
        Me.tpEmailCapture.Tag = "EMAILCAPTURE"
        '
        'gdEmailCapture
        '
        resources.ApplyResources(Me.gdEmailCapture, "gdEmailCapture")
        Me.gdEmailCapture.MainView = Me.gvEmailCapture
        Me.gdEmailCapture.MenuManager = Me.bmGuard
        Me.gdEmailCapture.Name = "gdEmailCapture"
        Me.gdEmailCapture.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvEmailCapture, Me.GridView1, Me.GridView2})
        '
        'gvEmailCapture
        '
        Me.gvEmailCapture.GridControl = Me.gdEmailCapture
        Me.gvEmailCapture.Name = "gvEmailCapture"
        Me.gvEmailCapture.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvEmailCapture.OptionsCustomization.AllowColumnMoving = False
        Me.gvEmailCapture.OptionsCustomization.AllowFilter = False
        Me.gvEmailCapture.OptionsCustomization.AllowGroup = False
        Me.gvEmailCapture.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvEmailCapture.OptionsMenu.EnableColumnMenu = False
        Me.gvEmailCapture.OptionsMenu.EnableFooterMenu = False
        Me.gvEmailCapture.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvEmailCapture.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvEmailCapture.OptionsView.ColumnAutoWidth = False
        Me.gvEmailCapture.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvEmailCapture.OptionsView.ShowGroupPanel = False
        Me.gvEmailCapture.OptionsView.ShowIndicator = False
        '
        'GridView1
        '
        Me.GridView1.GridControl = Me.gdEmailCapture
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsBehavior.AllowIncrementalSearch = True
        Me.GridView1.OptionsEditForm.PopupEditFormWidth = 640
        '
        'GridView2
        '
        Me.GridView2.GridControl = Me.gdEmailCapture
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsBehavior.AllowIncrementalSearch = True
        Me.GridView2.OptionsEditForm.PopupEditFormWidth = 640
        '
        'tpAutoEmailSetup
        '
        Me.tpAutoEmailSetup.Controls.Add(Me.btnNewRule)
        Me.tpAutoEmailSetup.Controls.Add(Me.btnEditRule)
        Me.tpAutoEmailSetup.Controls.Add(Me.btnDeleteRule)
        Me.tpAutoEmailSetup.Controls.Add(Me.gdEmailSetupConfig)
        Me.tpAutoEmailSetup.Name = "tpAutoEmailSetup"
        resources.ApplyResources(Me.tpAutoEmailSetup, "tpAutoEmailSetup")
        Me.tpAutoEmailSetup.Tag = "AUTOEMAILSETUP"
        '
        'btnNewRule
        '
        resources.ApplyResources(Me.btnNewRule, "btnNewRule")
        Me.btnNewRule.Name = "btnNewRule"
        '
        'btnEditRule
        '
        resources.ApplyResources(Me.btnEditRule, "btnEditRule")
        Me.btnEditRule.Name = "btnEditRule"
        '
        'btnDeleteRule
        '
        resources.ApplyResources(Me.btnDeleteRule, "btnDeleteRule")
        Me.btnDeleteRule.Name = "btnDeleteRule"
        '
        'gdEmailSetupConfig
        '
        resources.ApplyResources(Me.gdEmailSetupConfig, "gdEmailSetupConfig")
        Me.gdEmailSetupConfig.MainView = Me.gvAutoEmailConfig
        Me.gdEmailSetupConfig.MenuManager = Me.bmGuard
        Me.gdEmailSetupConfig.Name = "gdEmailSetupConfig"
        Me.gdEmailSetupConfig.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvAutoEmailConfig, Me.GridView4, Me.GridView5})
        '
        'gvAutoEmailConfig
        '
        Me.gvAutoEmailConfig.GridControl = Me.gdEmailSetupConfig
        Me.gvAutoEmailConfig.Name = "gvAutoEmailConfig"
        Me.gvAutoEmailConfig.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvAutoEmailConfig.OptionsCustomization.AllowColumnMoving = False
        Me.gvAutoEmailConfig.OptionsCustomization.AllowFilter = False
        Me.gvAutoEmailConfig.OptionsCustomization.AllowGroup = False
        Me.gvAutoEmailConfig.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvAutoEmailConfig.OptionsMenu.EnableColumnMenu = False
        Me.gvAutoEmailConfig.OptionsMenu.EnableFooterMenu = False
        Me.gvAutoEmailConfig.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvAutoEmailConfig.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvAutoEmailConfig.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvAutoEmailConfig.OptionsView.ShowGroupPanel = False
        Me.gvAutoEmailConfig.OptionsView.ShowIndicator = False
        '
        'GridView4
        '
        Me.GridView4.GridControl = Me.gdEmailSetupConfig
        Me.GridView4.Name = "GridView4"
        Me.GridView4.OptionsBehavior.AllowIncrementalSearch = True
        Me.GridView4.OptionsEditForm.PopupEditFormWidth = 640
        '
        'GridView5
        '
        Me.GridView5.GridControl = Me.gdEmailSetupConfig
        Me.GridView5.Name = "GridView5"
        Me.GridView5.OptionsBehavior.AllowIncrementalSearch = True
        Me.GridView5.OptionsEditForm.PopupEditFormWidth = 640
        '
        'tpProxySetting
        '
        Me.tpProxySetting.Name = "tpProxySetting"
        resources.ApplyResources(Me.tpProxySetting, "tpProxySetting")
        Me.tpProxySetting.Tag = "PROXYSETTING"
        '
        'tpWorkFlow
        '
        Me.tpWorkFlow.Controls.Add(Me.CtlWFserver)
        Me.tpWorkFlow.Controls.Add(Me.GroupControl3)
        Me.tpWorkFlow.Name = "tpWorkFlow"
        resources.ApplyResources(Me.tpWorkFlow, "tpWorkFlow")
        Me.tpWorkFlow.Tag = "WORKFLOW"
        '
        'GroupControl3
        '
        Me.GroupControl3.AllowHtmlText = True
        Me.GroupControl3.Controls.Add(Me.LabelControl11)
        Me.GroupControl3.Controls.Add(Me.ctrShowHistory)
        resources.ApplyResources(Me.GroupControl3, "GroupControl3")
        Me.GroupControl3.Name = "GroupControl3"
        Me.GroupControl3.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'LabelControl11
        '
        resources.ApplyResources(Me.LabelControl11, "LabelControl11")
        Me.LabelControl11.Name = "LabelControl11"
        '
        'tpEmailLog
        '
        Me.tpEmailLog.Controls.Add(Me.GroupControl2)
        Me.tpEmailLog.Name = "tpEmailLog"
        resources.ApplyResources(Me.tpEmailLog, "tpEmailLog")
        Me.tpEmailLog.Tag = "EMAILLOGTAB"
        '
        'GroupControl2
        '
        Me.GroupControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl2.Controls.Add(Me.DvListExportas1)
        Me.GroupControl2.Controls.Add(Me.LabelControl10)
        Me.GroupControl2.Controls.Add(Me.tcEmailLog)
        Me.GroupControl2.Controls.Add(Me.gdEmailLog)
        Me.GroupControl2.Controls.Add(Me.lblDeleteEmailLog)
        Me.GroupControl2.Controls.Add(Me.btnPurgeEmail)
        Me.GroupControl2.Controls.Add(Me.dtPurgeEmail)
        resources.ApplyResources(Me.GroupControl2, "GroupControl2")
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'LabelControl10
        '
        Me.LabelControl10.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl10, "LabelControl10")
        Me.LabelControl10.Name = "LabelControl10"
        '
        'tcEmailLog
        '
        resources.ApplyResources(Me.tcEmailLog, "tcEmailLog")
        Me.tcEmailLog.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.tcEmailLog.Appearance.ForeColor = System.Drawing.Color.Transparent
        Me.tcEmailLog.Appearance.Options.UseBackColor = True
        Me.tcEmailLog.Appearance.Options.UseForeColor = True
        Me.tcEmailLog.Name = "tcEmailLog"
        Me.tcEmailLog.SelectedTabPage = Me.tpDetails
        Me.tcEmailLog.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpDetails, Me.tpError})
        '
        'tpDetails
        '
        Me.tpDetails.Controls.Add(Me.meBody)
        Me.tpDetails.Controls.Add(Me.txtAttachments)
        Me.tpDetails.Controls.Add(Me.lblAttachments)
        Me.tpDetails.Name = "tpDetails"
        resources.ApplyResources(Me.tpDetails, "tpDetails")
        '
        'meBody
        '
        Me.meBody.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        Me.meBody.LayoutUnit = DevExpress.XtraRichEdit.DocumentLayoutUnit.Pixel
        resources.ApplyResources(Me.meBody, "meBody")
        Me.meBody.MenuManager = Me.BarManager1
        Me.meBody.Name = "meBody"
        Me.meBody.Options.Behavior.CreateNew = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.meBody.Options.Behavior.Save = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.meBody.Options.Behavior.SaveAs = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.meBody.Options.Printing.PrintPreviewFormKind = DevExpress.XtraRichEdit.PrintPreviewFormKind.Simple
        Me.meBody.ReadOnly = True
        Me.meBody.SpellChecker = Me.SpellChecker1
        Me.SpellChecker1.SetSpellCheckerOptions(Me.meBody, OptionsSpelling1)
        '
        'BarManager1
        '
        Me.BarManager1.DockControls.Add(Me.BarDockControl1)
        Me.BarManager1.DockControls.Add(Me.BarDockControl2)
        Me.BarManager1.DockControls.Add(Me.BarDockControl3)
        Me.BarManager1.DockControls.Add(Me.BarDockControl4)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.sbItemTotObj, Me.sbItemSelectedObj, Me.popRestore, Me.popDelete, Me.popEmptyReBin, Me.BarButtonItem2, Me.BarButtonItem3, Me.btnXLSX, Me.BarButtonItem4, Me.btnXML, Me.btnReport})
        Me.BarManager1.MaxItemId = 13
        '
        'BarDockControl1
        '
        Me.BarDockControl1.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl1, "BarDockControl1")
        Me.BarDockControl1.Manager = Me.BarManager1
        '
        'BarDockControl2
        '
        Me.BarDockControl2.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl2, "BarDockControl2")
        Me.BarDockControl2.Manager = Me.BarManager1
        '
        'BarDockControl3
        '
        Me.BarDockControl3.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl3, "BarDockControl3")
        Me.BarDockControl3.Manager = Me.BarManager1
        '
        'BarDockControl4
        '
        Me.BarDockControl4.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl4, "BarDockControl4")
        Me.BarDockControl4.Manager = Me.BarManager1
        '
        'sbItemTotObj
        '
        Me.sbItemTotObj.AutoSize = DevExpress.XtraBars.BarStaticItemSize.Spring
        resources.ApplyResources(Me.sbItemTotObj, "sbItemTotObj")
        Me.sbItemTotObj.Id = 2
        Me.sbItemTotObj.Name = "sbItemTotObj"
        Me.sbItemTotObj.Width = 32
        '
        'sbItemSelectedObj
        '
        Me.sbItemSelectedObj.AutoSize = DevExpress.XtraBars.BarStaticItemSize.Spring
        resources.ApplyResources(Me.sbItemSelectedObj, "sbItemSelectedObj")
        Me.sbItemSelectedObj.Id = 3
        Me.sbItemSelectedObj.Name = "sbItemSelectedObj"
        Me.sbItemSelectedObj.Width = 32
        '
        'popRestore
        '
        resources.ApplyResources(Me.popRestore, "popRestore")
        Me.popRestore.Id = 4
        Me.popRestore.Name = "popRestore"
        '
        'popDelete
        '
        resources.ApplyResources(Me.popDelete, "popDelete")
        Me.popDelete.Id = 5
        Me.popDelete.Name = "popDelete"
        '
        'popEmptyReBin
        '
        resources.ApplyResources(Me.popEmptyReBin, "popEmptyReBin")
        Me.popEmptyReBin.Id = 6
        Me.popEmptyReBin.Name = "popEmptyReBin"
        '
        'BarButtonItem2
        '
        resources.ApplyResources(Me.BarButtonItem2, "BarButtonItem2")
        Me.BarButtonItem2.Id = 7
        Me.BarButtonItem2.ImageOptions.ImageIndex = CType(resources.GetObject("BarButtonItem2.ImageOptions.ImageIndex"), Integer)
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'BarButtonItem3
        '
        resources.ApplyResources(Me.BarButtonItem3, "BarButtonItem3")
        Me.BarButtonItem3.Id = 8
        Me.BarButtonItem3.ImageOptions.ImageIndex = CType(resources.GetObject("BarButtonItem3.ImageOptions.ImageIndex"), Integer)
        Me.BarButtonItem3.Name = "BarButtonItem3"
        '
        'btnXLSX
        '
        resources.ApplyResources(Me.btnXLSX, "btnXLSX")
        Me.btnXLSX.Id = 9
        Me.btnXLSX.ImageOptions.ImageIndex = CType(resources.GetObject("btnXLSX.ImageOptions.ImageIndex"), Integer)
        Me.btnXLSX.Name = "btnXLSX"
        '
        'BarButtonItem4
        '
        resources.ApplyResources(Me.BarButtonItem4, "BarButtonItem4")
        Me.BarButtonItem4.Id = 10
        Me.BarButtonItem4.ImageOptions.ImageIndex = CType(resources.GetObject("BarButtonItem4.ImageOptions.ImageIndex"), Integer)
        Me.BarButtonItem4.Name = "BarButtonItem4"
        '
        'btnXML
        '
        resources.ApplyResources(Me.btnXML, "btnXML")
        Me.btnXML.Id = 11
        Me.btnXML.ImageOptions.ImageIndex = CType(resources.GetObject("btnXML.ImageOptions.ImageIndex"), Integer)
        Me.btnXML.Name = "btnXML"
        '
        'btnReport
        '
        resources.ApplyResources(Me.btnReport, "btnReport")
        Me.btnReport.Id = 12
        Me.btnReport.ImageOptions.ImageIndex = CType(resources.GetObject("btnReport.ImageOptions.ImageIndex"), Integer)
        Me.btnReport.Name = "btnReport"
        '
        'SpellChecker1
        '
        Me.SpellChecker1.Culture = New System.Globalization.CultureInfo("en-US")
        Me.SpellChecker1.ParentContainer = Nothing
        '
        'txtAttachments
        '
        resources.ApplyResources(Me.txtAttachments, "txtAttachments")
        Me.txtAttachments.MenuManager = Me.bmGuard
        Me.txtAttachments.Name = "txtAttachments"
        Me.txtAttachments.Properties.Appearance.Font = CType(resources.GetObject("txtAttachments.Properties.Appearance.Font"), System.Drawing.Font)
        Me.txtAttachments.Properties.Appearance.Options.UseFont = True
        Me.txtAttachments.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtAttachments.Properties.ReadOnly = True
        SpellChecker1.SetShowSpellCheckMenu(Me.txtAttachments, True)
        SpellChecker1.SetSpellCheckerOptions(Me.txtAttachments, OptionsSpelling2)
        '
        'meError
        '
        resources.ApplyResources(Me.meError, "meError")
        Me.meError.MenuManager = Me.bmGuard
        Me.meError.Name = "meError"
        Me.meError.Properties.ReadOnly = True
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.meError, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.meError, OptionsSpelling3)
        '
        'lblAttachments
        '
        resources.ApplyResources(Me.lblAttachments, "lblAttachments")
        Me.lblAttachments.Name = "lblAttachments"
        '
        'tpError
        '
        Me.tpError.Controls.Add(Me.meError)
        Me.tpError.Name = "tpError"
        resources.ApplyResources(Me.tpError, "tpError")
        '
        'lblDeleteEmailLog
        '
        resources.ApplyResources(Me.lblDeleteEmailLog, "lblDeleteEmailLog")
        Me.lblDeleteEmailLog.Name = "lblDeleteEmailLog"
        '
        'btnPurgeEmail
        '
        resources.ApplyResources(Me.btnPurgeEmail, "btnPurgeEmail")
        Me.btnPurgeEmail.Name = "btnPurgeEmail"
        '
        'dtPurgeEmail
        '
        resources.ApplyResources(Me.dtPurgeEmail, "dtPurgeEmail")
        Me.dtPurgeEmail.MenuManager = Me.bmGuard
        Me.dtPurgeEmail.Name = "dtPurgeEmail"
        Me.dtPurgeEmail.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtPurgeEmail.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtPurgeEmail.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.dtPurgeEmail.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'tpAdvancedImport
        '
        Me.tpAdvancedImport.Controls.Add(Me.gdAdvancedImport)
        Me.tpAdvancedImport.Controls.Add(Me.PanelControl19)
        Me.tpAdvancedImport.Name = "tpAdvancedImport"
        resources.ApplyResources(Me.tpAdvancedImport, "tpAdvancedImport")
        Me.tpAdvancedImport.Tag = "ADVANCEDIMPORT"
        '
        'gdAdvancedImport
        '
        resources.ApplyResources(Me.gdAdvancedImport, "gdAdvancedImport")
        Me.gdAdvancedImport.MainView = Me.gvAdvancedImport
        Me.gdAdvancedImport.Name = "gdAdvancedImport"
        Me.gdAdvancedImport.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvAdvancedImport})
        '
        'gvAdvancedImport
        '
        Me.gvAdvancedImport.Appearance.SelectedRow.BackColor = System.Drawing.Color.Navy
        Me.gvAdvancedImport.Appearance.SelectedRow.Options.UseBackColor = True
        Me.gvAdvancedImport.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvAdvancedImport.GridControl = Me.gdAdvancedImport
        Me.gvAdvancedImport.Name = "gvAdvancedImport"
        Me.gvAdvancedImport.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvAdvancedImport.OptionsBehavior.Editable = False
        Me.gvAdvancedImport.OptionsCustomization.AllowColumnMoving = False
        Me.gvAdvancedImport.OptionsCustomization.AllowFilter = False
        Me.gvAdvancedImport.OptionsCustomization.AllowSort = False
        Me.gvAdvancedImport.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvAdvancedImport.OptionsMenu.EnableColumnMenu = False
        Me.gvAdvancedImport.OptionsMenu.EnableFooterMenu = False
        Me.gvAdvancedImport.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvAdvancedImport.OptionsNavigation.EnterMoveNextColumn = True
        Me.gvAdvancedImport.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvAdvancedImport.OptionsView.ColumnAutoWidth = False
        Me.gvAdvancedImport.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvAdvancedImport.OptionsView.ShowGroupPanel = False
        Me.gvAdvancedImport.OptionsView.ShowIndicator = False
        '
        'tpConcurrent
        '
        Me.tpConcurrent.Controls.Add(Me.tpConcAllUser)
        Me.tpConcurrent.Name = "tpConcurrent"
        resources.ApplyResources(Me.tpConcurrent, "tpConcurrent")
        Me.tpConcurrent.Tag = "CONCURRENT"
        '
        'tpConcAllUser
        '
        resources.ApplyResources(Me.tpConcAllUser, "tpConcAllUser")
        Me.tpConcAllUser.Name = "tpConcAllUser"
        Me.tpConcAllUser.SelectedTabPage = Me.tcConcUsers
        Me.tpConcAllUser.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tcConcUsers, Me.tpConcADUser})
        '
        'tcConcUsers
        '
        Me.tcConcUsers.Controls.Add(Me.gdConcUser)
        Me.tcConcUsers.Controls.Add(Me.PanelControl21)
        Me.tcConcUsers.Name = "tcConcUsers"
        resources.ApplyResources(Me.tcConcUsers, "tcConcUsers")
        Me.tcConcUsers.Tag = "Users"
        '
        'tpConcADUser
        '
        Me.tpConcADUser.Controls.Add(Me.gdConcADUser)
        Me.tpConcADUser.Controls.Add(Me.PanelControl22)
        Me.tpConcADUser.Name = "tpConcADUser"
        resources.ApplyResources(Me.tpConcADUser, "tpConcADUser")
        Me.tpConcADUser.Tag = "AD Users"
        '
        'tpDigitalCertificate
        '
        Me.tpDigitalCertificate.Controls.Add(Me.pnlDigitalCertificate)
        Me.tpDigitalCertificate.Name = "tpDigitalCertificate"
        resources.ApplyResources(Me.tpDigitalCertificate, "tpDigitalCertificate")
        Me.tpDigitalCertificate.Tag = "DIGITALCERTIFICATE"
        '
        'tpDigitalCert_Current
        '
        Me.tpDigitalCert_Current.Controls.Add(Me.btnRevokeCert)
        Me.tpDigitalCert_Current.Controls.Add(Me.btnnewcertificate)
        Me.tpDigitalCert_Current.Controls.Add(Me.gdDigCert_Current)
        Me.tpDigitalCert_Current.Name = "tpDigitalCert_Current"
        resources.ApplyResources(Me.tpDigitalCert_Current, "tpDigitalCert_Current")
        Me.tpDigitalCert_Current.Tag = "DIGITALCERT_CURRENT"
        '
        'btnRevokeCert
        '
        Me.btnRevokeCert.ImageOptions.Image = My.Resources.Resources.cross_script
        resources.ApplyResources(Me.btnRevokeCert, "btnRevokeCert")
        Me.btnRevokeCert.Name = "btnRevokeCert"
        '
        'btnnewcertificate
        '
        Me.btnnewcertificate.ImageOptions.Image = My.Resources.Resources.plusgreen
        resources.ApplyResources(Me.btnnewcertificate, "btnnewcertificate")
        Me.btnnewcertificate.Name = "btnnewcertificate"
        '
        'gdDigCert_Current
        '
        resources.ApplyResources(Me.gdDigCert_Current, "gdDigCert_Current")
        Me.gdDigCert_Current.MainView = Me.gvDigCert_Current
        Me.gdDigCert_Current.MenuManager = Me.bmGuard
        Me.gdDigCert_Current.Name = "gdDigCert_Current"
        Me.gdDigCert_Current.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvDigCert_Current})
        '
        'gvDigCert_Current
        '
        Me.gvDigCert_Current.GridControl = Me.gdDigCert_Current
        Me.gvDigCert_Current.Name = "gvDigCert_Current"
        Me.gvDigCert_Current.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvDigCert_Current.OptionsCustomization.AllowColumnMoving = False
        Me.gvDigCert_Current.OptionsCustomization.AllowColumnResizing = False
        Me.gvDigCert_Current.OptionsCustomization.AllowFilter = False
        Me.gvDigCert_Current.OptionsCustomization.AllowGroup = False
        Me.gvDigCert_Current.OptionsCustomization.AllowQuickHideColumns = False
        Me.gvDigCert_Current.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvDigCert_Current.OptionsFind.ShowCloseButton = False
        Me.gvDigCert_Current.OptionsMenu.EnableColumnMenu = False
        Me.gvDigCert_Current.OptionsMenu.EnableFooterMenu = False
        Me.gvDigCert_Current.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvDigCert_Current.OptionsView.ShowDetailButtons = False
        Me.gvDigCert_Current.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.gvDigCert_Current.OptionsView.ShowGroupPanel = False
        Me.gvDigCert_Current.OptionsView.ShowIndicator = False
        '
        'tpDigitalCert_Expired
        '
        Me.tpDigitalCert_Expired.Controls.Add(Me.gdDigCert_ExpRvk)
        Me.tpDigitalCert_Expired.Name = "tpDigitalCert_Expired"
        resources.ApplyResources(Me.tpDigitalCert_Expired, "tpDigitalCert_Expired")
        Me.tpDigitalCert_Expired.Tag = "DIGITALCERT_EXPIRED"
        '
        'gdDigCert_ExpRvk
        '
        resources.ApplyResources(Me.gdDigCert_ExpRvk, "gdDigCert_ExpRvk")
        Me.gdDigCert_ExpRvk.MainView = Me.gvDigCert_ExpRvk
        Me.gdDigCert_ExpRvk.MenuManager = Me.bmGuard
        Me.gdDigCert_ExpRvk.Name = "gdDigCert_ExpRvk"
        Me.gdDigCert_ExpRvk.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvDigCert_ExpRvk})
        '
        'gvDigCert_ExpRvk
        '
        Me.gvDigCert_ExpRvk.GridControl = Me.gdDigCert_ExpRvk
        Me.gvDigCert_ExpRvk.Name = "gvDigCert_ExpRvk"
        Me.gvDigCert_ExpRvk.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvDigCert_ExpRvk.OptionsBehavior.ReadOnly = True
        Me.gvDigCert_ExpRvk.OptionsCustomization.AllowColumnMoving = False
        Me.gvDigCert_ExpRvk.OptionsCustomization.AllowColumnResizing = False
        Me.gvDigCert_ExpRvk.OptionsCustomization.AllowFilter = False
        Me.gvDigCert_ExpRvk.OptionsCustomization.AllowGroup = False
        Me.gvDigCert_ExpRvk.OptionsCustomization.AllowQuickHideColumns = False
        Me.gvDigCert_ExpRvk.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvDigCert_ExpRvk.OptionsMenu.EnableColumnMenu = False
        Me.gvDigCert_ExpRvk.OptionsMenu.EnableFooterMenu = False
        Me.gvDigCert_ExpRvk.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvDigCert_ExpRvk.OptionsMenu.ShowSplitItem = False
        Me.gvDigCert_ExpRvk.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvDigCert_ExpRvk.OptionsView.ShowDetailButtons = False
        Me.gvDigCert_ExpRvk.OptionsView.ShowFooter = True
        Me.gvDigCert_ExpRvk.OptionsView.ShowGroupPanel = False
        Me.gvDigCert_ExpRvk.OptionsView.ShowIndicator = False
        '
        'tpUserLog
        '
        Me.tpUserLog.Controls.Add(Me.DvUserLog)
        resources.ApplyResources(Me.tpUserLog, "tpUserLog")
        Me.tpUserLog.Name = "tpUserLog"
        Me.tpUserLog.Tag = "USERLOG"
        '
        'tpEForm
        '
        Me.tpEForm.Controls.Add(Me.PanelControl20)
        Me.tpEForm.Controls.Add(Me.gdEForms)
        Me.tpEForm.Name = "tpEForm"
        resources.ApplyResources(Me.tpEForm, "tpEForm")
        Me.tpEForm.Tag = "EFORMS"
        '
        'gdEForms
        '
        resources.ApplyResources(Me.gdEForms, "gdEForms")
        Me.gdEForms.MainView = Me.gvEForms
        Me.gdEForms.MenuManager = Me.bmGuard
        Me.gdEForms.Name = "gdEForms"
        Me.gdEForms.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvEForms, Me.GridView10, Me.GridView11})
        '
        'gvEForms
        '
        Me.gvEForms.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvEForms.GridControl = Me.gdEForms
        Me.gvEForms.Name = "gvEForms"
        Me.gvEForms.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvEForms.OptionsCustomization.AllowColumnMoving = False
        Me.gvEForms.OptionsCustomization.AllowFilter = False
        Me.gvEForms.OptionsCustomization.AllowGroup = False
        Me.gvEForms.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvEForms.OptionsMenu.EnableColumnMenu = False
        Me.gvEForms.OptionsMenu.EnableFooterMenu = False
        Me.gvEForms.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvEForms.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvEForms.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvEForms.OptionsView.ShowGroupPanel = False
        Me.gvEForms.OptionsView.ShowIndicator = False
        '
        'GridView10
        '
        Me.GridView10.GridControl = Me.gdEForms
        Me.GridView10.Name = "GridView10"
        Me.GridView10.OptionsBehavior.AllowIncrementalSearch = True
        Me.GridView10.OptionsEditForm.PopupEditFormWidth = 640
        '
        'GridView11
        '
        Me.GridView11.GridControl = Me.gdEForms
        Me.GridView11.Name = "GridView11"
        Me.GridView11.OptionsBehavior.AllowIncrementalSearch = True
        Me.GridView11.OptionsEditForm.PopupEditFormWidth = 640
        '
        'tpUserDefaults
        '
        Me.tpUserDefaults.Controls.Add(Me.DvUserDefaults1)
        Me.tpUserDefaults.Name = "tpUserDefaults"
        resources.ApplyResources(Me.tpUserDefaults, "tpUserDefaults")
        Me.tpUserDefaults.Tag = "USERDEFAULTS"
        '
        'tpLoginSettings
        '
        Me.tpLoginSettings.Controls.Add(Me.PanelControl1)
        Me.tpLoginSettings.Name = "tpLoginSettings"
        resources.ApplyResources(Me.tpLoginSettings, "tpLoginSettings")
        Me.tpLoginSettings.Tag = "LOGINSETTINGS"
        '
        'tpArcDelPolicy
        '
        Me.tpArcDelPolicy.Controls.Add(Me.CtlArc)
        Me.tpArcDelPolicy.Name = "tpArcDelPolicy"
        resources.ApplyResources(Me.tpArcDelPolicy, "tpArcDelPolicy")
        Me.tpArcDelPolicy.Tag = "ARCHIVEDELETE"
        '
        'popupExporTo
        '
        Me.popupExporTo.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnCSV), New DevExpress.XtraBars.LinkPersistInfo(Me.btnXLS), New DevExpress.XtraBars.LinkPersistInfo(Me.btnXLSX), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPDF), New DevExpress.XtraBars.LinkPersistInfo(Me.btnXML), New DevExpress.XtraBars.LinkPersistInfo(Me.btnReport)})
        Me.popupExporTo.Manager = Me.BarManager1
        Me.popupExporTo.Name = "popupExporTo"
        '
        'imglstMain
        '
        Me.imglstMain.ImageStream = CType(resources.GetObject("imglstMain.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imglstMain.Images.SetKeyName(0, "csv.png")
        Me.imglstMain.Images.SetKeyName(1, "pdf.png")
        Me.imglstMain.Images.SetKeyName(2, "xls.png")
        Me.imglstMain.Images.SetKeyName(3, "xlsx.png")
        Me.imglstMain.Images.SetKeyName(4, "xml.png")
        Me.imglstMain.Images.SetKeyName(5, "Export To.png")
        Me.imglstMain.Images.SetKeyName(6, "report.png")
        '
        'popupExport
        '
        Me.popupExport.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnCSV), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPDF), New DevExpress.XtraBars.LinkPersistInfo(Me.btnXLS)})
        Me.popupExport.Manager = Me.bmGuard
        Me.popupExport.Name = "popupExport"
        '
        'ImageService
        '
        resources.ApplyResources(Me.ImageService, "ImageService")
        Me.ImageService.ImageStream = CType(resources.GetObject("ImageService.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageService.Images.SetKeyName(0, "play_10.gif")
        Me.ImageService.Images.SetKeyName(1, "play.png")
        Me.ImageService.Images.SetKeyName(2, "restart.png")
        Me.ImageService.Images.SetKeyName(3, "stop.png")
        Me.ImageService.Images.SetKeyName(4, "play.png")
        Me.ImageService.Images.SetKeyName(5, "stop.png")
        Me.ImageService.Images.SetKeyName(6, "play.png")
        Me.ImageService.Images.SetKeyName(7, "stop8x8.png")
        Me.ImageService.Images.SetKeyName(8, "REFRESH.png")
        Me.ImageService.Images.SetKeyName(9, "restartblue.png")
        Me.ImageService.Images.SetKeyName(10, "play_dis.png")
        Me.ImageService.Images.SetKeyName(11, "about_12x12.png")
        Me.ImageService.Images.SetKeyName(12, "stopDisabled8x8.png")
        Me.ImageService.Images.SetKeyName(13, "gear.gif")
        Me.ImageService.Images.SetKeyName(14, "REFRESH_diabled.png")
        Me.ImageService.Images.SetKeyName(15, "1378910849_check_yes.png")
        '
        'lblBrstatus
        '
        resources.ApplyResources(Me.lblBrstatus, "lblBrstatus")
        Me.lblBrstatus.Name = "lblBrstatus"
        '
        'popGuardMenu
        '
        Me.popGuardMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.popOpen), New DevExpress.XtraBars.LinkPersistInfo(Me.popStartSer, True), New DevExpress.XtraBars.LinkPersistInfo(Me.popStopSer), New DevExpress.XtraBars.LinkPersistInfo(Me.popRestartSer), New DevExpress.XtraBars.LinkPersistInfo(Me.popHelp, True), New DevExpress.XtraBars.LinkPersistInfo(Me.popLogOutIn), New DevExpress.XtraBars.LinkPersistInfo(Me.popExit)})
        Me.popGuardMenu.Manager = Me.bmGuard
        Me.popGuardMenu.Name = "popGuardMenu"
        '
        'DefaultToolTipController1
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me, CType(resources.GetObject("$this.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        '
        'frmServer
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlServerManager)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.IconOptions.Icon = CType(resources.GetObject("frmServer.IconOptions.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmServer"
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bmGuard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgFolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlServerManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlServerManager.ResumeLayout(False)
        CType(Me.pnlright, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlright.ResumeLayout(False)
        CType(Me.tcServer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcServer.ResumeLayout(False)
        Me.tpService.ResumeLayout(False)
        CType(Me.hlnkLogOut.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        CType(Me.peInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcLicense, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvLicense, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl7.ResumeLayout(False)
        CType(Me.pnlEmailCapture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEmailCapture.ResumeLayout(False)
        CType(Me.PanelControl18, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl18.ResumeLayout(False)
        CType(Me.PanelControl5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl5.ResumeLayout(False)
        CType(Me.grpExportTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpExportTo.ResumeLayout(False)
        CType(Me.PanelControl6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl6.ResumeLayout(False)
        Me.PanelControl6.PerformLayout()
        CType(Me.cmbProfile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbExportType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl21, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl21.ResumeLayout(False)
        Me.PanelControl21.PerformLayout()
        CType(Me.gdConcUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvConcUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl22, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl22.ResumeLayout(False)
        Me.PanelControl22.PerformLayout()
        CType(Me.gdConcADUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvConcADUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl16, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl16.ResumeLayout(False)
        Me.PanelControl16.PerformLayout()
        CType(Me.gdExtUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvExtUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl15, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl15.ResumeLayout(False)
        CType(Me.gdGroup, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
