Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Controls
Imports System.ComponentModel
Imports DevExpress.XtraEditors

Partial Public Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServer))
        Dim OptionsSpelling10 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling11 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling12 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling13 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling14 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling1 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling2 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling3 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Me.pnlDbNote.Appearance.BackColor2 = CType(resources.GetObject("pnlDbNote.Appearance.BackColor2"), System.Drawing.Color)
        Me.pnlDbNote.Appearance.Options.UseBackColor = True
        Me.pnlDbNote.Controls.Add(Me.lblP114)
        resources.ApplyResources(Me.pnlDbNote, "pnlDbNote")
        Me.pnlDbNote.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.pnlDbNote.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnlDbNote.Name = "pnlDbNote"
        '
        'lblP114
        '
        Me.lblP114.AllowHtmlString = True
        Me.lblP114.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblP114.Appearance.Options.UseBackColor = True
        Me.lblP114.Appearance.Options.UseTextOptions = True
        Me.lblP114.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblP114, "lblP114")
        Me.lblP114.Name = "lblP114"
        '
        'lblOptimize
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblOptimize, CType(resources.GetObject("lblOptimize.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblOptimize, "lblOptimize")
        Me.lblOptimize.Name = "lblOptimize"
        '
        'lblOptimization
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblOptimization, CType(resources.GetObject("lblOptimization.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblOptimization, "lblOptimization")
        Me.lblOptimization.Name = "lblOptimization"
        '
        'lblArchive
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblArchive, CType(resources.GetObject("lblArchive.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblArchive, "lblArchive")
        Me.lblArchive.Name = "lblArchive"
        '
        'lblOCRKey_Page
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblOCRKey_Page, CType(resources.GetObject("lblOCRKey_Page.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblOCRKey_Page, "lblOCRKey_Page")
        Me.lblOCRKey_Page.Name = "lblOCRKey_Page"
        '
        'lblOCRPageRemaning
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblOCRPageRemaning, CType(resources.GetObject("lblOCRPageRemaning.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblOCRPageRemaning, "lblOCRPageRemaning")
        Me.lblOCRPageRemaning.Name = "lblOCRPageRemaning"
        '
        'lblOCRLicenseKey
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblOCRLicenseKey, CType(resources.GetObject("lblOCRLicenseKey.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblOCRLicenseKey, "lblOCRLicenseKey")
        Me.lblOCRLicenseKey.Name = "lblOCRLicenseKey"
        '
        'lblDays
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblDays, CType(resources.GetObject("lblDays.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblDays, "lblDays")
        Me.lblDays.ForeColor = System.Drawing.Color.Black
        Me.lblDays.Name = "lblDays"
        '
        'lblConcUserCount
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblConcUserCount, CType(resources.GetObject("lblConcUserCount.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblConcUserCount, "lblConcUserCount")
        Me.lblConcUserCount.Name = "lblConcUserCount"
        '
        'lblConcUsers
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblConcUsers, CType(resources.GetObject("lblConcUsers.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblConcUsers, "lblConcUsers")
        Me.lblConcUsers.Name = "lblConcUsers"
        Me.lblConcUsers.Tag = "Total Concurrent User License:"
        '
        'pnlExt
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlExt, CType(resources.GetObject("pnlExt.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlExt.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pnlExt.Appearance.Options.UseBackColor = True
        Me.pnlExt.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlExt.Controls.Add(Me.lblUserLoginExt)
        Me.pnlExt.Controls.Add(Me.lblExtUser)
        Me.pnlExt.Controls.Add(Me.lblInUseExt)
        Me.pnlExt.Controls.Add(Me.lblTotExtUser)
        resources.ApplyResources(Me.pnlExt, "pnlExt")
        Me.pnlExt.Name = "pnlExt"
        '
        'lblUserLoginExt
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblUserLoginExt, CType(resources.GetObject("lblUserLoginExt.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblUserLoginExt, "lblUserLoginExt")
        Me.lblUserLoginExt.Name = "lblUserLoginExt"
        '
        'lblExtUser
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblExtUser, CType(resources.GetObject("lblExtUser.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblExtUser, "lblExtUser")
        Me.lblExtUser.Name = "lblExtUser"
        '
        'lblInUseExt
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblInUseExt, CType(resources.GetObject("lblInUseExt.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblInUseExt, "lblInUseExt")
        Me.lblInUseExt.Name = "lblInUseExt"
        '
        'lblTotExtUser
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblTotExtUser, CType(resources.GetObject("lblTotExtUser.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblTotExtUser, "lblTotExtUser")
        Me.lblTotExtUser.Name = "lblTotExtUser"
        Me.lblTotExtUser.Tag = "Total External User License:"
        '
        'lblTotalUser
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblTotalUser, CType(resources.GetObject("lblTotalUser.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblTotalUser, "lblTotalUser")
        Me.lblTotalUser.Name = "lblTotalUser"
        Me.lblTotalUser.Tag = "Total Named User License:"
        '
        'lblUserLogin
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblUserLogin, CType(resources.GetObject("lblUserLogin.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblUserLogin, "lblUserLogin")
        Me.lblUserLogin.Name = "lblUserLogin"
        '
        'lblUserLoginRo
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblUserLoginRo, CType(resources.GetObject("lblUserLoginRo.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblUserLoginRo, "lblUserLoginRo")
        Me.lblUserLoginRo.Name = "lblUserLoginRo"
        '
        'lblInUse
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblInUse, CType(resources.GetObject("lblInUse.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblInUse, "lblInUse")
        Me.lblInUse.Name = "lblInUse"
        '
        'lblRoUser
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblRoUser, CType(resources.GetObject("lblRoUser.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblRoUser, "lblRoUser")
        Me.lblRoUser.Name = "lblRoUser"
        '
        'lblUser
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblUser, CType(resources.GetObject("lblUser.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblUser, "lblUser")
        Me.lblUser.Name = "lblUser"
        '
        'lblInUseRo
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblInUseRo, CType(resources.GetObject("lblInUseRo.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblInUseRo, "lblInUseRo")
        Me.lblInUseRo.Name = "lblInUseRo"
        '
        'lblTotRoUser
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblTotRoUser, CType(resources.GetObject("lblTotRoUser.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblTotRoUser, "lblTotRoUser")
        Me.lblTotRoUser.Name = "lblTotRoUser"
        Me.lblTotRoUser.Tag = "Total ReadOnly User License:"
        '
        'lblkey
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblkey, CType(resources.GetObject("lblkey.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblkey, "lblkey")
        Me.lblkey.Name = "lblkey"
        '
        'lblLicense
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblLicense, CType(resources.GetObject("lblLicense.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblLicense, "lblLicense")
        Me.lblLicense.Name = "lblLicense"
        '
        'lbllicenseTo
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lbllicenseTo, CType(resources.GetObject("lbllicenseTo.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lbllicenseTo, "lbllicenseTo")
        Me.lbllicenseTo.Name = "lbllicenseTo"
        '
        'lblLicenseKey
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblLicenseKey, CType(resources.GetObject("lblLicenseKey.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblLicenseKey, "lblLicenseKey")
        Me.lblLicenseKey.Name = "lblLicenseKey"
        '
        'lblDaysRemaing
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblDaysRemaing, CType(resources.GetObject("lblDaysRemaing.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblDaysRemaing, "lblDaysRemaing")
        Me.lblDaysRemaing.ForeColor = System.Drawing.Color.Black
        Me.lblDaysRemaing.Name = "lblDaysRemaing"
        '
        'pnlTiffPdf
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlTiffPdf, CType(resources.GetObject("pnlTiffPdf.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.pnlTiffPdf, "pnlTiffPdf")
        Me.pnlTiffPdf.Controls.Add(Me.chkTifftoPdf)
        Me.pnlTiffPdf.Name = "pnlTiffPdf"
        '
        'chkTifftoPdf
        '
        resources.ApplyResources(Me.chkTifftoPdf, "chkTifftoPdf")
        Me.chkTifftoPdf.MenuManager = Me.bmGuard
        Me.chkTifftoPdf.Name = "chkTifftoPdf"
        Me.chkTifftoPdf.Properties.Caption = resources.GetString("chkTifftoPdf.Properties.Caption")
        '
        'PanelControl3
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl3, CType(resources.GetObject("PanelControl3.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.PanelControl3, "PanelControl3")
        Me.PanelControl3.Controls.Add(Me.LabelControl19)
        Me.PanelControl3.Controls.Add(Me.ceOCRVer)
        Me.PanelControl3.Controls.Add(Me.ceOCRPDF)
        Me.PanelControl3.Controls.Add(Me.PanelControl17)
        Me.PanelControl3.Name = "PanelControl3"
        '
        'LabelControl19
        '
        Me.LabelControl19.Appearance.Font = CType(resources.GetObject("LabelControl19.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl19.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.LabelControl19, "LabelControl19")
        Me.LabelControl19.Name = "LabelControl19"
        '
        'ceOCRVer
        '
        resources.ApplyResources(Me.ceOCRVer, "ceOCRVer")
        Me.ceOCRVer.MenuManager = Me.bmGuard
        Me.ceOCRVer.Name = "ceOCRVer"
        Me.ceOCRVer.Properties.Caption = resources.GetString("ceOCRVer.Properties.Caption")
        '
        'ceOCRPDF
        '
        resources.ApplyResources(Me.ceOCRPDF, "ceOCRPDF")
        Me.ceOCRPDF.MenuManager = Me.bmGuard
        Me.ceOCRPDF.Name = "ceOCRPDF"
        Me.ceOCRPDF.Properties.Caption = resources.GetString("ceOCRPDF.Properties.Caption")
        '
        'PanelControl17
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl17, CType(resources.GetObject("PanelControl17.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl17.Appearance.BackColor = System.Drawing.SystemColors.Info
        Me.PanelControl17.Appearance.BackColor2 = CType(resources.GetObject("PanelControl17.Appearance.BackColor2"), System.Drawing.Color)
        Me.PanelControl17.Appearance.Options.UseBackColor = True
        Me.PanelControl17.Controls.Add(Me.Note)
        resources.ApplyResources(Me.PanelControl17, "PanelControl17")
        Me.PanelControl17.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.PanelControl17.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl17.Name = "PanelControl17"
        '
        'Note
        '
        Me.Note.AllowHtmlString = True
        Me.Note.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Note.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.Note, "Note")
        Me.Note.Name = "Note"
        '
        'PanelControl2
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl2, CType(resources.GetObject("PanelControl2.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.PanelControl2, "PanelControl2")
        Me.PanelControl2.Controls.Add(Me.rgOCRService)
        Me.PanelControl2.Controls.Add(Me.lblP22)
        Me.PanelControl2.Controls.Add(Me.lblP21)
        Me.PanelControl2.Controls.Add(Me.pnlP21)
        Me.PanelControl2.Name = "PanelControl2"
        '
        'rgOCRService
        '
        resources.ApplyResources(Me.rgOCRService, "rgOCRService")
        Me.rgOCRService.MenuManager = Me.bmGuard
        Me.rgOCRService.Name = "rgOCRService"
        Me.rgOCRService.Properties.AllowFocused = False
        Me.rgOCRService.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rgOCRService.Properties.Appearance.Options.UseBackColor = True
        Me.rgOCRService.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rgOCRService.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rgOCRService.Properties.Items"), resources.GetString("rgOCRService.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rgOCRService.Properties.Items2"), resources.GetString("rgOCRService.Properties.Items3"))})
        '
        'lblP22
        '
        resources.ApplyResources(Me.lblP22, "lblP22")
        Me.lblP22.Name = "lblP22"
        '
        'lblP21
        '
        resources.ApplyResources(Me.lblP21, "lblP21")
        Me.lblP21.Name = "lblP21"
        '
        'pnlP21
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlP21, CType(resources.GetObject("pnlP21.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlP21.Controls.Add(Me.lblP24)
        Me.pnlP21.Controls.Add(Me.lblP23)
        Me.pnlP21.Controls.Add(Me.teFrom)
        Me.pnlP21.Controls.Add(Me.spCPU)
        Me.pnlP21.Controls.Add(Me.teTo)
        Me.pnlP21.Controls.Add(Me.rgOCRProcess)
        resources.ApplyResources(Me.pnlP21, "pnlP21")
        Me.pnlP21.Name = "pnlP21"
        '
        'lblP24
        '
        resources.ApplyResources(Me.lblP24, "lblP24")
        Me.lblP24.Name = "lblP24"
        '
        'lblP23
        '
        resources.ApplyResources(Me.lblP23, "lblP23")
        Me.lblP23.Name = "lblP23"
        '
        'teFrom
        '
        resources.ApplyResources(Me.teFrom, "teFrom")
        Me.teFrom.MenuManager = Me.bmGuard
        Me.teFrom.Name = "teFrom"
        Me.teFrom.Properties.AllowFocused = False
        Me.teFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.teFrom.Properties.DisplayFormat.FormatString = "hh:mm tt"
        Me.teFrom.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.teFrom.Properties.EditFormat.FormatString = "d"
        Me.teFrom.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.teFrom.Properties.Mask.EditMask = resources.GetString("teFrom.Properties.Mask.EditMask")
        '
        'spCPU
        '
        resources.ApplyResources(Me.spCPU, "spCPU")
        Me.spCPU.MenuManager = Me.bmGuard
        Me.spCPU.Name = "spCPU"
        Me.spCPU.Properties.AllowFocused = False
        Me.spCPU.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spCPU.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.spCPU.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.spCPU.Properties.IsFloatValue = False
        Me.spCPU.Properties.Mask.EditMask = resources.GetString("spCPU.Properties.Mask.EditMask")
        Me.spCPU.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.spCPU.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'teTo
        '
        resources.ApplyResources(Me.teTo, "teTo")
        Me.teTo.MenuManager = Me.bmGuard
        Me.teTo.Name = "teTo"
        Me.teTo.Properties.AllowFocused = False
        Me.teTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.teTo.Properties.DisplayFormat.FormatString = "hh:mm tt"
        Me.teTo.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.teTo.Properties.EditFormat.FormatString = "d"
        Me.teTo.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.teTo.Properties.Mask.EditMask = resources.GetString("teTo.Properties.Mask.EditMask")
        '
        'rgOCRProcess
        '
        resources.ApplyResources(Me.rgOCRProcess, "rgOCRProcess")
        Me.rgOCRProcess.MenuManager = Me.bmGuard
        Me.rgOCRProcess.Name = "rgOCRProcess"
        Me.rgOCRProcess.Properties.AllowFocused = False
        Me.rgOCRProcess.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rgOCRProcess.Properties.Appearance.Options.UseBackColor = True
        Me.rgOCRProcess.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rgOCRProcess.Properties.Columns = 1
        Me.rgOCRProcess.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rgOCRProcess.Properties.Items"), resources.GetString("rgOCRProcess.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rgOCRProcess.Properties.Items2"), resources.GetString("rgOCRProcess.Properties.Items3")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rgOCRProcess.Properties.Items4"), resources.GetString("rgOCRProcess.Properties.Items5"))})
        '
        'pnlOCR1
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlOCR1, CType(resources.GetObject("pnlOCR1.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlOCR1.Controls.Add(Me.OCRStatus)
        Me.pnlOCR1.Controls.Add(Me.lblOCRMode)
        resources.ApplyResources(Me.pnlOCR1, "pnlOCR1")
        Me.pnlOCR1.Name = "pnlOCR1"
        '
        'OCRStatus
        '
        resources.ApplyResources(Me.OCRStatus, "OCRStatus")
        Me.OCRStatus.Name = "OCRStatus"
        '
        'lblOCRMode
        '
        Me.lblOCRMode.Appearance.Options.UseTextOptions = True
        Me.lblOCRMode.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        resources.ApplyResources(Me.lblOCRMode, "lblOCRMode")
        Me.lblOCRMode.Name = "lblOCRMode"
        '
        'pnlOwn
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlOwn, CType(resources.GetObject("pnlOwn.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlOwn.Controls.Add(Me.grpSechBackup)
        Me.pnlOwn.Controls.Add(Me.grpManualBackup)
        resources.ApplyResources(Me.pnlOwn, "pnlOwn")
        Me.pnlOwn.Name = "pnlOwn"
        '
        'grpSechBackup
        '
        Me.grpSechBackup.AllowHtmlText = True
        resources.ApplyResources(Me.grpSechBackup, "grpSechBackup")
        Me.grpSechBackup.Controls.Add(Me.LabelControl12)
        Me.grpSechBackup.Controls.Add(Me.LabelControl39)
        Me.grpSechBackup.Controls.Add(Me.spSchBackUp)
        Me.grpSechBackup.Controls.Add(Me.LabelControl40)
        Me.grpSechBackup.Controls.Add(Me.spnBackupSet)
        Me.grpSechBackup.Controls.Add(Me.lblInfinite)
        Me.grpSechBackup.Controls.Add(Me.lblSetKeep)
        Me.grpSechBackup.Controls.Add(Me.lblOldBackup)
        Me.grpSechBackup.Controls.Add(Me.LabelControl1)
        Me.grpSechBackup.Controls.Add(Me.btnIncreCancel)
        Me.grpSechBackup.Controls.Add(Me.LabelControl3)
        Me.grpSechBackup.Controls.Add(Me.btnCancelMain)
        Me.grpSechBackup.Controls.Add(Me.brnIncBackup)
        Me.grpSechBackup.Controls.Add(Me.btnFullbackup)
        Me.grpSechBackup.Controls.Add(Me.txtBackupSchLoc)
        Me.grpSechBackup.Controls.Add(Me.lblIncbackup)
        Me.grpSechBackup.Controls.Add(Me.btnBrowSche)
        Me.grpSechBackup.Controls.Add(Me.lblFullbackup)
        Me.grpSechBackup.Controls.Add(Me.lblMainBackup)
        Me.grpSechBackup.Controls.Add(Me.lblIncrBackup)
        Me.grpSechBackup.Name = "grpSechBackup"
        Me.grpSechBackup.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'LabelControl12
        '
        Me.LabelControl12.AllowHtmlString = True
        Me.LabelControl12.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.LabelControl12, "LabelControl12")
        Me.LabelControl12.Name = "LabelControl12"
        '
        'LabelControl39
        '
        resources.ApplyResources(Me.LabelControl39, "LabelControl39")
        Me.LabelControl39.Name = "LabelControl39"
        '
        'spSchBackUp
        '
        resources.ApplyResources(Me.spSchBackUp, "spSchBackUp")
        Me.spSchBackUp.MenuManager = Me.bmGuard
        Me.spSchBackUp.Name = "spSchBackUp"
        Me.spSchBackUp.Properties.AllowFocused = False
        Me.spSchBackUp.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spSchBackUp.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.spSchBackUp.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.spSchBackUp.Properties.IsFloatValue = False
        Me.spSchBackUp.Properties.Mask.EditMask = resources.GetString("spSchBackUp.Properties.Mask.EditMask")
        Me.spSchBackUp.Properties.MaxValue = New Decimal(New Integer() {20, 0, 0, 0})
        Me.spSchBackUp.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spSchBackUp.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'LabelControl40
        '
        resources.ApplyResources(Me.LabelControl40, "LabelControl40")
        Me.LabelControl40.Name = "LabelControl40"
        '
        'spnBackupSet
        '
        resources.ApplyResources(Me.spnBackupSet, "spnBackupSet")
        Me.spnBackupSet.MenuManager = Me.bmGuard
        Me.spnBackupSet.Name = "spnBackupSet"
        Me.spnBackupSet.Properties.AllowFocused = False
        Me.spnBackupSet.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spnBackupSet.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.spnBackupSet.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.spnBackupSet.Properties.IsFloatValue = False
        Me.spnBackupSet.Properties.Mask.EditMask = resources.GetString("spnBackupSet.Properties.Mask.EditMask")
        Me.spnBackupSet.Properties.MaxValue = New Decimal(New Integer() {99, 0, 0, 0})
        Me.spnBackupSet.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.spnBackupSet.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblInfinite
        '
        resources.ApplyResources(Me.lblInfinite, "lblInfinite")
        Me.lblInfinite.Name = "lblInfinite"
        '
        'lblSetKeep
        '
        resources.ApplyResources(Me.lblSetKeep, "lblSetKeep")
        Me.lblSetKeep.Name = "lblSetKeep"
        '
        'lblOldBackup
        '
        Me.lblOldBackup.AllowHtmlString = True
        Me.lblOldBackup.Appearance.Options.UseTextOptions = True
        Me.lblOldBackup.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblOldBackup, "lblOldBackup")
        Me.lblOldBackup.Name = "lblOldBackup"
        '
        'LabelControl1
        '
        Me.LabelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'btnIncreCancel
        '
        resources.ApplyResources(Me.btnIncreCancel, "btnIncreCancel")
        Me.btnIncreCancel.Name = "btnIncreCancel"
        '
        'LabelControl3
        '
        Me.LabelControl3.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'btnCancelMain
        '
        resources.ApplyResources(Me.btnCancelMain, "btnCancelMain")
        Me.btnCancelMain.Name = "btnCancelMain"
        '
        'brnIncBackup
        '
        resources.ApplyResources(Me.brnIncBackup, "brnIncBackup")
        Me.brnIncBackup.Name = "brnIncBackup"
        '
        'btnFullbackup
        '
        resources.ApplyResources(Me.btnFullbackup, "btnFullbackup")
        Me.btnFullbackup.Name = "btnFullbackup"
        '
        'txtBackupSchLoc
        '
        resources.ApplyResources(Me.txtBackupSchLoc, "txtBackupSchLoc")
        Me.txtBackupSchLoc.MenuManager = Me.bmGuard
        Me.txtBackupSchLoc.Name = "txtBackupSchLoc"
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtBackupSchLoc, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtBackupSchLoc, OptionsSpelling10)
        '
        'lblIncbackup
        '
        Me.lblIncbackup.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblIncbackup, "lblIncbackup")
        Me.lblIncbackup.Name = "lblIncbackup"
        '
        'btnBrowSche
        '
        resources.ApplyResources(Me.btnBrowSche, "btnBrowSche")
        Me.btnBrowSche.Name = "btnBrowSche"
        '
        'lblFullbackup
        '
        Me.lblFullbackup.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblFullbackup, "lblFullbackup")
        Me.lblFullbackup.Name = "lblFullbackup"
        '
        'lblMainBackup
        '
        Me.lblMainBackup.AutoEllipsis = True
        resources.ApplyResources(Me.lblMainBackup, "lblMainBackup")
        Me.lblMainBackup.Name = "lblMainBackup"
        '
        'lblIncrBackup
        '
        Me.lblIncrBackup.AutoEllipsis = True
        resources.ApplyResources(Me.lblIncrBackup, "lblIncrBackup")
        Me.lblIncrBackup.Name = "lblIncrBackup"
        '
        'grpManualBackup
        '
        Me.grpManualBackup.AllowHtmlText = True
        Me.grpManualBackup.Controls.Add(Me.LabelControl38)
        Me.grpManualBackup.Controls.Add(Me.spSplitCount)
        Me.grpManualBackup.Controls.Add(Me.LabelControl37)
        Me.grpManualBackup.Controls.Add(Me.txtBackupLoc)
        Me.grpManualBackup.Controls.Add(Me.btnBrowLoc)
        Me.grpManualBackup.Controls.Add(Me.btnBackup)
        Me.grpManualBackup.Controls.Add(Me.LabelControl2)
        resources.ApplyResources(Me.grpManualBackup, "grpManualBackup")
        Me.grpManualBackup.Name = "grpManualBackup"
        Me.grpManualBackup.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'LabelControl38
        '
        resources.ApplyResources(Me.LabelControl38, "LabelControl38")
        Me.LabelControl38.Name = "LabelControl38"
        '
        'spSplitCount
        '
        resources.ApplyResources(Me.spSplitCount, "spSplitCount")
        Me.spSplitCount.MenuManager = Me.bmGuard
        Me.spSplitCount.Name = "spSplitCount"
        Me.spSplitCount.Properties.AllowFocused = False
        Me.spSplitCount.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spSplitCount.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.spSplitCount.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.spSplitCount.Properties.IsFloatValue = False
        Me.spSplitCount.Properties.MaskSettings.Set("mask", "N00")
        Me.spSplitCount.Properties.MaxValue = New Decimal(New Integer() {20, 0, 0, 0})
        Me.spSplitCount.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spSplitCount.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'LabelControl37
        '
        resources.ApplyResources(Me.LabelControl37, "LabelControl37")
        Me.LabelControl37.Name = "LabelControl37"
        '
        'txtBackupLoc
        '
        resources.ApplyResources(Me.txtBackupLoc, "txtBackupLoc")
        Me.txtBackupLoc.MenuManager = Me.bmGuard
        Me.txtBackupLoc.Name = "txtBackupLoc"
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtBackupLoc, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtBackupLoc, OptionsSpelling11)
        '
        'btnBrowLoc
        '
        resources.ApplyResources(Me.btnBrowLoc, "btnBrowLoc")
        Me.btnBrowLoc.Name = "btnBrowLoc"
        '
        'btnBackup
        '
        resources.ApplyResources(Me.btnBackup, "btnBackup")
        Me.btnBackup.Name = "btnBackup"
        '
        'LabelControl2
        '
        Me.LabelControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'pnlUser
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlUser, CType(resources.GetObject("pnlUser.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlUser.Controls.Add(Me.PanelControl11)
        resources.ApplyResources(Me.pnlUser, "pnlUser")
        Me.pnlUser.Name = "pnlUser"
        '
        'PanelControl11
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl11, CType(resources.GetObject("PanelControl11.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl11.Controls.Add(Me.lblMsg)
        resources.ApplyResources(Me.PanelControl11, "PanelControl11")
        Me.PanelControl11.Name = "PanelControl11"
        '
        'lblMsg
        '
        Me.lblMsg.Appearance.BackColor = System.Drawing.Color.White
        Me.lblMsg.Appearance.Options.UseBackColor = True
        Me.lblMsg.Appearance.Options.UseTextOptions = True
        Me.lblMsg.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lblMsg.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblMsg, "lblMsg")
        Me.lblMsg.Name = "lblMsg"
        '
        'pnlRestoremain
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlRestoremain, CType(resources.GetObject("pnlRestoremain.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlRestoremain.Controls.Add(Me.pnlRestoreMesssage)
        Me.pnlRestoremain.Controls.Add(Me.grpRestore)
        resources.ApplyResources(Me.pnlRestoremain, "pnlRestoremain")
        Me.pnlRestoremain.Name = "pnlRestoremain"
        '
        'pnlRestoreMesssage
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlRestoreMesssage, CType(resources.GetObject("pnlRestoreMesssage.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.pnlRestoreMesssage, "pnlRestoreMesssage")
        Me.pnlRestoreMesssage.Controls.Add(Me.lblSqlinstallbyus)
        Me.pnlRestoreMesssage.Name = "pnlRestoreMesssage"
        '
        'lblSqlinstallbyus
        '
        Me.lblSqlinstallbyus.Appearance.BackColor = System.Drawing.Color.White
        Me.lblSqlinstallbyus.Appearance.Options.UseBackColor = True
        Me.lblSqlinstallbyus.Appearance.Options.UseTextOptions = True
        Me.lblSqlinstallbyus.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lblSqlinstallbyus.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblSqlinstallbyus, "lblSqlinstallbyus")
        Me.lblSqlinstallbyus.Name = "lblSqlinstallbyus"
        '
        'grpRestore
        '
        Me.grpRestore.AppearanceCaption.Font = CType(resources.GetObject("grpRestore.AppearanceCaption.Font"), System.Drawing.Font)
        Me.grpRestore.AppearanceCaption.Options.UseFont = True
        Me.grpRestore.Controls.Add(Me.lblRestore)
        Me.grpRestore.Controls.Add(Me.cmbIncRestoreFile)
        Me.grpRestore.Controls.Add(Me.cmbFullRestoreFile)
        Me.grpRestore.Controls.Add(Me.lblRestoreLocation)
        Me.grpRestore.Controls.Add(Me.btnRestore)
        Me.grpRestore.Controls.Add(Me.txtRestoreLocation)
        Me.grpRestore.Controls.Add(Me.lblRestoreIncrBackup)
        Me.grpRestore.Controls.Add(Me.btnBrowseLocation)
        Me.grpRestore.Controls.Add(Me.lblRestoreFullBackup)
        resources.ApplyResources(Me.grpRestore, "grpRestore")
        Me.grpRestore.Name = "grpRestore"
        Me.grpRestore.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'lblRestore
        '
        resources.ApplyResources(Me.lblRestore, "lblRestore")
        Me.lblRestore.Name = "lblRestore"
        '
        'cmbIncRestoreFile
        '
        resources.ApplyResources(Me.cmbIncRestoreFile, "cmbIncRestoreFile")
        Me.cmbIncRestoreFile.MenuManager = Me.bmGuard
        Me.cmbIncRestoreFile.Name = "cmbIncRestoreFile"
        Me.cmbIncRestoreFile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbIncRestoreFile.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbIncRestoreFile.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'cmbFullRestoreFile
        '
        resources.ApplyResources(Me.cmbFullRestoreFile, "cmbFullRestoreFile")
        Me.cmbFullRestoreFile.MenuManager = Me.bmGuard
        Me.cmbFullRestoreFile.Name = "cmbFullRestoreFile"
        Me.cmbFullRestoreFile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbFullRestoreFile.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbFullRestoreFile.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblRestoreLocation
        '
        Me.lblRestoreLocation.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblRestoreLocation, "lblRestoreLocation")
        Me.lblRestoreLocation.Name = "lblRestoreLocation"
        '
        'btnRestore
        '
        resources.ApplyResources(Me.btnRestore, "btnRestore")
        Me.btnRestore.Name = "btnRestore"
        '
        'txtRestoreLocation
        '
        resources.ApplyResources(Me.txtRestoreLocation, "txtRestoreLocation")
        Me.txtRestoreLocation.MenuManager = Me.bmGuard
        Me.txtRestoreLocation.Name = "txtRestoreLocation"
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtRestoreLocation, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtRestoreLocation, OptionsSpelling12)
        '
        'lblRestoreIncrBackup
        '
        Me.lblRestoreIncrBackup.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblRestoreIncrBackup, "lblRestoreIncrBackup")
        Me.lblRestoreIncrBackup.Name = "lblRestoreIncrBackup"
        '
        'btnBrowseLocation
        '
        resources.ApplyResources(Me.btnBrowseLocation, "btnBrowseLocation")
        Me.btnBrowseLocation.Name = "btnBrowseLocation"
        '
        'lblRestoreFullBackup
        '
        Me.lblRestoreFullBackup.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblRestoreFullBackup, "lblRestoreFullBackup")
        Me.lblRestoreFullBackup.Name = "lblRestoreFullBackup"
        '
        'pnlDistributor
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlDistributor, CType(resources.GetObject("pnlDistributor.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlDistributor.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pnlDistributor.Appearance.Options.UseBackColor = True
        Me.pnlDistributor.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlDistributor.Controls.Add(Me.PictureEdit1)
        Me.pnlDistributor.Controls.Add(Me.LabelControl4)
        resources.ApplyResources(Me.pnlDistributor, "pnlDistributor")
        Me.pnlDistributor.Name = "pnlDistributor"
        '
        'PictureEdit1
        '
        resources.ApplyResources(Me.PictureEdit1, "PictureEdit1")
        Me.PictureEdit1.MenuManager = Me.bmGuard
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.Options.UseTextOptions = True
        Me.LabelControl4.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.LabelControl4.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LabelControl4.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.UseMnemonic = False
        '
        'pnlAuditmain
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlAuditmain, CType(resources.GetObject("pnlAuditmain.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlAuditmain.Controls.Add(Me.pnlAuditNote)
        Me.pnlAuditmain.Controls.Add(Me.pnlAudit)
        resources.ApplyResources(Me.pnlAuditmain, "pnlAuditmain")
        Me.pnlAuditmain.Name = "pnlAuditmain"
        '
        'pnlAuditNote
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlAuditNote, CType(resources.GetObject("pnlAuditNote.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlAuditNote.Controls.Add(Me.lblATNote)
        resources.ApplyResources(Me.pnlAuditNote, "pnlAuditNote")
        Me.pnlAuditNote.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.pnlAuditNote.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnlAuditNote.Name = "pnlAuditNote"
        '
        'lblATNote
        '
        Me.lblATNote.Appearance.BackColor = System.Drawing.SystemColors.Info
        Me.lblATNote.Appearance.Font = CType(resources.GetObject("lblATNote.Appearance.Font"), System.Drawing.Font)
        Me.lblATNote.Appearance.Options.UseBackColor = True
        Me.lblATNote.Appearance.Options.UseFont = True
        Me.lblATNote.Appearance.Options.UseTextOptions = True
        Me.lblATNote.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lblATNote.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblATNote, "lblATNote")
        Me.lblATNote.Name = "lblATNote"
        '
        'pnlAudit
        '
        Me.pnlAudit.AllowHtmlText = True
        Me.pnlAudit.Controls.Add(Me.btnAuditQuery)
        Me.pnlAudit.Controls.Add(Me.PanelControl8)
        Me.pnlAudit.Controls.Add(Me.LabelControl5)
        resources.ApplyResources(Me.pnlAudit, "pnlAudit")
        Me.pnlAudit.Name = "pnlAudit"
        Me.pnlAudit.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'btnAuditQuery
        '
        resources.ApplyResources(Me.btnAuditQuery, "btnAuditQuery")
        Me.btnAuditQuery.Name = "btnAuditQuery"
        '
        'PanelControl8
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl8, CType(resources.GetObject("PanelControl8.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.PanelControl8, "PanelControl8")
        Me.PanelControl8.Controls.Add(Me.dtpTrailFrom)
        Me.PanelControl8.Controls.Add(Me.chkUser)
        Me.PanelControl8.Controls.Add(Me.chkAudit)
        Me.PanelControl8.Controls.Add(Me.btnAuditBrowse)
        Me.PanelControl8.Controls.Add(Me.txtDocsLocation)
        Me.PanelControl8.Controls.Add(Me.Label7)
        Me.PanelControl8.Controls.Add(Me.Label6)
        Me.PanelControl8.Controls.Add(Me.Label5)
        Me.PanelControl8.Controls.Add(Me.Label4)
        Me.PanelControl8.Controls.Add(Me.dtpTrailto)
        Me.PanelControl8.Controls.Add(Me.Label3)
        Me.PanelControl8.Name = "PanelControl8"
        '
        'dtpTrailFrom
        '
        resources.ApplyResources(Me.dtpTrailFrom, "dtpTrailFrom")
        Me.dtpTrailFrom.Name = "dtpTrailFrom"
        Me.dtpTrailFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtpTrailFrom.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtpTrailFrom.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'chkUser
        '
        resources.ApplyResources(Me.chkUser, "chkUser")
        Me.chkUser.MenuManager = Me.bmGuard
        Me.chkUser.Name = "chkUser"
        Me.chkUser.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("chkUser.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.chkUser.Properties.PopupSizeable = False
        '
        'chkAudit
        '
        resources.ApplyResources(Me.chkAudit, "chkAudit")
        Me.chkAudit.MenuManager = Me.bmGuard
        Me.chkAudit.Name = "chkAudit"
        Me.chkAudit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("chkAudit.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.chkAudit.Properties.PopupSizeable = False
        '
        'btnAuditBrowse
        '
        resources.ApplyResources(Me.btnAuditBrowse, "btnAuditBrowse")
        Me.btnAuditBrowse.Name = "btnAuditBrowse"
        '
        'txtDocsLocation
        '
        resources.ApplyResources(Me.txtDocsLocation, "txtDocsLocation")
        Me.txtDocsLocation.MenuManager = Me.bmGuard
        Me.txtDocsLocation.Name = "txtDocsLocation"
        Me.txtDocsLocation.Properties.ReadOnly = True
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtDocsLocation, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtDocsLocation, OptionsSpelling13)
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'dtpTrailto
        '
        resources.ApplyResources(Me.dtpTrailto, "dtpTrailto")
        Me.dtpTrailto.Name = "dtpTrailto"
        Me.dtpTrailto.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtpTrailto.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtpTrailto.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.Options.UseTextOptions = True
        Me.LabelControl5.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LabelControl5.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.LabelControl5, "LabelControl5")
        Me.LabelControl5.Name = "LabelControl5"
        '
        'pnlADSetting
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlADSetting, CType(resources.GetObject("pnlADSetting.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlADSetting.Controls.Add(Me.AdConfigUserControl1)
        resources.ApplyResources(Me.pnlADSetting, "pnlADSetting")
        Me.pnlADSetting.Name = "pnlADSetting"
        '
        'AdConfigUserControl1
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.AdConfigUserControl1, CType(resources.GetObject("AdConfigUserControl1.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.AdConfigUserControl1.ConnectionString = ""
        resources.ApplyResources(Me.AdConfigUserControl1, "AdConfigUserControl1")
        Me.AdConfigUserControl1.Name = "AdConfigUserControl1"
        '
        'Label9
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.Label9, CType(resources.GetObject("Label9.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'lblStatusFS
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblStatusFS, CType(resources.GetObject("lblStatusFS.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblStatusFS, "lblStatusFS")
        Me.lblStatusFS.Name = "lblStatusFS"
        '
        'lblFSService
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblFSService, CType(resources.GetObject("lblFSService.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblFSService, "lblFSService")
        Me.lblFSService.Name = "lblFSService"
        '
        'lblEnableDisable
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblEnableDisable, CType(resources.GetObject("lblEnableDisable.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblEnableDisable, "lblEnableDisable")
        Me.lblEnableDisable.Name = "lblEnableDisable"
        '
        'lblFTEnable
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblFTEnable, CType(resources.GetObject("lblFTEnable.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblFTEnable, "lblFTEnable")
        Me.lblFTEnable.Name = "lblFTEnable"
        '
        'pnlExport
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlExport, CType(resources.GetObject("pnlExport.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlExport.Controls.Add(Me.LabelControl14)
        Me.pnlExport.Controls.Add(Me.GroupControl8)
        Me.pnlExport.Controls.Add(Me.lblExport)
        Me.pnlExport.Controls.Add(Me.grpMnualExport)
        Me.pnlExport.Controls.Add(Me.grpScheExport)
        resources.ApplyResources(Me.pnlExport, "pnlExport")
        Me.pnlExport.Name = "pnlExport"
        '
        'LabelControl14
        '
        resources.ApplyResources(Me.LabelControl14, "LabelControl14")
        Me.LabelControl14.Name = "LabelControl14"
        '
        'GroupControl8
        '
        Me.GroupControl8.AllowHtmlText = True
        resources.ApplyResources(Me.GroupControl8, "GroupControl8")
        Me.GroupControl8.Controls.Add(Me.gdDataExport)
        Me.GroupControl8.Controls.Add(Me.Panel1)
        Me.GroupControl8.Name = "GroupControl8"
        Me.GroupControl8.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'gdDataExport
        '
        resources.ApplyResources(Me.gdDataExport, "gdDataExport")
        Me.gdDataExport.MainView = Me.gvDataExport
        Me.gdDataExport.Name = "gdDataExport"
        Me.gdDataExport.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvDataExport})
        '
        'gvDataExport
        '
        Me.gvDataExport.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.CellFocus
        Me.gvDataExport.GridControl = Me.gdDataExport
        Me.gvDataExport.Name = "gvDataExport"
        Me.gvDataExport.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvDataExport.OptionsBehavior.Editable = False
        Me.gvDataExport.OptionsCustomization.AllowColumnMoving = False
        Me.gvDataExport.OptionsCustomization.AllowFilter = False
        Me.gvDataExport.OptionsCustomization.AllowGroup = False
        Me.gvDataExport.OptionsMenu.EnableColumnMenu = False
        Me.gvDataExport.OptionsMenu.EnableFooterMenu = False
        Me.gvDataExport.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvDataExport.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvDataExport.OptionsView.ColumnAutoWidth = False
        Me.gvDataExport.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvDataExport.OptionsView.ShowGroupPanel = False
        Me.gvDataExport.OptionsView.ShowIndicator = False
        '
        'Panel1
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.Panel1, CType(resources.GetObject("Panel1.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.Panel1.Controls.Add(Me.btnOpenTaskSchd)
        Me.Panel1.Controls.Add(Me.btnEditDataExport)
        Me.Panel1.Controls.Add(Me.btnNewDataExport)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'btnOpenTaskSchd
        '
        resources.ApplyResources(Me.btnOpenTaskSchd, "btnOpenTaskSchd")
        Me.btnOpenTaskSchd.Name = "btnOpenTaskSchd"
        '
        'btnEditDataExport
        '
        resources.ApplyResources(Me.btnEditDataExport, "btnEditDataExport")
        Me.btnEditDataExport.Name = "btnEditDataExport"
        '
        'btnNewDataExport
        '
        resources.ApplyResources(Me.btnNewDataExport, "btnNewDataExport")
        Me.btnNewDataExport.Name = "btnNewDataExport"
        '
        'lblExport
        '
        resources.ApplyResources(Me.lblExport, "lblExport")
        Me.lblExport.Name = "lblExport"
        '
        'grpMnualExport
        '
        Me.grpMnualExport.AllowHtmlText = True
        Me.grpMnualExport.Controls.Add(Me.chkExport)
        Me.grpMnualExport.Controls.Add(Me.txtExportLocation)
        Me.grpMnualExport.Controls.Add(Me.cmdExportLocation)
        Me.grpMnualExport.Controls.Add(Me.cmdExport)
        Me.grpMnualExport.Controls.Add(Me.lblExpLocation)
        resources.ApplyResources(Me.grpMnualExport, "grpMnualExport")
        Me.grpMnualExport.Name = "grpMnualExport"
        Me.grpMnualExport.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'chkExport
        '
        resources.ApplyResources(Me.chkExport, "chkExport")
        Me.chkExport.MenuManager = Me.bmGuard
        Me.chkExport.Name = "chkExport"
        Me.chkExport.Properties.Caption = resources.GetString("chkExport.Properties.Caption")
        '
        'txtExportLocation
        '
        resources.ApplyResources(Me.txtExportLocation, "txtExportLocation")
        Me.txtExportLocation.MenuManager = Me.bmGuard
        Me.txtExportLocation.Name = "txtExportLocation"
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtExportLocation, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtExportLocation, OptionsSpelling14)
        '
        'cmdExportLocation
        '
        resources.ApplyResources(Me.cmdExportLocation, "cmdExportLocation")
        Me.cmdExportLocation.Name = "cmdExportLocation"
        '
        'cmdExport
        '
        resources.ApplyResources(Me.cmdExport, "cmdExport")
        Me.cmdExport.Name = "cmdExport"
        '
        'lblExpLocation
        '
        Me.lblExpLocation.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblExpLocation, "lblExpLocation")
        Me.lblExpLocation.Name = "lblExpLocation"
        '
        'grpScheExport
        '
        Me.grpScheExport.AllowHtmlText = True
        Me.grpScheExport.Controls.Add(Me.pnlExportNote)
        Me.grpScheExport.Controls.Add(Me.lblScheExports)
        Me.grpScheExport.Controls.Add(Me.lblScheExpLocation)
        Me.grpScheExport.Controls.Add(Me.cmdDeleteExpSchedule)
        Me.grpScheExport.Controls.Add(Me.cmdSetExpSchedule)
        Me.grpScheExport.Controls.Add(Me.txtScheExport)
        Me.grpScheExport.Controls.Add(Me.cmdScheExpLocation)
        Me.grpScheExport.Controls.Add(Me.lblExportSchedule)
        resources.ApplyResources(Me.grpScheExport, "grpScheExport")
        Me.grpScheExport.Name = "grpScheExport"
        Me.grpScheExport.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'pnlExportNote
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlExportNote, CType(resources.GetObject("pnlExportNote.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlExportNote.Appearance.BackColor = System.Drawing.SystemColors.Info
        Me.pnlExportNote.Appearance.Options.UseBackColor = True
        Me.pnlExportNote.Controls.Add(Me.lblExpNote)
        resources.ApplyResources(Me.pnlExportNote, "pnlExportNote")
        Me.pnlExportNote.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.pnlExportNote.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnlExportNote.Name = "pnlExportNote"
        '
        'lblExpNote
        '
        Me.lblExpNote.AllowHtmlString = True
        resources.ApplyResources(Me.lblExpNote, "lblExpNote")
        Me.lblExpNote.Name = "lblExpNote"
        '
        'lblScheExports
        '
        Me.lblScheExports.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblScheExports, "lblScheExports")
        Me.lblScheExports.Name = "lblScheExports"
        '
        'lblScheExpLocation
        '
        Me.lblScheExpLocation.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblScheExpLocation, "lblScheExpLocation")
        Me.lblScheExpLocation.Name = "lblScheExpLocation"
        '
        'cmdDeleteExpSchedule
        '
        resources.ApplyResources(Me.cmdDeleteExpSchedule, "cmdDeleteExpSchedule")
        Me.cmdDeleteExpSchedule.Name = "cmdDeleteExpSchedule"
        '
        'cmdSetExpSchedule
        '
        resources.ApplyResources(Me.cmdSetExpSchedule, "cmdSetExpSchedule")
        Me.cmdSetExpSchedule.Name = "cmdSetExpSchedule"
        '
        'txtScheExport
        '
        resources.ApplyResources(Me.txtScheExport, "txtScheExport")
        Me.txtScheExport.MenuManager = Me.bmGuard
        Me.txtScheExport.Name = "txtScheExport"
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtScheExport, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtScheExport, OptionsSpelling1)
        '
        'cmdScheExpLocation
        '
        resources.ApplyResources(Me.cmdScheExpLocation, "cmdScheExpLocation")
        Me.cmdScheExpLocation.Name = "cmdScheExpLocation"
        '
        'lblExportSchedule
        '
        Me.lblExportSchedule.AutoEllipsis = True
        resources.ApplyResources(Me.lblExportSchedule, "lblExportSchedule")
        Me.lblExportSchedule.Name = "lblExportSchedule"
        '
        'pnlReports
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlReports, CType(resources.GetObject("pnlReports.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlReports.Controls.Add(Me.grpReports)
        resources.ApplyResources(Me.pnlReports, "pnlReports")
        Me.pnlReports.Name = "pnlReports"
        '
        'grpReports
        '
        Me.grpReports.AllowHtmlText = True
        Me.grpReports.Controls.Add(Me.dtTo1)
        Me.grpReports.Controls.Add(Me.cmbRange1)
        Me.grpReports.Controls.Add(Me.dtFrom1)
        Me.grpReports.Controls.Add(Me.dtTo)
        Me.grpReports.Controls.Add(Me.cmbRange)
        Me.grpReports.Controls.Add(Me.dtFrom)
        Me.grpReports.Controls.Add(Me.btnTotalFileProfile)
        Me.grpReports.Controls.Add(Me.LabelControl16)
        Me.grpReports.Controls.Add(Me.btnNewFilesUser)
        Me.grpReports.Controls.Add(Me.LabelControl17)
        Me.grpReports.Controls.Add(Me.btnNewFilesCabinet)
        Me.grpReports.Controls.Add(Me.LabelControl18)
        Me.grpReports.Controls.Add(Me.btnUserGroupListing)
        Me.grpReports.Controls.Add(Me.chkUserGroupList)
        Me.grpReports.Controls.Add(Me.lblGrpUserListing)
        Me.grpReports.Controls.Add(Me.btnOwnerReport)
        Me.grpReports.Controls.Add(Me.chkFileListOwner)
        Me.grpReports.Controls.Add(Me.lblOwnerwiseReport)
        Me.grpReports.Controls.Add(Me.lblList)
        Me.grpReports.Controls.Add(Me.lblCount)
        Me.grpReports.Controls.Add(Me.chkCheckedOutOwner)
        Me.grpReports.Controls.Add(Me.chkAssignProfile)
        Me.grpReports.Controls.Add(Me.btnCheckoutFileReport)
        Me.grpReports.Controls.Add(Me.lblCheckoutFileList)
        Me.grpReports.Controls.Add(Me.grdReport)
        Me.grpReports.Controls.Add(Me.btnExportTo)
        Me.grpReports.Controls.Add(Me.btnVersionReport)
        Me.grpReports.Controls.Add(Me.spnVersion)
        Me.grpReports.Controls.Add(Me.lblVersions)
        Me.grpReports.Controls.Add(Me.btnAssignedProfileReport)
        Me.grpReports.Controls.Add(Me.lblAssignProfile)
        Me.grpReports.Controls.Add(Me.btnCheckedoutReport)
        Me.grpReports.Controls.Add(Me.lblCheckedoutByUserReport)
        Me.grpReports.Controls.Add(Me.cmdOwnerReport)
        Me.grpReports.Controls.Add(Me.lblOwnWiseReport)
        Me.grpReports.Controls.Add(Me.btnOCRReport)
        Me.grpReports.Controls.Add(Me.lblOCRSummary)
        Me.grpReports.Controls.Add(Me.btnCabinetReport)
        Me.grpReports.Controls.Add(Me.lblCabinetReport)
        Me.grpReports.Controls.Add(Me.btnExtReport)
        Me.grpReports.Controls.Add(Me.lblExtReport)
        resources.ApplyResources(Me.grpReports, "grpReports")
        Me.grpReports.Name = "grpReports"
        Me.grpReports.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'dtTo1
        '
        resources.ApplyResources(Me.dtTo1, "dtTo1")
        Me.dtTo1.Name = "dtTo1"
        Me.dtTo1.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.dtTo1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtTo1.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtTo1.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtTo1.Properties.CalendarTimeProperties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtTo1.Properties.NullText = resources.GetString("dtTo1.Properties.NullText")
        '
        'cmbRange1
        '
        resources.ApplyResources(Me.cmbRange1, "cmbRange1")
        Me.cmbRange1.Name = "cmbRange1"
        Me.cmbRange1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbRange1.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbRange1.Properties.Items.AddRange(New Object() {resources.GetString("cmbRange1.Properties.Items"), resources.GetString("cmbRange1.Properties.Items1"), resources.GetString("cmbRange1.Properties.Items2"), resources.GetString("cmbRange1.Properties.Items3"), resources.GetString("cmbRange1.Properties.Items4"), resources.GetString("cmbRange1.Properties.Items5"), resources.GetString("cmbRange1.Properties.Items6"), resources.GetString("cmbRange1.Properties.Items7"), resources.GetString("cmbRange1.Properties.Items8")})
        Me.cmbRange1.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'dtFrom1
        '
        resources.ApplyResources(Me.dtFrom1, "dtFrom1")
        Me.dtFrom1.Name = "dtFrom1"
        Me.dtFrom1.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.dtFrom1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtFrom1.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtFrom1.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtFrom1.Properties.CalendarTimeProperties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtFrom1.Properties.NullText = resources.GetString("dtFrom1.Properties.NullText")
        '
        'dtTo
        '
        resources.ApplyResources(Me.dtTo, "dtTo")
        Me.dtTo.Name = "dtTo"
        Me.dtTo.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.dtTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtTo.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtTo.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtTo.Properties.CalendarTimeProperties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtTo.Properties.NullText = resources.GetString("dtTo.Properties.NullText")
        '
        'cmbRange
        '
        resources.ApplyResources(Me.cmbRange, "cmbRange")
        Me.cmbRange.Name = "cmbRange"
        Me.cmbRange.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbRange.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbRange.Properties.Items.AddRange(New Object() {resources.GetString("cmbRange.Properties.Items"), resources.GetString("cmbRange.Properties.Items1"), resources.GetString("cmbRange.Properties.Items2"), resources.GetString("cmbRange.Properties.Items3"), resources.GetString("cmbRange.Properties.Items4"), resources.GetString("cmbRange.Properties.Items5"), resources.GetString("cmbRange.Properties.Items6"), resources.GetString("cmbRange.Properties.Items7"), resources.GetString("cmbRange.Properties.Items8")})
        Me.cmbRange.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'dtFrom
        '
        resources.ApplyResources(Me.dtFrom, "dtFrom")
        Me.dtFrom.Name = "dtFrom"
        Me.dtFrom.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.dtFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtFrom.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtFrom.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtFrom.Properties.CalendarTimeProperties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtFrom.Properties.NullText = resources.GetString("dtFrom.Properties.NullText")
        '
        'btnTotalFileProfile
        '
        resources.ApplyResources(Me.btnTotalFileProfile, "btnTotalFileProfile")
        Me.btnTotalFileProfile.Name = "btnTotalFileProfile"
        '
        'LabelControl16
        '
        Me.LabelControl16.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.LabelControl16, "LabelControl16")
        Me.LabelControl16.Name = "LabelControl16"
        '
        'btnNewFilesUser
        '
        resources.ApplyResources(Me.btnNewFilesUser, "btnNewFilesUser")
        Me.btnNewFilesUser.Name = "btnNewFilesUser"
        '
        'LabelControl17
        '
        Me.LabelControl17.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.LabelControl17, "LabelControl17")
        Me.LabelControl17.Name = "LabelControl17"
        '
        'btnNewFilesCabinet
        '
        resources.ApplyResources(Me.btnNewFilesCabinet, "btnNewFilesCabinet")
        Me.btnNewFilesCabinet.Name = "btnNewFilesCabinet"
        '
        'LabelControl18
        '
        Me.LabelControl18.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.LabelControl18, "LabelControl18")
        Me.LabelControl18.Name = "LabelControl18"
        '
        'btnUserGroupListing
        '
        resources.ApplyResources(Me.btnUserGroupListing, "btnUserGroupListing")
        Me.btnUserGroupListing.Name = "btnUserGroupListing"
        '
        'chkUserGroupList
        '
        resources.ApplyResources(Me.chkUserGroupList, "chkUserGroupList")
        Me.chkUserGroupList.MenuManager = Me.bmGuard
        Me.chkUserGroupList.Name = "chkUserGroupList"
        Me.chkUserGroupList.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("chkUserGroupList.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'lblGrpUserListing
        '
        Me.lblGrpUserListing.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblGrpUserListing, "lblGrpUserListing")
        Me.lblGrpUserListing.Name = "lblGrpUserListing"
        '
        'btnOwnerReport
        '
        resources.ApplyResources(Me.btnOwnerReport, "btnOwnerReport")
        Me.btnOwnerReport.Name = "btnOwnerReport"
        '
        'chkFileListOwner
        '
        resources.ApplyResources(Me.chkFileListOwner, "chkFileListOwner")
        Me.chkFileListOwner.MenuManager = Me.bmGuard
        Me.chkFileListOwner.Name = "chkFileListOwner"
        Me.chkFileListOwner.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("chkFileListOwner.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'lblOwnerwiseReport
        '
        Me.lblOwnerwiseReport.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblOwnerwiseReport, "lblOwnerwiseReport")
        Me.lblOwnerwiseReport.Name = "lblOwnerwiseReport"
        '
        'lblList
        '
        Me.lblList.AllowHtmlString = True
        Me.lblList.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblList, "lblList")
        Me.lblList.Name = "lblList"
        '
        'lblCount
        '
        Me.lblCount.AllowHtmlString = True
        Me.lblCount.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblCount, "lblCount")
        Me.lblCount.Name = "lblCount"
        '
        'chkCheckedOutOwner
        '
        resources.ApplyResources(Me.chkCheckedOutOwner, "chkCheckedOutOwner")
        Me.chkCheckedOutOwner.MenuManager = Me.bmGuard
        Me.chkCheckedOutOwner.Name = "chkCheckedOutOwner"
        Me.chkCheckedOutOwner.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("chkCheckedOutOwner.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'chkAssignProfile
        '
        resources.ApplyResources(Me.chkAssignProfile, "chkAssignProfile")
        Me.chkAssignProfile.MenuManager = Me.bmGuard
        Me.chkAssignProfile.Name = "chkAssignProfile"
        Me.chkAssignProfile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("chkAssignProfile.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.chkAssignProfile.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'btnCheckoutFileReport
        '
        resources.ApplyResources(Me.btnCheckoutFileReport, "btnCheckoutFileReport")
        Me.btnCheckoutFileReport.Name = "btnCheckoutFileReport"
        '
        'lblCheckoutFileList
        '
        Me.lblCheckoutFileList.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblCheckoutFileList, "lblCheckoutFileList")
        Me.lblCheckoutFileList.Name = "lblCheckoutFileList"
        '
        'grdReport
        '
        resources.ApplyResources(Me.grdReport, "grdReport")
        Me.grdReport.MainView = Me.gvReport
        Me.grdReport.MenuManager = Me.bmGuard
        Me.grdReport.Name = "grdReport"
        Me.grdReport.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvReport})
        '
        'gvReport
        '
        Me.gvReport.GridControl = Me.grdReport
        Me.gvReport.Name = "gvReport"
        Me.gvReport.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvReport.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvReport.OptionsView.BestFitMaxRowCount = 0
        Me.gvReport.OptionsView.ColumnAutoWidth = False
        Me.gvReport.OptionsView.EnableAppearanceEvenRow = True
        Me.gvReport.OptionsView.EnableAppearanceOddRow = True
        '
        'btnVersionReport
        '
        resources.ApplyResources(Me.btnVersionReport, "btnVersionReport")
        Me.btnVersionReport.Name = "btnVersionReport"
        '
        'spnVersion
        '
        resources.ApplyResources(Me.spnVersion, "spnVersion")
        Me.spnVersion.MenuManager = Me.bmGuard
        Me.spnVersion.Name = "spnVersion"
        Me.spnVersion.Properties.AllowFocused = False
        Me.spnVersion.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spnVersion.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.spnVersion.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.spnVersion.Properties.IsFloatValue = False
        Me.spnVersion.Properties.Mask.EditMask = resources.GetString("spnVersion.Properties.Mask.EditMask")
        Me.spnVersion.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.spnVersion.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblVersions
        '
        Me.lblVersions.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblVersions, "lblVersions")
        Me.lblVersions.Name = "lblVersions"
        '
        'btnAssignedProfileReport
        '
        resources.ApplyResources(Me.btnAssignedProfileReport, "btnAssignedProfileReport")
        Me.btnAssignedProfileReport.Name = "btnAssignedProfileReport"
        '
        'lblAssignProfile
        '
        Me.lblAssignProfile.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblAssignProfile, "lblAssignProfile")
        Me.lblAssignProfile.Name = "lblAssignProfile"
        '
        'btnCheckedoutReport
        '
        resources.ApplyResources(Me.btnCheckedoutReport, "btnCheckedoutReport")
        Me.btnCheckedoutReport.Name = "btnCheckedoutReport"
        '
        'lblCheckedoutByUserReport
        '
        Me.lblCheckedoutByUserReport.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblCheckedoutByUserReport, "lblCheckedoutByUserReport")
        Me.lblCheckedoutByUserReport.Name = "lblCheckedoutByUserReport"
        '
        'cmdOwnerReport
        '
        resources.ApplyResources(Me.cmdOwnerReport, "cmdOwnerReport")
        Me.cmdOwnerReport.Name = "cmdOwnerReport"
        '
        'lblOwnWiseReport
        '
        Me.lblOwnWiseReport.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblOwnWiseReport, "lblOwnWiseReport")
        Me.lblOwnWiseReport.Name = "lblOwnWiseReport"
        '
        'btnOCRReport
        '
        resources.ApplyResources(Me.btnOCRReport, "btnOCRReport")
        Me.btnOCRReport.Name = "btnOCRReport"
        '
        'lblOCRSummary
        '
        Me.lblOCRSummary.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblOCRSummary, "lblOCRSummary")
        Me.lblOCRSummary.Name = "lblOCRSummary"
        '
        'btnCabinetReport
        '
        resources.ApplyResources(Me.btnCabinetReport, "btnCabinetReport")
        Me.btnCabinetReport.Name = "btnCabinetReport"
        '
        'lblCabinetReport
        '
        Me.lblCabinetReport.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblCabinetReport, "lblCabinetReport")
        Me.lblCabinetReport.Name = "lblCabinetReport"
        '
        'btnExtReport
        '
        resources.ApplyResources(Me.btnExtReport, "btnExtReport")
        Me.btnExtReport.Name = "btnExtReport"
        '
        'lblExtReport
        '
        Me.lblExtReport.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblExtReport, "lblExtReport")
        Me.lblExtReport.Name = "lblExtReport"
        '
        'CtlWFserver
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.CtlWFserver, CType(resources.GetObject("CtlWFserver.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.CtlWFserver.chk = Me.RepositoryItemCheckEdit1
        Me.CtlWFserver.ConnectionString = ""
        Me.CtlWFserver.ControlUseAt = dvWorkflow.mainmodule.UseAt.dvServerModule
        resources.ApplyResources(Me.CtlWFserver, "CtlWFserver")
        Me.CtlWFserver.HtmlFileLocation = Nothing
        Me.CtlWFserver.Name = "CtlWFserver"
        Me.CtlWFserver.UserID = Nothing
        '
        'ctrShowHistory
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.ctrShowHistory, CType(resources.GetObject("ctrShowHistory.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.ctrShowHistory, "ctrShowHistory")
        Me.ctrShowHistory.ConnectionString = ""
        Me.ctrShowHistory.ControlHistoryFor = dvWFHistory.dvWFHistory.HistoryFor.User
        Me.ctrShowHistory.ControlUseAt = dvWFHistory.dvWFHistory.UseAt.dvServerModule
        Me.ctrShowHistory.FileID = ""
        Me.ctrShowHistory.LogViewMode = dvWFHistory.ViewMode.SingleUser
        Me.ctrShowHistory.Name = "ctrShowHistory"
        Me.ctrShowHistory.UserID = ""
        '
        'DvListExportas1
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.DvListExportas1, CType(resources.GetObject("DvListExportas1.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.DvListExportas1.ExpandAll = False
        Me.DvListExportas1.ExportFileName = "Melranex"
        Me.DvListExportas1.GrdPrint = Me.gdEmailLog
        resources.ApplyResources(Me.DvListExportas1, "DvListExportas1")
        Me.DvListExportas1.Name = "DvListExportas1"
        '
        'gdEmailLog
        '
        resources.ApplyResources(Me.gdEmailLog, "gdEmailLog")
        Me.gdEmailLog.MainView = Me.gvEmailLog
        Me.gdEmailLog.MenuManager = Me.bmGuard
        Me.gdEmailLog.Name = "gdEmailLog"
        Me.gdEmailLog.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvEmailLog, Me.GridView6, Me.GridView7})
        '
        'gvEmailLog
        '
        Me.gvEmailLog.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.CellFocus
        Me.gvEmailLog.GridControl = Me.gdEmailLog
        Me.gvEmailLog.Name = "gvEmailLog"
        Me.gvEmailLog.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvEmailLog.OptionsBehavior.KeepFocusedRowOnUpdate = False
        Me.gvEmailLog.OptionsCustomization.AllowColumnMoving = False
        Me.gvEmailLog.OptionsCustomization.AllowGroup = False
        Me.gvEmailLog.OptionsEditForm.PopupEditFormWidth = 640
        Me.gvEmailLog.OptionsMenu.EnableColumnMenu = False
        Me.gvEmailLog.OptionsMenu.EnableFooterMenu = False
        Me.gvEmailLog.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvEmailLog.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvEmailLog.OptionsView.ColumnAutoWidth = False
        Me.gvEmailLog.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvEmailLog.OptionsView.ShowGroupPanel = False
        Me.gvEmailLog.OptionsView.ShowIndicator = False
        '
        'GridView6
        '
        Me.GridView6.GridControl = Me.gdEmailLog
        Me.GridView6.Name = "GridView6"
        Me.GridView6.OptionsBehavior.AllowIncrementalSearch = True
        Me.GridView6.OptionsEditForm.PopupEditFormWidth = 640
        '
        'GridView7
        '
        Me.GridView7.GridControl = Me.gdEmailLog
        Me.GridView7.Name = "GridView7"
        Me.GridView7.OptionsBehavior.AllowIncrementalSearch = True
        Me.GridView7.OptionsEditForm.PopupEditFormWidth = 640
        '
        'PanelControl19
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl19, CType(resources.GetObject("PanelControl19.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl19.Controls.Add(Me.btnNewAdvImp)
        Me.PanelControl19.Controls.Add(Me.btnDelAdvImp)
        Me.PanelControl19.Controls.Add(Me.btnEditAdvImp)
        resources.ApplyResources(Me.PanelControl19, "PanelControl19")
        Me.PanelControl19.Name = "PanelControl19"
        '
        'btnNewAdvImp
        '
        resources.ApplyResources(Me.btnNewAdvImp, "btnNewAdvImp")
        Me.btnNewAdvImp.Name = "btnNewAdvImp"
        '
        'btnDelAdvImp
        '
        resources.ApplyResources(Me.btnDelAdvImp, "btnDelAdvImp")
        Me.btnDelAdvImp.Name = "btnDelAdvImp"
        '
        'btnEditAdvImp
        '
        resources.ApplyResources(Me.btnEditAdvImp, "btnEditAdvImp")
        Me.btnEditAdvImp.Name = "btnEditAdvImp"
        '
        'pnlDigitalCertificate
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlDigitalCertificate, CType(resources.GetObject("pnlDigitalCertificate.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlDigitalCertificate.Controls.Add(Me.grpDesktopInterface)
        Me.pnlDigitalCertificate.Controls.Add(Me.GroupControl7)
        Me.pnlDigitalCertificate.Controls.Add(Me.GroupControl6)
        Me.pnlDigitalCertificate.Controls.Add(Me.GroupControl5)
        resources.ApplyResources(Me.pnlDigitalCertificate, "pnlDigitalCertificate")
        Me.pnlDigitalCertificate.Name = "pnlDigitalCertificate"
        '
        'grpDesktopInterface
        '
        Me.grpDesktopInterface.AllowHtmlText = True
        resources.ApplyResources(Me.grpDesktopInterface, "grpDesktopInterface")
        Me.grpDesktopInterface.Controls.Add(Me.lblFolderStrucMsg)
        Me.grpDesktopInterface.Controls.Add(Me.rdgSigningInterface)
        Me.grpDesktopInterface.Controls.Add(Me.LabelControl6)
        Me.grpDesktopInterface.Name = "grpDesktopInterface"
        Me.grpDesktopInterface.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'lblFolderStrucMsg
        '
        Me.lblFolderStrucMsg.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblFolderStrucMsg.Appearance.Image = CType(resources.GetObject("lblFolderStrucMsg.Appearance.Image"), System.Drawing.Image)
        Me.lblFolderStrucMsg.Appearance.Options.UseBackColor = True
        Me.lblFolderStrucMsg.Appearance.Options.UseImage = True
        resources.ApplyResources(Me.lblFolderStrucMsg, "lblFolderStrucMsg")
        Me.lblFolderStrucMsg.ImageOptions.Image = CType(resources.GetObject("lblFolderStrucMsg.ImageOptions.Image"), System.Drawing.Image)
        Me.lblFolderStrucMsg.Name = "lblFolderStrucMsg"
        '
        'rdgSigningInterface
        '
        resources.ApplyResources(Me.rdgSigningInterface, "rdgSigningInterface")
        Me.rdgSigningInterface.MenuManager = Me.bmGuard
        Me.rdgSigningInterface.Name = "rdgSigningInterface"
        Me.rdgSigningInterface.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdgSigningInterface.Properties.Appearance.Options.UseBackColor = True
        Me.rdgSigningInterface.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdgSigningInterface.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgSigningInterface.Properties.Items"), resources.GetString("rdgSigningInterface.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgSigningInterface.Properties.Items2"), resources.GetString("rdgSigningInterface.Properties.Items3"))})
        '
        'LabelControl6
        '
        resources.ApplyResources(Me.LabelControl6, "LabelControl6")
        Me.LabelControl6.Name = "LabelControl6"
        '
        'GroupControl7
        '
        Me.GroupControl7.AllowHtmlText = True
        resources.ApplyResources(Me.GroupControl7, "GroupControl7")
        Me.GroupControl7.Controls.Add(Me.hypViewCert)
        Me.GroupControl7.Controls.Add(Me.lblValidTill)
        Me.GroupControl7.Controls.Add(Me.LabelControl32)
        Me.GroupControl7.Controls.Add(Me.LabelControl22)
        Me.GroupControl7.Controls.Add(Me.hypAddcompca)
        Me.GroupControl7.Controls.Add(Me.lblStatus)
        Me.GroupControl7.Controls.Add(Me.LabelControl21)
        Me.GroupControl7.Controls.Add(Me.LabelControl23)
        Me.GroupControl7.Controls.Add(Me.lblEmail)
        Me.GroupControl7.Controls.Add(Me.LabelControl20)
        Me.GroupControl7.Controls.Add(Me.lblIssuedto)
        Me.GroupControl7.Controls.Add(Me.LabelControl15)
        Me.GroupControl7.Name = "GroupControl7"
        Me.GroupControl7.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'hypViewCert
        '
        resources.ApplyResources(Me.hypViewCert, "hypViewCert")
        Me.hypViewCert.MenuManager = Me.bmGuard
        Me.hypViewCert.Name = "hypViewCert"
        Me.hypViewCert.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.hypViewCert.Properties.Appearance.Options.UseBackColor = True
        Me.hypViewCert.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'lblValidTill
        '
        resources.ApplyResources(Me.lblValidTill, "lblValidTill")
        Me.lblValidTill.Name = "lblValidTill"
        '
        'LabelControl32
        '
        Me.LabelControl32.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl32, "LabelControl32")
        Me.LabelControl32.Name = "LabelControl32"
        '
        'LabelControl22
        '
        Me.LabelControl22.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl22, "LabelControl22")
        Me.LabelControl22.Name = "LabelControl22"
        '
        'hypAddcompca
        '
        resources.ApplyResources(Me.hypAddcompca, "hypAddcompca")
        Me.hypAddcompca.Name = "hypAddcompca"
        Me.hypAddcompca.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.hypAddcompca.Properties.Appearance.Options.UseBackColor = True
        Me.hypAddcompca.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Name = "lblStatus"
        '
        'LabelControl21
        '
        Me.LabelControl21.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl21, "LabelControl21")
        Me.LabelControl21.Name = "LabelControl21"
        '
        'LabelControl23
        '
        Me.LabelControl23.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl23, "LabelControl23")
        Me.LabelControl23.Name = "LabelControl23"
        '
        'lblEmail
        '
        resources.ApplyResources(Me.lblEmail, "lblEmail")
        Me.lblEmail.Name = "lblEmail"
        '
        'LabelControl20
        '
        Me.LabelControl20.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl20, "LabelControl20")
        Me.LabelControl20.Name = "LabelControl20"
        '
        'lblIssuedto
        '
        resources.ApplyResources(Me.lblIssuedto, "lblIssuedto")
        Me.lblIssuedto.Name = "lblIssuedto"
        '
        'LabelControl15
        '
        Me.LabelControl15.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl15, "LabelControl15")
        Me.LabelControl15.Name = "LabelControl15"
        '
        'GroupControl6
        '
        Me.GroupControl6.AllowHtmlText = True
        resources.ApplyResources(Me.GroupControl6, "GroupControl6")
        Me.GroupControl6.Controls.Add(Me.btnAddUserCert)
        Me.GroupControl6.Controls.Add(Me.lblNoofcerts)
        Me.GroupControl6.Controls.Add(Me.LabelControl35)
        Me.GroupControl6.Controls.Add(Me.lbldig_keys)
        Me.GroupControl6.Controls.Add(Me.LabelControl33)
        Me.GroupControl6.Controls.Add(Me.LabelControl36)
        Me.GroupControl6.Controls.Add(Me.txtDig_NoOfUsers)
        Me.GroupControl6.Controls.Add(Me.LabelControl34)
        Me.GroupControl6.Name = "GroupControl6"
        Me.GroupControl6.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'btnAddUserCert
        '
        Me.btnAddUserCert.ImageOptions.Image = Global.Server_Application.My.Resources.Resources.plusgreen
        Me.btnAddUserCert.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        resources.ApplyResources(Me.btnAddUserCert, "btnAddUserCert")
        Me.btnAddUserCert.Name = "btnAddUserCert"
        '
        'lblNoofcerts
        '
        resources.ApplyResources(Me.lblNoofcerts, "lblNoofcerts")
        Me.lblNoofcerts.Name = "lblNoofcerts"
        '
        'LabelControl35
        '
        Me.LabelControl35.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl35, "LabelControl35")
        Me.LabelControl35.Name = "LabelControl35"
        '
        'lbldig_keys
        '
        resources.ApplyResources(Me.lbldig_keys, "lbldig_keys")
        Me.lbldig_keys.Name = "lbldig_keys"
        '
        'LabelControl33
        '
        Me.LabelControl33.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl33, "LabelControl33")
        Me.LabelControl33.Name = "LabelControl33"
        '
        'LabelControl36
        '
        Me.LabelControl36.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl36, "LabelControl36")
        Me.LabelControl36.Name = "LabelControl36"
        '
        'txtDig_NoOfUsers
        '
        resources.ApplyResources(Me.txtDig_NoOfUsers, "txtDig_NoOfUsers")
        Me.txtDig_NoOfUsers.Name = "txtDig_NoOfUsers"
        '
        'LabelControl34
        '
        Me.LabelControl34.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl34, "LabelControl34")
        Me.LabelControl34.Name = "LabelControl34"
        '
        'GroupControl5
        '
        Me.GroupControl5.AllowHtmlText = True
        resources.ApplyResources(Me.GroupControl5, "GroupControl5")
        Me.GroupControl5.Controls.Add(Me.LabelControl13)
        Me.GroupControl5.Controls.Add(Me.DvSingatureLog)
        Me.GroupControl5.Name = "GroupControl5"
        Me.GroupControl5.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'LabelControl13
        '
        resources.ApplyResources(Me.LabelControl13, "LabelControl13")
        Me.LabelControl13.Name = "LabelControl13"
        '
        'DvSingatureLog
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.DvSingatureLog, CType(resources.GetObject("DvSingatureLog.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.DvSingatureLog, "DvSingatureLog")
        Me.DvSingatureLog.ConnectionString = ""
        Me.DvSingatureLog.ControlHistoryFor = dvWFHistory.dvWFHistory.HistoryFor.User
        Me.DvSingatureLog.ControlUseAt = dvWFHistory.dvWFHistory.UseAt.dvServerModule
        Me.DvSingatureLog.FileID = ""
        Me.DvSingatureLog.LogViewMode = dvWFHistory.ViewMode.SingleUser
        Me.DvSingatureLog.Name = "DvSingatureLog"
        Me.DvSingatureLog.UserID = ""
        '
        'pnlLeft
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.pnlLeft, CType(resources.GetObject("pnlLeft.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.pnlLeft.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlLeft.Controls.Add(Me.hypLnkBackupWarning)
        Me.pnlLeft.Controls.Add(Me.btnLogout)
        Me.pnlLeft.Controls.Add(Me.trvleft)
        Me.pnlLeft.Controls.Add(Me.btnExit)
        resources.ApplyResources(Me.pnlLeft, "pnlLeft")
        Me.pnlLeft.Name = "pnlLeft"
        '
        'hypLnkBackupWarning
        '
        resources.ApplyResources(Me.hypLnkBackupWarning, "hypLnkBackupWarning")
        Me.hypLnkBackupWarning.MenuManager = Me.bmGuard
        Me.hypLnkBackupWarning.Name = "hypLnkBackupWarning"
        Me.hypLnkBackupWarning.Properties.Appearance.Font = CType(resources.GetObject("hypLnkBackupWarning.Properties.Appearance.Font"), System.Drawing.Font)
        Me.hypLnkBackupWarning.Properties.Appearance.ForeColor = System.Drawing.Color.Red
        Me.hypLnkBackupWarning.Properties.Appearance.Options.UseFont = True
        Me.hypLnkBackupWarning.Properties.Appearance.Options.UseForeColor = True
        Me.hypLnkBackupWarning.Properties.Appearance.Options.UseTextOptions = True
        Me.hypLnkBackupWarning.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        '
        'btnLogout
        '
        Me.btnLogout.ImageOptions.ImageIndex = CType(resources.GetObject("btnLogout.ImageOptions.ImageIndex"), Integer)
        Me.btnLogout.ImageOptions.ImageList = Me.imgFolder
        resources.ApplyResources(Me.btnLogout, "btnLogout")
        Me.btnLogout.Name = "btnLogout"
        '
        'trvleft
        '
        Me.trvleft.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.objects})
        Me.trvleft.HorzScrollStep = 2
        resources.ApplyResources(Me.trvleft, "trvleft")
        Me.trvleft.Name = "trvleft"
        Me.trvleft.BeginUnboundLoad()
        Me.trvleft.AppendNode(New Object() {"Services"}, -1, 51, 51, -1)
        Me.trvleft.AppendNode(New Object() {"Repository"}, -1, 50, 50, -1)
        Me.trvleft.AppendNode(New Object() {"Settings"}, 1, 48, 48, -1)
        Me.trvleft.AppendNode(New Object() {"Backup"}, 1, 34, 34, -1)
        Me.trvleft.AppendNode(New Object() {"Restore"}, 1, 35, 35, -1)
        Me.trvleft.AppendNode(New Object() {"Export"}, -1, 67, 67, -1)
        Me.trvleft.AppendNode(New Object() {"Users/Groups"}, -1, 11, 11, -1)
        Me.trvleft.AppendNode(New Object() {"Users"}, 6, 16, 16, -1)
        Me.trvleft.AppendNode(New Object() {"Groups"}, 6, 11, 11, -1)
        Me.trvleft.AppendNode(New Object() {"AD Settings"}, 6, 36, 36, -1)
        Me.trvleft.AppendNode(New Object() {"External Users"}, 6, 68, 68, -1)
        Me.trvleft.AppendNode(New Object() {"Concurrent Users"}, 6, 85, 85, -1)
        Me.trvleft.AppendNode(New Object() {"User Defaults"}, 6, 37, 37, -1)
        Me.trvleft.AppendNode(New Object() {"User Connections"}, -1, 10, 10, -1)
        Me.trvleft.AppendNode(New Object() {"Current"}, 13, 78, 78, -1)
        Me.trvleft.AppendNode(New Object() {"Connection Log"}, 13, 79, 79, -1)
        Me.trvleft.AppendNode(New Object() {"Login Settings"}, 13, 88, 88, -1)
        Me.trvleft.AppendNode(New Object() {"Digital Signatures"}, -1, 82, 82, -1)
        Me.trvleft.AppendNode(New Object() {"Current/Active"}, 17, 80, 80, -1)
        Me.trvleft.AppendNode(New Object() {"Revoked/Expired"}, 17, 81, 81, -1)
        Me.trvleft.AppendNode(New Object() {"Profiles/Indexes"}, -1, 27, 27, -1)
        Me.trvleft.AppendNode(New Object() {"Watch Folders"}, -1, 66, 66, -1)
        Me.trvleft.AppendNode(New Object() {"Advanced Import"}, -1, 87, 87, -1)
        Me.trvleft.AppendNode(New Object() {"Workflow"}, -1, 77, 77, -1)
        Me.trvleft.AppendNode(New Object() {"Alerts"}, -1, 19, 19, -1)
        Me.trvleft.AppendNode(New Object() {"Email Alerts"}, 24, 31, 31, -1)
        Me.trvleft.AppendNode(New Object() {"Email Setup"}, 24, 32, 32, -1)
        Me.trvleft.AppendNode(New Object() {"Email Capture"}, -1, 70, 70, -1)
        Me.trvleft.AppendNode(New Object() {"Email Reminder Jobs"}, -1, 72, 72, -1)
        Me.trvleft.AppendNode(New Object() {"Email Jobs"}, 28, 73, 73, -1)
        Me.trvleft.AppendNode(New Object() {"Email Log"}, 28, 74, 74, -1)
        Me.trvleft.AppendNode(New Object() {"E-Forms"}, -1, 86, 86, -1)
        Me.trvleft.AppendNode(New Object() {"OCR"}, -1, 13, 13, -1)
        Me.trvleft.AppendNode(New Object() {"Full-Text Search"}, -1, 55, 55, -1)
        Me.trvleft.AppendNode(New Object() {"Audit Trail"}, -1, 45, 45, -1)
        Me.trvleft.AppendNode(New Object() {"Delete and Archive Policy"}, -1, 89, 89, -1)
        Me.trvleft.AppendNode(New Object() {"Retention"}, -1, 63, 63, -1)
        Me.trvleft.AppendNode(New Object() {"Reports"}, -1, 21, 21, -1)
        Me.trvleft.AppendNode(New Object() {"Others"}, -1, 52, 52, -1)
        Me.trvleft.AppendNode(New Object() {"Licensing"}, -1, 49, 49, -1)
        Me.trvleft.AppendNode(New Object() {"Help"}, -1, 43, 43, -1)
        Me.trvleft.AppendNode(New Object() {"About"}, -1, 46, 46, -1)
        Me.trvleft.EndUnboundLoad()
        Me.trvleft.OptionsBehavior.Editable = False
        Me.trvleft.OptionsBehavior.PopulateServiceColumns = True
        Me.trvleft.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.trvleft.OptionsView.ShowColumns = False
        Me.trvleft.OptionsView.ShowHorzLines = False
        Me.trvleft.OptionsView.ShowIndicator = False
        Me.trvleft.OptionsView.ShowVertLines = False
        Me.trvleft.SelectImageList = Me.imgFolder
        '
        'objects
        '
        resources.ApplyResources(Me.objects, "objects")
        Me.objects.Name = "objects"
        '
        'btnExit
        '
        Me.btnExit.ImageOptions.ImageIndex = CType(resources.GetObject("btnExit.ImageOptions.ImageIndex"), Integer)
        Me.btnExit.ImageOptions.ImageList = Me.imgFolder
        resources.ApplyResources(Me.btnExit, "btnExit")
        Me.btnExit.Name = "btnExit"
        '
        'PanelControl13
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl13, CType(resources.GetObject("PanelControl13.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl13.Controls.Add(Me.TextEdit3)
        Me.PanelControl13.Controls.Add(Me.SimpleButton11)
        Me.PanelControl13.Controls.Add(Me.SimpleButton12)
        Me.PanelControl13.Controls.Add(Me.LabelControl24)
        Me.PanelControl13.Controls.Add(Me.LabelControl25)
        resources.ApplyResources(Me.PanelControl13, "PanelControl13")
        Me.PanelControl13.Name = "PanelControl13"
        '
        'TextEdit3
        '
        resources.ApplyResources(Me.TextEdit3, "TextEdit3")
        Me.TextEdit3.MenuManager = Me.bmGuard
        Me.TextEdit3.Name = "TextEdit3"
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.TextEdit3, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.TextEdit3, OptionsSpelling2)
        '
        'SimpleButton11
        '
        resources.ApplyResources(Me.SimpleButton11, "SimpleButton11")
        Me.SimpleButton11.Name = "SimpleButton11"
        '
        'SimpleButton12
        '
        resources.ApplyResources(Me.SimpleButton12, "SimpleButton12")
        Me.SimpleButton12.Name = "SimpleButton12"
        '
        'LabelControl24
        '
        Me.LabelControl24.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.LabelControl24, "LabelControl24")
        Me.LabelControl24.Name = "LabelControl24"
        '
        'LabelControl25
        '
        Me.LabelControl25.Appearance.Font = CType(resources.GetObject("LabelControl25.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl25.Appearance.Options.UseFont = True
        Me.LabelControl25.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.LabelControl25, "LabelControl25")
        Me.LabelControl25.Name = "LabelControl25"
        '
        'PanelControl14
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl14, CType(resources.GetObject("PanelControl14.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl14.Controls.Add(Me.SimpleButton13)
        Me.PanelControl14.Controls.Add(Me.SimpleButton14)
        Me.PanelControl14.Controls.Add(Me.SimpleButton15)
        Me.PanelControl14.Controls.Add(Me.SimpleButton16)
        Me.PanelControl14.Controls.Add(Me.LabelControl26)
        Me.PanelControl14.Controls.Add(Me.LabelControl27)
        Me.PanelControl14.Controls.Add(Me.SimpleButton17)
        Me.PanelControl14.Controls.Add(Me.TextEdit4)
        Me.PanelControl14.Controls.Add(Me.LabelControl28)
        Me.PanelControl14.Controls.Add(Me.LabelControl29)
        Me.PanelControl14.Controls.Add(Me.LabelControl30)
        Me.PanelControl14.Controls.Add(Me.LabelControl31)
        resources.ApplyResources(Me.PanelControl14, "PanelControl14")
        Me.PanelControl14.Name = "PanelControl14"
        '
        'SimpleButton13
        '
        resources.ApplyResources(Me.SimpleButton13, "SimpleButton13")
        Me.SimpleButton13.Name = "SimpleButton13"
        '
        'SimpleButton14
        '
        resources.ApplyResources(Me.SimpleButton14, "SimpleButton14")
        Me.SimpleButton14.Name = "SimpleButton14"
        '
        'SimpleButton15
        '
        resources.ApplyResources(Me.SimpleButton15, "SimpleButton15")
        Me.SimpleButton15.Name = "SimpleButton15"
        '
        'SimpleButton16
        '
        resources.ApplyResources(Me.SimpleButton16, "SimpleButton16")
        Me.SimpleButton16.Name = "SimpleButton16"
        '
        'LabelControl26
        '
        Me.LabelControl26.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.LabelControl26, "LabelControl26")
        Me.LabelControl26.Name = "LabelControl26"
        '
        'LabelControl27
        '
        Me.LabelControl27.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.LabelControl27, "LabelControl27")
        Me.LabelControl27.Name = "LabelControl27"
        '
        'SimpleButton17
        '
        resources.ApplyResources(Me.SimpleButton17, "SimpleButton17")
        Me.SimpleButton17.Name = "SimpleButton17"
        '
        'TextEdit4
        '
        resources.ApplyResources(Me.TextEdit4, "TextEdit4")
        Me.TextEdit4.MenuManager = Me.bmGuard
        Me.TextEdit4.Name = "TextEdit4"
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.TextEdit4, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.TextEdit4, OptionsSpelling3)
        '
        'LabelControl28
        '
        Me.LabelControl28.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.LabelControl28, "LabelControl28")
        Me.LabelControl28.Name = "LabelControl28"
        '
        'LabelControl29
        '
        Me.LabelControl29.Appearance.Font = CType(resources.GetObject("LabelControl29.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl29.Appearance.Options.UseFont = True
        Me.LabelControl29.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.LabelControl29, "LabelControl29")
        Me.LabelControl29.Name = "LabelControl29"
        '
        'LabelControl30
        '
        Me.LabelControl30.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.LabelControl30, "LabelControl30")
        Me.LabelControl30.Name = "LabelControl30"
        '
        'LabelControl31
        '
        Me.LabelControl31.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.LabelControl31, "LabelControl31")
        Me.LabelControl31.Name = "LabelControl31"
        '
        'EmailAlert1
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.EmailAlert1, CType(resources.GetObject("EmailAlert1.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.EmailAlert1.ConnectionString = ""
        Me.EmailAlert1.ControlUseAt = EmailSetup.EmailSetup_AlertModule.UseAt.dvServerModule
        resources.ApplyResources(Me.EmailAlert1, "EmailAlert1")
        Me.EmailAlert1.Name = "EmailAlert1"
        Me.EmailAlert1.UserID = Nothing
        '
        'lblInUseCon
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblInUseCon, CType(resources.GetObject("lblInUseCon.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblInUseCon, "lblInUseCon")
        Me.lblInUseCon.Name = "lblInUseCon"
        '
        'lblUserLoginConc
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.lblUserLoginConc, CType(resources.GetObject("lblUserLoginConc.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me.lblUserLoginConc, "lblUserLoginConc")
        Me.lblUserLoginConc.Name = "lblUserLoginConc"
        '
        'CtlArc
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.CtlArc, CType(resources.GetObject("CtlArc.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.CtlArc.ConnectionString = ""
        Me.CtlArc.ControlUseAt = dvArchieveDeletePolicy.mainModule.UseAt.dvServerModule
        resources.ApplyResources(Me.CtlArc, "CtlArc")
        Me.CtlArc.Name = "CtlArc"
        Me.CtlArc.UserID = Nothing
        '
        'pbServerStart
        '
        resources.ApplyResources(Me.pbServerStart, "pbServerStart")
        Me.pbServerStart.Name = "pbServerStart"
        Me.pbServerStart.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pbServerStart.Properties.Appearance.Options.UseBackColor = True
        Me.pbServerStart.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pbServerStart.Properties.ShowMenu = False
        '
        'lblServerlable
        '
        Me.lblServerlable.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.lblServerlable.Appearance.BackColor2 = CType(resources.GetObject("lblServerlable.Appearance.BackColor2"), System.Drawing.Color)
    End Sub

End Class
