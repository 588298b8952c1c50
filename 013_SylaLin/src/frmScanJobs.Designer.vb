Partial Class frmScanJobs
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScanJobs))
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim EditorButtonImageOptions2 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject6 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject7 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject8 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim OptionsSpelling1 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling2 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling3 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling4 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.lkpscanjobs = New DevExpress.XtraEditors.LookUpEdit()
        Me.btndeljob = New DevExpress.XtraEditors.SimpleButton()
        Me.btneditjob = New DevExpress.XtraEditors.SimpleButton()
        Me.btnaddjob = New DevExpress.XtraEditors.SimpleButton()
        Me.txtscanjobs = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlscansettings = New DevExpress.XtraEditors.PanelControl()
        Me.pnlBarcodes = New DevExpress.XtraEditors.PanelControl()
        Me.chkAdvBarcd = New DevExpress.XtraEditors.CheckEdit()
        Me.lblPassonValMsg = New DevExpress.XtraEditors.LabelControl()
        Me.gdbarcodemapping = New DevExpress.XtraGrid.GridControl()
        Me.gvbarcodemapping = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lkpProfileBarcode = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.btnSetupValBrkr = New DevExpress.XtraEditors.SimpleButton()
        Me.lblSetuprules = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.chkSkipBrcd = New DevExpress.XtraEditors.CheckEdit()
        Me.chkSepBarcd = New DevExpress.XtraEditors.CheckEdit()
        Me.lbldocsepbrcd = New DevExpress.XtraEditors.LabelControl()
        Me.lkpbarcodeSep = New DevExpress.XtraEditors.LookUpEdit()
        Me.chkcmbBarcodes = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.lblBarcodetodetect = New DevExpress.XtraEditors.LabelControl()
        Me.pnldocumentsep = New DevExpress.XtraEditors.PanelControl()
        Me.PopupContainerControlBarcode = New DevExpress.XtraEditors.PopupContainerControl()
        Me.gdbarcode = New DevExpress.XtraGrid.GridControl()
        Me.gvbarcode = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PanelControl4 = New DevExpress.XtraEditors.PanelControl()
        Me.btnbarcodeok = New DevExpress.XtraEditors.SimpleButton()
        Me.chkselbrdcode = New DevExpress.XtraEditors.CheckEdit()
        Me.PopupContainerControlADR = New DevExpress.XtraEditors.PopupContainerControl()
        Me.gdadr = New DevExpress.XtraGrid.GridControl()
        Me.gvadr = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.btnADROK = New DevExpress.XtraEditors.SimpleButton()
        Me.chkseladr = New DevExpress.XtraEditors.CheckEdit()
        Me.chkSkipBarcodeSep = New DevExpress.XtraEditors.CheckEdit()
        Me.lblDefault = New DevExpress.XtraEditors.LabelControl()
        Me.chkfilesep = New DevExpress.XtraEditors.CheckEdit()
        Me.SpnADR = New DevExpress.XtraEditors.SpinEdit()
        Me.lbladr = New DevExpress.XtraEditors.LabelControl()
        Me.lblpercent1 = New DevExpress.XtraEditors.LabelControl()
        Me.HlinkAdd = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.spnBatBlnkPg = New DevExpress.XtraEditors.SpinEdit()
        Me.popADR = New DevExpress.XtraEditors.PopupContainerEdit()
        Me.lblFlSepPgs = New DevExpress.XtraEditors.LabelControl()
        Me.popBarcode = New DevExpress.XtraEditors.PopupContainerEdit()
        Me.spnPgs = New DevExpress.XtraEditors.SpinEdit()
        Me.rdgFlSep = New DevExpress.XtraEditors.RadioGroup()
        Me.pnlfillingrules = New DevExpress.XtraEditors.PanelControl()
        Me.pnlprofilefilling = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl15 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl14 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl13 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl()
        Me.lkpProfile = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl11 = New DevExpress.XtraEditors.LabelControl()
        Me.rdgFilling = New DevExpress.XtraEditors.RadioGroup()
        Me.pnlregularfilling = New DevExpress.XtraEditors.PanelControl()
        Me.ChkAutoFile = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.pnlPreview = New DevExpress.XtraEditors.PanelControl()
        Me.lblPreview = New DevExpress.XtraEditors.LabelControl()
        Me.lblFlNmPreview = New DevExpress.XtraEditors.LabelControl()
        Me.lblError = New DevExpress.XtraEditors.LabelControl()
        Me.lblText = New DevExpress.XtraEditors.LabelControl()
        Me.txtFlNmText = New DevExpress.XtraEditors.TextEdit()
        Me.cmbSuffix = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblsuffix = New DevExpress.XtraEditors.LabelControl()
        Me.cmbPrefix = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblPrefx = New DevExpress.XtraEditors.LabelControl()
        Me.cmbDateFormat = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblDatefrmt = New DevExpress.XtraEditors.LabelControl()
        Me.lblCntrVal = New DevExpress.XtraEditors.LabelControl()
        Me.spnAutoIncr = New DevExpress.XtraEditors.SpinEdit()
        Me.pnlpostscan = New DevExpress.XtraEditors.PanelControl()
        Me.pnlEdgeFillup = New DevExpress.XtraEditors.PanelControl()
        Me.clrEdgeFillup = New DevExpress.XtraEditors.ColorEdit()
        Me.spnRight = New DevExpress.XtraEditors.SpinEdit()
        Me.spnbottom = New DevExpress.XtraEditors.SpinEdit()
        Me.spnLeft = New DevExpress.XtraEditors.SpinEdit()
        Me.spnTop = New DevExpress.XtraEditors.SpinEdit()
        Me.LabelControl21 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl20 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl22 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl19 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl18 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl17 = New DevExpress.XtraEditors.LabelControl()
        Me.chkEdgeFillup = New DevExpress.XtraEditors.CheckEdit()
        Me.ChkDeskew = New DevExpress.XtraEditors.CheckEdit()
        Me.lblPostScan = New DevExpress.XtraEditors.LabelControl()
        Me.chkOCR = New DevExpress.XtraEditors.CheckEdit()
        Me.pnlscanfrom = New DevExpress.XtraEditors.PanelControl()
        Me.rdgScanjobs = New DevExpress.XtraEditors.RadioGroup()
        Me.lblscanfrom = New DevExpress.XtraEditors.LabelControl()
        Me.pnlscanner = New DevExpress.XtraEditors.PanelControl()
        Me.hypclearscanner = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.chkScanUI = New DevExpress.XtraEditors.CheckEdit()
        Me.lblpercent = New DevExpress.XtraEditors.LabelControl()
        Me.spnblnkpg = New DevExpress.XtraEditors.SpinEdit()
        Me.spncontrast = New DevExpress.XtraEditors.SpinEdit()
        Me.chkNeg = New DevExpress.XtraEditors.CheckEdit()
        Me.rdgFeeder = New DevExpress.XtraEditors.RadioGroup()
        Me.chkHdIndi = New DevExpress.XtraEditors.CheckEdit()
        Me.lblContrast = New DevExpress.XtraEditors.LabelControl()
        Me.spnbrightness = New DevExpress.XtraEditors.SpinEdit()
        Me.lblbrigt = New DevExpress.XtraEditors.LabelControl()
        Me.spnthreshold = New DevExpress.XtraEditors.SpinEdit()
        Me.lblthresh = New DevExpress.XtraEditors.LabelControl()
        Me.lblskipblkpg = New DevExpress.XtraEditors.LabelControl()
        Me.chkBrit_Contr = New DevExpress.XtraEditors.CheckEdit()
        Me.chkThreshold = New DevExpress.XtraEditors.CheckEdit()
        Me.chkduplex = New DevExpress.XtraEditors.CheckEdit()
        Me.chkautodeskew = New DevExpress.XtraEditors.CheckEdit()
        Me.chkSkipBlnkPg = New DevExpress.XtraEditors.CheckEdit()
        Me.cmbfileformat = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbquality = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbpapersize = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbscanmode = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblfeeder = New DevExpress.XtraEditors.LabelControl()
        Me.lblpapersize = New DevExpress.XtraEditors.LabelControl()
        Me.lblfileformat = New DevExpress.XtraEditors.LabelControl()
        Me.lblquality = New DevExpress.XtraEditors.LabelControl()
        Me.lblscanmode = New DevExpress.XtraEditors.LabelControl()
        Me.hypSelscanner = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.lblScanner = New DevExpress.XtraEditors.TextEdit()
        Me.lblselscanner = New DevExpress.XtraEditors.LabelControl()
        Me.pnlfolder = New DevExpress.XtraEditors.PanelControl()
        Me.spnblnpage_folder = New DevExpress.XtraEditors.SpinEdit()
        Me.chkskipbankpage_folder = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.lblfsfileformat = New DevExpress.XtraEditors.LabelControl()
        Me.cklstFileTypes = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.lblFileFormat1 = New DevExpress.XtraEditors.LabelControl()
        Me.chkDelSrcFiles = New DevExpress.XtraEditors.CheckEdit()
        Me.chkNewDocFile = New DevExpress.XtraEditors.CheckEdit()
        Me.hypSelectFolder = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.lblfolderpath = New DevExpress.XtraEditors.TextEdit()
        Me.lblfolder = New DevExpress.XtraEditors.LabelControl()
        Me.lblfiletype = New DevExpress.XtraEditors.LabelControl()
        Me.trvscanjobs = New DevExpress.XtraTreeList.TreeList()
        Me.TreeListColumn1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.popContBarcd = New DevExpress.XtraEditors.PopupContainerControl()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnBrcdOK = New DevExpress.XtraEditors.SimpleButton()
        Me.chkSelBrcd = New DevExpress.XtraEditors.CheckEdit()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.btncan = New DevExpress.XtraEditors.SimpleButton()
        Me.picLock = New DevExpress.XtraEditors.PictureEdit()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl16 = New DevExpress.XtraEditors.LabelControl()
        Me.chkLocked = New DevExpress.XtraEditors.CheckEdit()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.SpellChecker1 = New DevExpress.XtraSpellChecker.SpellChecker(Me.components)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.lkpscanjobs.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtscanjobs.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.pnlscansettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlscansettings.SuspendLayout()
        CType(Me.pnlBarcodes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBarcodes.SuspendLayout()
        CType(Me.chkAdvBarcd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdbarcodemapping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvbarcodemapping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpProfileBarcode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSkipBrcd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSepBarcd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpbarcodeSep.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkcmbBarcodes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnldocumentsep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnldocumentsep.SuspendLayout()
        CType(Me.PopupContainerControlBarcode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopupContainerControlBarcode.SuspendLayout()
        CType(Me.gdbarcode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvbarcode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl4.SuspendLayout()
        CType(Me.chkselbrdcode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupContainerControlADR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopupContainerControlADR.SuspendLayout()
        CType(Me.gdadr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvadr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl3.SuspendLayout()
        CType(Me.chkseladr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSkipBarcodeSep.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkfilesep.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpnADR.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HlinkAdd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnBatBlnkPg.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popADR.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popBarcode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnPgs.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdgFlSep.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlfillingrules, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlfillingrules.SuspendLayout()
        CType(Me.pnlprofilefilling, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlprofilefilling.SuspendLayout()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdgFilling.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlregularfilling, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlregularfilling.SuspendLayout()
        CType(Me.ChkAutoFile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPreview.SuspendLayout()
        CType(Me.txtFlNmText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbSuffix.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbPrefix.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbDateFormat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnAutoIncr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlpostscan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlpostscan.SuspendLayout()
        CType(Me.pnlEdgeFillup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEdgeFillup.SuspendLayout()
        CType(Me.clrEdgeFillup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnRight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnbottom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnLeft.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnTop.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkEdgeFillup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkDeskew.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkOCR.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlscanfrom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlscanfrom.SuspendLayout()
        CType(Me.rdgScanjobs.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlscanner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlscanner.SuspendLayout()
        CType(Me.chkScanUI.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnblnkpg.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spncontrast.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkNeg.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdgFeeder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkHdIndi.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnbrightness.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnthreshold.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkBrit_Contr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkThreshold.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkduplex.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkautodeskew.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSkipBlnkPg.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbfileformat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbquality.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbpapersize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbscanmode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblScanner.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlfolder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlfolder.SuspendLayout()
        CType(Me.spnblnpage_folder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkskipbankpage_folder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cklstFileTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDelSrcFiles.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkNewDocFile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblfolderpath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trvscanjobs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popContBarcd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSelBrcd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.picLock.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkLocked.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.lkpscanjobs)
        Me.PanelControl1.Controls.Add(Me.btndeljob)
        Me.PanelControl1.Controls.Add(Me.btneditjob)
        Me.PanelControl1.Controls.Add(Me.btnaddjob)
        Me.PanelControl1.Controls.Add(Me.txtscanjobs)
        Me.PanelControl1.Controls.Add(Me.LabelControl4)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'lkpscanjobs
        '
        resources.ApplyResources(Me.lkpscanjobs, "lkpscanjobs")
        Me.lkpscanjobs.Name = "lkpscanjobs"
        Me.lkpscanjobs.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpscanjobs.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpscanjobs.Properties.NullText = resources.GetString("lkpscanjobs.Properties.NullText")
        Me.lkpscanjobs.Properties.ShowFooter = False
        Me.lkpscanjobs.Properties.ShowHeader = False
        Me.lkpscanjobs.Properties.ShowLines = False
        '
        'btndeljob
        '
        Me.btndeljob.ImageOptions.Image = My.Resources.Resources.icon_cross
        resources.ApplyResources(Me.btndeljob, "btndeljob")
        Me.btndeljob.Name = "btndeljob"
        '
        'btneditjob
        '
        Me.btneditjob.ImageOptions.Image = CType(resources.GetObject("btneditjob.ImageOptions.Image"), System.Drawing.Image)
        resources.ApplyResources(Me.btneditjob, "btneditjob")
        Me.btneditjob.Name = "btneditjob"
        '
        'btnaddjob
        '
        Me.btnaddjob.ImageOptions.Image = My.Resources.Resources.plusgreen
        resources.ApplyResources(Me.btnaddjob, "btnaddjob")
        Me.btnaddjob.Name = "btnaddjob"
        '
        'txtscanjobs
        '
        resources.ApplyResources(Me.txtscanjobs, "txtscanjobs")
        Me.txtscanjobs.Name = "txtscanjobs"
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtscanjobs, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtscanjobs, OptionsSpelling1)
        '
        'LabelControl4
        '
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Name = "LabelControl4"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlscansettings)
        Me.Panel1.Controls.Add(Me.trvscanjobs)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'pnlscansettings
        '
        Me.pnlscansettings.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlscansettings.Controls.Add(Me.pnlBarcodes)
        Me.pnlscansettings.Controls.Add(Me.pnldocumentsep)
        Me.pnlscansettings.Controls.Add(Me.pnlfillingrules)
        Me.pnlscansettings.Controls.Add(Me.pnlpostscan)
        Me.pnlscansettings.Controls.Add(Me.pnlscanfrom)
        resources.ApplyResources(Me.pnlscansettings, "pnlscansettings")
        Me.pnlscansettings.Name = "pnlscansettings"
        '
        'pnlBarcodes
        '
        Me.pnlBarcodes.Controls.Add(Me.chkAdvBarcd)
        Me.pnlBarcodes.Controls.Add(Me.lblPassonValMsg)
        Me.pnlBarcodes.Controls.Add(Me.gdbarcodemapping)
        Me.pnlBarcodes.Controls.Add(Me.lkpProfileBarcode)
        Me.pnlBarcodes.Controls.Add(Me.LabelControl3)
        Me.pnlBarcodes.Controls.Add(Me.LabelControl2)
        Me.pnlBarcodes.Controls.Add(Me.btnSetupValBrkr)
        Me.pnlBarcodes.Controls.Add(Me.lblSetuprules)
        Me.pnlBarcodes.Controls.Add(Me.LabelControl1)
        Me.pnlBarcodes.Controls.Add(Me.chkSkipBrcd)
        Me.pnlBarcodes.Controls.Add(Me.chkSepBarcd)
        Me.pnlBarcodes.Controls.Add(Me.lbldocsepbrcd)
        Me.pnlBarcodes.Controls.Add(Me.lkpbarcodeSep)
        Me.pnlBarcodes.Controls.Add(Me.chkcmbBarcodes)
        Me.pnlBarcodes.Controls.Add(Me.lblBarcodetodetect)
        resources.ApplyResources(Me.pnlBarcodes, "pnlBarcodes")
        Me.pnlBarcodes.Name = "pnlBarcodes"
        '
        'chkAdvBarcd
        '
        resources.ApplyResources(Me.chkAdvBarcd, "chkAdvBarcd")
        Me.chkAdvBarcd.Name = "chkAdvBarcd"
        Me.chkAdvBarcd.Properties.Caption = resources.GetString("chkAdvBarcd.Properties.Caption")
        '
        'lblPassonValMsg
        '
        Me.lblPassonValMsg.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblPassonValMsg.Appearance.Image = CType(resources.GetObject("lblPassonValMsg.Appearance.Image"), System.Drawing.Image)
        Me.lblPassonValMsg.Appearance.Options.UseBackColor = True
        Me.lblPassonValMsg.Appearance.Options.UseImage = True
        resources.ApplyResources(Me.lblPassonValMsg, "lblPassonValMsg")
        Me.lblPassonValMsg.Name = "lblPassonValMsg"
        '
        'gdbarcodemapping
        '
        resources.ApplyResources(Me.gdbarcodemapping, "gdbarcodemapping")
        Me.gdbarcodemapping.MainView = Me.gvbarcodemapping
        Me.gdbarcodemapping.Name = "gdbarcodemapping"
        Me.gdbarcodemapping.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvbarcodemapping})
        '
        'gvbarcodemapping
        '
        Me.gvbarcodemapping.GridControl = Me.gdbarcodemapping
        Me.gvbarcodemapping.Name = "gvbarcodemapping"
        Me.gvbarcodemapping.OptionsCustomization.AllowColumnMoving = False
        Me.gvbarcodemapping.OptionsCustomization.AllowFilter = False
        Me.gvbarcodemapping.OptionsCustomization.AllowGroup = False
        Me.gvbarcodemapping.OptionsCustomization.AllowQuickHideColumns = False
        Me.gvbarcodemapping.OptionsCustomization.AllowSort = False
        Me.gvbarcodemapping.OptionsFilter.AllowFilterEditor = False
        Me.gvbarcodemapping.OptionsMenu.EnableColumnMenu = False
        Me.gvbarcodemapping.OptionsMenu.EnableFooterMenu = False
        Me.gvbarcodemapping.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvbarcodemapping.OptionsView.ColumnAutoWidth = False
        Me.gvbarcodemapping.OptionsView.ShowDetailButtons = False
        Me.gvbarcodemapping.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvbarcodemapping.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.gvbarcodemapping.OptionsView.ShowGroupPanel = False
        Me.gvbarcodemapping.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvbarcodemapping.OptionsView.ShowIndicator = False
        Me.gvbarcodemapping.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'lkpProfileBarcode
        '
        resources.ApplyResources(Me.lkpProfileBarcode, "lkpProfileBarcode")
        Me.lkpProfileBarcode.Name = "lkpProfileBarcode"
        Me.lkpProfileBarcode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpProfileBarcode.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpProfileBarcode.Properties.NullText = resources.GetString("lkpProfileBarcode.Properties.NullText")
        Me.lkpProfileBarcode.Properties.ShowFooter = False
        Me.lkpProfileBarcode.Properties.ShowHeader = False
        Me.lkpProfileBarcode.Properties.ShowLines = False
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'LabelControl2
        '
        Me.LabelControl2.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'btnSetupValBrkr
        '
        resources.ApplyResources(Me.btnSetupValBrkr, "btnSetupValBrkr")
        Me.btnSetupValBrkr.Name = "btnSetupValBrkr"
        '
        'lblSetuprules
        '
        resources.ApplyResources(Me.lblSetuprules, "lblSetuprules")
        Me.lblSetuprules.Name = "lblSetuprules"
        '
        'LabelControl1
        '
        Me.LabelControl1.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'chkSkipBrcd
        '
        resources.ApplyResources(Me.chkSkipBrcd, "chkSkipBrcd")
        Me.chkSkipBrcd.Name = "chkSkipBrcd"
        Me.chkSkipBrcd.Properties.Caption = resources.GetString("chkSkipBrcd.Properties.Caption")
        '
        'chkSepBarcd
        '
        resources.ApplyResources(Me.chkSepBarcd, "chkSepBarcd")
        Me.chkSepBarcd.Name = "chkSepBarcd"
        Me.chkSepBarcd.Properties.Caption = resources.GetString("chkSepBarcd.Properties.Caption")
        '
        'lbldocsepbrcd
        '
        Me.lbldocsepbrcd.AllowHtmlString = True
        resources.ApplyResources(Me.lbldocsepbrcd, "lbldocsepbrcd")
        Me.lbldocsepbrcd.Name = "lbldocsepbrcd"
        '
        'lkpbarcodeSep
        '
        resources.ApplyResources(Me.lkpbarcodeSep, "lkpbarcodeSep")
        Me.lkpbarcodeSep.Name = "lkpbarcodeSep"
        Me.lkpbarcodeSep.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpbarcodeSep.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("lkpbarcodeSep.Properties.Buttons1"), CType(resources.GetObject("lkpbarcodeSep.Properties.Buttons2"), Integer), CType(resources.GetObject("lkpbarcodeSep.Properties.Buttons3"), Boolean), CType(resources.GetObject("lkpbarcodeSep.Properties.Buttons4"), Boolean), CType(resources.GetObject("lkpbarcodeSep.Properties.Buttons5"), Boolean), EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, resources.GetString("lkpbarcodeSep.Properties.Buttons6"), CType(resources.GetString("lkpbarcodeSep.Properties.Buttons7"), Object), CType(resources.GetObject("lkpbarcodeSep.Properties.Buttons8"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("lkpbarcodeSep.Properties.Buttons9"), DevExpress.Utils.ToolTipAnchor)), New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpbarcodeSep.Properties.Buttons10"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("lkpbarcodeSep.Properties.Buttons11"), CType(resources.GetObject("lkpbarcodeSep.Properties.Buttons12"), Integer), CType(resources.GetObject("lkpbarcodeSep.Properties.Buttons13"), Boolean), CType(resources.GetObject("lkpbarcodeSep.Properties.Buttons14"), Boolean), CType(resources.GetObject("lkpbarcodeSep.Properties.Buttons15"), Boolean), EditorButtonImageOptions2, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, SerializableAppearanceObject6, SerializableAppearanceObject7, SerializableAppearanceObject8, resources.GetString("lkpbarcodeSep.Properties.Buttons16"), CType(resources.GetString("lkpbarcodeSep.Properties.Buttons17"), Object), CType(resources.GetObject("lkpbarcodeSep.Properties.Buttons18"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("lkpbarcodeSep.Properties.Buttons19"), DevExpress.Utils.ToolTipAnchor))})
        Me.lkpbarcodeSep.Properties.NullText = resources.GetString("lkpbarcodeSep.Properties.NullText")
        '
        'chkcmbBarcodes
        '
        resources.ApplyResources(Me.chkcmbBarcodes, "chkcmbBarcodes")
        Me.chkcmbBarcodes.Name = "chkcmbBarcodes"
        Me.chkcmbBarcodes.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("chkcmbBarcodes.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.chkcmbBarcodes.Properties.SelectAllItemVisible = False
        '
        'lblBarcodetodetect
        '
        Me.lblBarcodetodetect.AllowHtmlString = True
        resources.ApplyResources(Me.lblBarcodetodetect, "lblBarcodetodetect")
        Me.lblBarcodetodetect.Name = "lblBarcodetodetect"
        '
        'pnldocumentsep
        '
        Me.pnldocumentsep.Controls.Add(Me.PopupContainerControlBarcode)
        Me.pnldocumentsep.Controls.Add(Me.PopupContainerControlADR)
        Me.pnldocumentsep.Controls.Add(Me.chkSkipBarcodeSep)
        Me.pnldocumentsep.Controls.Add(Me.lblDefault)
        Me.pnldocumentsep.Controls.Add(Me.chkfilesep)
        Me.pnldocumentsep.Controls.Add(Me.SpnADR)
        Me.pnldocumentsep.Controls.Add(Me.lbladr)
        Me.pnldocumentsep.Controls.Add(Me.lblpercent1)
        Me.pnldocumentsep.Controls.Add(Me.HlinkAdd)
        Me.pnldocumentsep.Controls.Add(Me.spnBatBlnkPg)
        Me.pnldocumentsep.Controls.Add(Me.popADR)
        Me.pnldocumentsep.Controls.Add(Me.lblFlSepPgs)
        Me.pnldocumentsep.Controls.Add(Me.popBarcode)
        Me.pnldocumentsep.Controls.Add(Me.spnPgs)
        Me.pnldocumentsep.Controls.Add(Me.rdgFlSep)
        resources.ApplyResources(Me.pnldocumentsep, "pnldocumentsep")
        Me.pnldocumentsep.Name = "pnldocumentsep"
        '
        'PopupContainerControlBarcode
        '
        Me.PopupContainerControlBarcode.Controls.Add(Me.gdbarcode)
        Me.PopupContainerControlBarcode.Controls.Add(Me.PanelControl4)
        resources.ApplyResources(Me.PopupContainerControlBarcode, "PopupContainerControlBarcode")
        Me.PopupContainerControlBarcode.Name = "PopupContainerControlBarcode"
        '
        'gdbarcode
        '
        resources.ApplyResources(Me.gdbarcode, "gdbarcode")
        Me.gdbarcode.MainView = Me.gvbarcode
        Me.gdbarcode.Name = "gdbarcode"
        Me.gdbarcode.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvbarcode})
        '
        'gvbarcode
        '
        Me.gvbarcode.GridControl = Me.gdbarcode
        Me.gvbarcode.Name = "gvbarcode"
        Me.gvbarcode.OptionsView.ShowColumnHeaders = False
        Me.gvbarcode.OptionsView.ShowGroupPanel = False
        Me.gvbarcode.OptionsView.ShowIndicator = False
        '
        'PanelControl4
        '
        Me.PanelControl4.Controls.Add(Me.btnbarcodeok)
        Me.PanelControl4.Controls.Add(Me.chkselbrdcode)
        resources.ApplyResources(Me.PanelControl4, "PanelControl4")
        Me.PanelControl4.Name = "PanelControl4"
        '
        'btnbarcodeok
        '
        Me.btnbarcodeok.Appearance.ForeColor = System.Drawing.Color.Blue
        Me.btnbarcodeok.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.btnbarcodeok, "btnbarcodeok")
        Me.btnbarcodeok.Name = "btnbarcodeok"
        '
        'chkselbrdcode
        '
        resources.ApplyResources(Me.chkselbrdcode, "chkselbrdcode")
        Me.chkselbrdcode.Name = "chkselbrdcode"
        Me.chkselbrdcode.Properties.Caption = resources.GetString("chkselbrdcode.Properties.Caption")
        '
        'PopupContainerControlADR
        '
        Me.PopupContainerControlADR.Controls.Add(Me.gdadr)
        Me.PopupContainerControlADR.Controls.Add(Me.PanelControl3)
        resources.ApplyResources(Me.PopupContainerControlADR, "PopupContainerControlADR")
        Me.PopupContainerControlADR.Name = "PopupContainerControlADR"
        '
        'gdadr
        '
        resources.ApplyResources(Me.gdadr, "gdadr")
        Me.gdadr.MainView = Me.gvadr
        Me.gdadr.Name = "gdadr"
        Me.gdadr.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvadr})
        '
        'gvadr
        '
        Me.gvadr.GridControl = Me.gdadr
        Me.gvadr.Name = "gvadr"
        Me.gvadr.OptionsView.ShowColumnHeaders = False
        Me.gvadr.OptionsView.ShowGroupPanel = False
        Me.gvadr.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvadr.OptionsView.ShowIndicator = False
        '
        'PanelControl3
        '
        Me.PanelControl3.Controls.Add(Me.btnADROK)
        Me.PanelControl3.Controls.Add(Me.chkseladr)
        resources.ApplyResources(Me.PanelControl3, "PanelControl3")
        Me.PanelControl3.Name = "PanelControl3"
        '
        'btnADROK
        '
        Me.btnADROK.Appearance.ForeColor = System.Drawing.Color.Blue
        Me.btnADROK.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.btnADROK, "btnADROK")
        Me.btnADROK.Name = "btnADROK"
        '
        'chkseladr
        '
        resources.ApplyResources(Me.chkseladr, "chkseladr")
        Me.chkseladr.Name = "chkseladr"
        Me.chkseladr.Properties.Caption = resources.GetString("chkseladr.Properties.Caption")
        '
        'chkSkipBarcodeSep
        '
        resources.ApplyResources(Me.chkSkipBarcodeSep, "chkSkipBarcodeSep")
        Me.chkSkipBarcodeSep.Name = "chkSkipBarcodeSep"
        Me.chkSkipBarcodeSep.Properties.Caption = resources.GetString("chkSkipBarcodeSep.Properties.Caption")
        '
        'lblDefault
        '
        Me.lblDefault.AllowHtmlString = True
        Me.lblDefault.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblDefault.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblDefault, "lblDefault")
        Me.lblDefault.Name = "lblDefault"
        '
        'chkfilesep
        '
        resources.ApplyResources(Me.chkfilesep, "chkfilesep")
        Me.chkfilesep.Name = "chkfilesep"
        Me.chkfilesep.Properties.Caption = resources.GetString("chkfilesep.Properties.Caption")
        '
        'SpnADR
        '
        resources.ApplyResources(Me.SpnADR, "SpnADR")
        Me.SpnADR.Name = "SpnADR"
        Me.SpnADR.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SpnADR.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.SpnADR.Properties.MinValue = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'lbladr
        '
        Me.lbladr.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lbladr.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lbladr, "lbladr")
        Me.lbladr.Name = "lbladr"
        '
        'lblpercent1
        '
        resources.ApplyResources(Me.lblpercent1, "lblpercent1")
        Me.lblpercent1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblpercent1.Appearance.Options.UseBackColor = True
        Me.lblpercent1.Name = "lblpercent1"
        '
        'HlinkAdd
        '
        resources.ApplyResources(Me.HlinkAdd, "HlinkAdd")
        Me.HlinkAdd.Name = "HlinkAdd"
        Me.HlinkAdd.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HlinkAdd.Properties.Appearance.Options.UseBackColor = True
        Me.HlinkAdd.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'spnBatBlnkPg
        '
        resources.ApplyResources(Me.spnBatBlnkPg, "spnBatBlnkPg")
        Me.spnBatBlnkPg.Name = "spnBatBlnkPg"
        Me.spnBatBlnkPg.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spnBatBlnkPg.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.spnBatBlnkPg.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'popADR
        '
        resources.ApplyResources(Me.popADR, "popADR")
        Me.popADR.Name = "popADR"
        Me.popADR.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("popADR.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.popADR.Properties.PopupControl = Me.PopupContainerControlADR
        Me.popADR.Properties.PopupSizeable = False
        Me.popADR.Properties.ShowPopupCloseButton = False
        Me.popADR.Properties.ShowPopupShadow = False
        '
        'lblFlSepPgs
        '
        Me.lblFlSepPgs.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblFlSepPgs.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblFlSepPgs, "lblFlSepPgs")
        Me.lblFlSepPgs.Name = "lblFlSepPgs"
        '
        'popBarcode
        '
        resources.ApplyResources(Me.popBarcode, "popBarcode")
        Me.popBarcode.Name = "popBarcode"
        Me.popBarcode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("popBarcode.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.popBarcode.Properties.PopupControl = Me.PopupContainerControlBarcode
        Me.popBarcode.Properties.PopupSizeable = False
        Me.popBarcode.Properties.ShowPopupCloseButton = False
        Me.popBarcode.Properties.ShowPopupShadow = False
        '
        'spnPgs
        '
        resources.ApplyResources(Me.spnPgs, "spnPgs")
        Me.spnPgs.Name = "spnPgs"
        Me.spnPgs.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spnPgs.Properties.IsFloatValue = False
        Me.spnPgs.Properties.Mask.EditMask = resources.GetString("spnPgs.Properties.Mask.EditMask")
        Me.spnPgs.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.spnPgs.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'rdgFlSep
        '
        resources.ApplyResources(Me.rdgFlSep, "rdgFlSep")
        Me.rdgFlSep.Name = "rdgFlSep"
        Me.rdgFlSep.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdgFlSep.Properties.Appearance.Options.UseBackColor = True
        Me.rdgFlSep.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdgFlSep.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgFlSep.Properties.Items"), resources.GetString("rdgFlSep.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgFlSep.Properties.Items2"), resources.GetString("rdgFlSep.Properties.Items3")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgFlSep.Properties.Items4"), resources.GetString("rdgFlSep.Properties.Items5")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgFlSep.Properties.Items6"), resources.GetString("rdgFlSep.Properties.Items7"))})
        '
        'pnlfillingrules
        '
        Me.pnlfillingrules.Controls.Add(Me.pnlprofilefilling)
        Me.pnlfillingrules.Controls.Add(Me.rdgFilling)
        Me.pnlfillingrules.Controls.Add(Me.pnlregularfilling)
        resources.ApplyResources(Me.pnlfillingrules, "pnlfillingrules")
        Me.pnlfillingrules.Name = "pnlfillingrules"
        '
        'pnlprofilefilling
        '
        Me.pnlprofilefilling.Controls.Add(Me.LabelControl15)
        Me.pnlprofilefilling.Controls.Add(Me.LabelControl14)
        Me.pnlprofilefilling.Controls.Add(Me.LabelControl13)
        Me.pnlprofilefilling.Controls.Add(Me.LabelControl12)
        Me.pnlprofilefilling.Controls.Add(Me.lkpProfile)
        Me.pnlprofilefilling.Controls.Add(Me.LabelControl11)
        resources.ApplyResources(Me.pnlprofilefilling, "pnlprofilefilling")
        Me.pnlprofilefilling.Name = "pnlprofilefilling"
        '
        'LabelControl15
        '
        Me.LabelControl15.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl15.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.LabelControl15, "LabelControl15")
        Me.LabelControl15.Name = "LabelControl15"
        '
        'LabelControl14
        '
        Me.LabelControl14.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl14.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.LabelControl14, "LabelControl14")
        Me.LabelControl14.Name = "LabelControl14"
        '
        'LabelControl13
        '
        Me.LabelControl13.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl13.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.LabelControl13, "LabelControl13")
        Me.LabelControl13.Name = "LabelControl13"
        '
        'LabelControl12
        '
        Me.LabelControl12.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl12.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.LabelControl12, "LabelControl12")
        Me.LabelControl12.Name = "LabelControl12"
        '
        'lkpProfile
        '
        resources.ApplyResources(Me.lkpProfile, "lkpProfile")
        Me.lkpProfile.Name = "lkpProfile"
        Me.lkpProfile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpProfile.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpProfile.Properties.NullText = resources.GetString("lkpProfile.Properties.NullText")
        Me.lkpProfile.Properties.ShowFooter = False
        Me.lkpProfile.Properties.ShowHeader = False
        Me.lkpProfile.Properties.ShowLines = False
        '
        'LabelControl11
        '
        Me.LabelControl11.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl11.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.LabelControl11, "LabelControl11")
        Me.LabelControl11.Name = "LabelControl11"
        '
        'rdgFilling
        '
        resources.ApplyResources(Me.rdgFilling, "rdgFilling")
        Me.rdgFilling.Name = "rdgFilling"
        Me.rdgFilling.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdgFilling.Properties.Appearance.Options.UseBackColor = True
        Me.rdgFilling.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdgFilling.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgFilling.Properties.Items"), resources.GetString("rdgFilling.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgFilling.Properties.Items2"), resources.GetString("rdgFilling.Properties.Items3"))})
        '
        'pnlregularfilling
        '
        Me.pnlregularfilling.Controls.Add(Me.ChkAutoFile)
        Me.pnlregularfilling.Controls.Add(Me.LabelControl10)
        Me.pnlregularfilling.Controls.Add(Me.pnlPreview)
        Me.pnlregularfilling.Controls.Add(Me.lblText)
        Me.pnlregularfilling.Controls.Add(Me.txtFlNmText)
        Me.pnlregularfilling.Controls.Add(Me.cmbSuffix)
        Me.pnlregularfilling.Controls.Add(Me.lblsuffix)
        Me.pnlregularfilling.Controls.Add(Me.cmbPrefix)
        Me.pnlregularfilling.Controls.Add(Me.lblPrefx)
        Me.pnlregularfilling.Controls.Add(Me.cmbDateFormat)
        Me.pnlregularfilling.Controls.Add(Me.lblDatefrmt)
        Me.pnlregularfilling.Controls.Add(Me.lblCntrVal)
        Me.pnlregularfilling.Controls.Add(Me.spnAutoIncr)
        resources.ApplyResources(Me.pnlregularfilling, "pnlregularfilling")
        Me.pnlregularfilling.Name = "pnlregularfilling"
        '
        'ChkAutoFile
        '
        resources.ApplyResources(Me.ChkAutoFile, "ChkAutoFile")
        Me.ChkAutoFile.Name = "ChkAutoFile"
        Me.ChkAutoFile.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.ChkAutoFile.Properties.Caption = resources.GetString("ChkAutoFile.Properties.Caption")
        '
        'LabelControl10
        '
        resources.ApplyResources(Me.LabelControl10, "LabelControl10")
        Me.LabelControl10.LineVisible = True
        Me.LabelControl10.Name = "LabelControl10"
        '
        'pnlPreview
        '
        Me.pnlPreview.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlPreview.Controls.Add(Me.lblPreview)
        Me.pnlPreview.Controls.Add(Me.lblFlNmPreview)
        Me.pnlPreview.Controls.Add(Me.lblError)
        resources.ApplyResources(Me.pnlPreview, "pnlPreview")
        Me.pnlPreview.Name = "pnlPreview"
        '
        'lblPreview
        '
        Me.lblPreview.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblPreview.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblPreview, "lblPreview")
        Me.lblPreview.Name = "lblPreview"
        '
        'lblFlNmPreview
        '
        resources.ApplyResources(Me.lblFlNmPreview, "lblFlNmPreview")
        Me.lblFlNmPreview.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.lblFlNmPreview.Name = "lblFlNmPreview"
        '
        'lblError
        '
        Me.lblError.Appearance.Font = CType(resources.GetObject("lblError.Appearance.Font"), System.Drawing.Font)
        Me.lblError.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.lblError.Appearance.Image = CType(resources.GetObject("lblError.Appearance.Image"), System.Drawing.Image)
        Me.lblError.Appearance.Options.UseFont = True
        Me.lblError.Appearance.Options.UseForeColor = True
        Me.lblError.Appearance.Options.UseImage = True
        Me.lblError.Appearance.Options.UseTextOptions = True
        Me.lblError.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        resources.ApplyResources(Me.lblError, "lblError")
        Me.lblError.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
        Me.lblError.Name = "lblError"
        '
        'lblText
        '
        Me.lblText.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblText.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblText, "lblText")
        Me.lblText.Name = "lblText"
        '
        'txtFlNmText
        '
        resources.ApplyResources(Me.txtFlNmText, "txtFlNmText")
        Me.txtFlNmText.Name = "txtFlNmText"
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtFlNmText, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtFlNmText, OptionsSpelling2)
        '
        'cmbSuffix
        '
        resources.ApplyResources(Me.cmbSuffix, "cmbSuffix")
        Me.cmbSuffix.Name = "cmbSuffix"
        Me.cmbSuffix.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbSuffix.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbSuffix.Properties.Items.AddRange(New Object() {resources.GetString("cmbSuffix.Properties.Items"), resources.GetString("cmbSuffix.Properties.Items1"), resources.GetString("cmbSuffix.Properties.Items2"), resources.GetString("cmbSuffix.Properties.Items3")})
        Me.cmbSuffix.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblsuffix
        '
        Me.lblsuffix.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblsuffix.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblsuffix, "lblsuffix")
        Me.lblsuffix.Name = "lblsuffix"
        '
        'cmbPrefix
        '
        resources.ApplyResources(Me.cmbPrefix, "cmbPrefix")
        Me.cmbPrefix.Name = "cmbPrefix"
        Me.cmbPrefix.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbPrefix.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbPrefix.Properties.Items.AddRange(New Object() {resources.GetString("cmbPrefix.Properties.Items"), resources.GetString("cmbPrefix.Properties.Items1"), resources.GetString("cmbPrefix.Properties.Items2"), resources.GetString("cmbPrefix.Properties.Items3"), resources.GetString("cmbPrefix.Properties.Items4")})
        Me.cmbPrefix.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblPrefx
        '
        Me.lblPrefx.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblPrefx.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblPrefx, "lblPrefx")
        Me.lblPrefx.Name = "lblPrefx"
        '
        'cmbDateFormat
        '
        resources.ApplyResources(Me.cmbDateFormat, "cmbDateFormat")
        Me.cmbDateFormat.Name = "cmbDateFormat"
        Me.cmbDateFormat.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbDateFormat.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbDateFormat.Properties.DropDownRows = 8
        Me.cmbDateFormat.Properties.Items.AddRange(New Object() {resources.GetString("cmbDateFormat.Properties.Items"), resources.GetString("cmbDateFormat.Properties.Items1"), resources.GetString("cmbDateFormat.Properties.Items2"), resources.GetString("cmbDateFormat.Properties.Items3"), resources.GetString("cmbDateFormat.Properties.Items4"), resources.GetString("cmbDateFormat.Properties.Items5"), resources.GetString("cmbDateFormat.Properties.Items6"), resources.GetString("cmbDateFormat.Properties.Items7"), resources.GetString("cmbDateFormat.Properties.Items8"), resources.GetString("cmbDateFormat.Properties.Items9"), resources.GetString("cmbDateFormat.Properties.Items10")})
        Me.cmbDateFormat.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblDatefrmt
        '
        Me.lblDatefrmt.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblDatefrmt.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblDatefrmt, "lblDatefrmt")
        Me.lblDatefrmt.Name = "lblDatefrmt"
        '
        'lblCntrVal
        '
        Me.lblCntrVal.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblCntrVal.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblCntrVal, "lblCntrVal")
        Me.lblCntrVal.Name = "lblCntrVal"
        '
        'spnAutoIncr
        '
        resources.ApplyResources(Me.spnAutoIncr, "spnAutoIncr")
        Me.spnAutoIncr.Name = "spnAutoIncr"
        Me.spnAutoIncr.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spnAutoIncr.Properties.IsFloatValue = False
        Me.spnAutoIncr.Properties.Mask.EditMask = resources.GetString("spnAutoIncr.Properties.Mask.EditMask")
        Me.spnAutoIncr.Properties.MaxValue = New Decimal(New Integer() {10000000, 0, 0, 0})
        '
        'pnlpostscan
        '
        Me.pnlpostscan.Controls.Add(Me.pnlEdgeFillup)
        Me.pnlpostscan.Controls.Add(Me.LabelControl17)
        Me.pnlpostscan.Controls.Add(Me.chkEdgeFillup)
        Me.pnlpostscan.Controls.Add(Me.ChkDeskew)
        Me.pnlpostscan.Controls.Add(Me.lblPostScan)
        Me.pnlpostscan.Controls.Add(Me.chkOCR)
        resources.ApplyResources(Me.pnlpostscan, "pnlpostscan")
        Me.pnlpostscan.Name = "pnlpostscan"
        '
        'pnlEdgeFillup
        '
        Me.pnlEdgeFillup.Controls.Add(Me.clrEdgeFillup)
        Me.pnlEdgeFillup.Controls.Add(Me.spnRight)
        Me.pnlEdgeFillup.Controls.Add(Me.spnbottom)
        Me.pnlEdgeFillup.Controls.Add(Me.spnLeft)
        Me.pnlEdgeFillup.Controls.Add(Me.spnTop)
        Me.pnlEdgeFillup.Controls.Add(Me.LabelControl21)
        Me.pnlEdgeFillup.Controls.Add(Me.LabelControl20)
        Me.pnlEdgeFillup.Controls.Add(Me.LabelControl22)
        Me.pnlEdgeFillup.Controls.Add(Me.LabelControl19)
        Me.pnlEdgeFillup.Controls.Add(Me.LabelControl18)
        resources.ApplyResources(Me.pnlEdgeFillup, "pnlEdgeFillup")
        Me.pnlEdgeFillup.Name = "pnlEdgeFillup"
        '
        'clrEdgeFillup
        '
        resources.ApplyResources(Me.clrEdgeFillup, "clrEdgeFillup")
        Me.clrEdgeFillup.Name = "clrEdgeFillup"
        Me.clrEdgeFillup.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("clrEdgeFillup.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.clrEdgeFillup.Properties.NullColor = System.Drawing.Color.Empty
        '
        'spnRight
        '
        resources.ApplyResources(Me.spnRight, "spnRight")
        Me.spnRight.Name = "spnRight"
        Me.spnRight.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("spnRight.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'spnbottom
        '
        resources.ApplyResources(Me.spnbottom, "spnbottom")
        Me.spnbottom.Name = "spnbottom"
        Me.spnbottom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("spnbottom.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'spnLeft
        '
        resources.ApplyResources(Me.spnLeft, "spnLeft")
        Me.spnLeft.Name = "spnLeft"
        Me.spnLeft.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("spnLeft.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'spnTop
        '
        resources.ApplyResources(Me.spnTop, "spnTop")
        Me.spnTop.Name = "spnTop"
        Me.spnTop.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("spnTop.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'LabelControl21
        '
        resources.ApplyResources(Me.LabelControl21, "LabelControl21")
        Me.LabelControl21.Name = "LabelControl21"
        '
        'LabelControl20
        '
        resources.ApplyResources(Me.LabelControl20, "LabelControl20")
        Me.LabelControl20.Name = "LabelControl20"
        '
        'LabelControl22
        '
        resources.ApplyResources(Me.LabelControl22, "LabelControl22")
        Me.LabelControl22.Name = "LabelControl22"
        '
        'LabelControl19
        '
        resources.ApplyResources(Me.LabelControl19, "LabelControl19")
        Me.LabelControl19.Name = "LabelControl19"
        '
        'LabelControl18
        '
        resources.ApplyResources(Me.LabelControl18, "LabelControl18")
        Me.LabelControl18.Name = "LabelControl18"
        '
        'LabelControl17
        '
        resources.ApplyResources(Me.LabelControl17, "LabelControl17")
        Me.LabelControl17.LineVisible = True
        Me.LabelControl17.Name = "LabelControl17"
        '
        'chkEdgeFillup
        '
        resources.ApplyResources(Me.chkEdgeFillup, "chkEdgeFillup")
        Me.chkEdgeFillup.Name = "chkEdgeFillup"
        Me.chkEdgeFillup.Properties.Caption = resources.GetString("chkEdgeFillup.Properties.Caption")
        '
        'ChkDeskew
        '
        resources.ApplyResources(Me.ChkDeskew, "ChkDeskew")
        Me.ChkDeskew.Name = "ChkDeskew"
        Me.ChkDeskew.Properties.Caption = resources.GetString("ChkDeskew.Properties.Caption")
        '
        'lblPostScan
        '
        Me.lblPostScan.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblPostScan, "lblPostScan")
        Me.lblPostScan.Name = "lblPostScan"
        '
        'chkOCR
        '
        resources.ApplyResources(Me.chkOCR, "chkOCR")
        Me.chkOCR.Name = "chkOCR"
        Me.chkOCR.Properties.Caption = resources.GetString("chkOCR.Properties.Caption")
        '
        'pnlscanfrom
        '
        Me.pnlscanfrom.Controls.Add(Me.rdgScanjobs)
        Me.pnlscanfrom.Controls.Add(Me.lblscanfrom)
        Me.pnlscanfrom.Controls.Add(Me.pnlscanner)
        Me.pnlscanfrom.Controls.Add(Me.pnlfolder)
        resources.ApplyResources(Me.pnlscanfrom, "pnlscanfrom")
        Me.pnlscanfrom.Name = "pnlscanfrom"
        '
        'rdgScanjobs
        '
        resources.ApplyResources(Me.rdgScanjobs, "rdgScanjobs")
        Me.rdgScanjobs.Name = "rdgScanjobs"
        Me.rdgScanjobs.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdgScanjobs.Properties.Appearance.Options.UseBackColor = True
        Me.rdgScanjobs.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdgScanjobs.Properties.Columns = 2
        Me.rdgScanjobs.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgScanjobs.Properties.Items"), resources.GetString("rdgScanjobs.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgScanjobs.Properties.Items2"), resources.GetString("rdgScanjobs.Properties.Items3"))})
        '
        'lblscanfrom
        '
        resources.ApplyResources(Me.lblscanfrom, "lblscanfrom")
        Me.lblscanfrom.Name = "lblscanfrom"
        '
        'pnlscanner
        '
        Me.pnlscanner.Controls.Add(Me.hypclearscanner)
        Me.pnlscanner.Controls.Add(Me.chkScanUI)
        Me.pnlscanner.Controls.Add(Me.lblpercent)
        Me.pnlscanner.Controls.Add(Me.spnblnkpg)
        Me.pnlscanner.Controls.Add(Me.spncontrast)
        Me.pnlscanner.Controls.Add(Me.chkNeg)
        Me.pnlscanner.Controls.Add(Me.rdgFeeder)
        Me.pnlscanner.Controls.Add(Me.chkHdIndi)
        Me.pnlscanner.Controls.Add(Me.lblContrast)
        Me.pnlscanner.Controls.Add(Me.spnbrightness)
        Me.pnlscanner.Controls.Add(Me.lblbrigt)
        Me.pnlscanner.Controls.Add(Me.spnthreshold)
        Me.pnlscanner.Controls.Add(Me.lblthresh)
        Me.pnlscanner.Controls.Add(Me.lblskipblkpg)
        Me.pnlscanner.Controls.Add(Me.chkBrit_Contr)
        Me.pnlscanner.Controls.Add(Me.chkThreshold)
        Me.pnlscanner.Controls.Add(Me.chkduplex)
        Me.pnlscanner.Controls.Add(Me.chkautodeskew)
        Me.pnlscanner.Controls.Add(Me.chkSkipBlnkPg)
        Me.pnlscanner.Controls.Add(Me.cmbfileformat)
        Me.pnlscanner.Controls.Add(Me.cmbquality)
        Me.pnlscanner.Controls.Add(Me.cmbpapersize)
        Me.pnlscanner.Controls.Add(Me.cmbscanmode)
        Me.pnlscanner.Controls.Add(Me.lblfeeder)
        Me.pnlscanner.Controls.Add(Me.lblpapersize)
        Me.pnlscanner.Controls.Add(Me.lblfileformat)
        Me.pnlscanner.Controls.Add(Me.lblquality)
        Me.pnlscanner.Controls.Add(Me.lblscanmode)
        Me.pnlscanner.Controls.Add(Me.hypSelscanner)
        Me.pnlscanner.Controls.Add(Me.lblScanner)
        Me.pnlscanner.Controls.Add(Me.lblselscanner)
        resources.ApplyResources(Me.pnlscanner, "pnlscanner")
        Me.pnlscanner.Name = "pnlscanner"
        '
        'hypclearscanner
        '
        Me.hypclearscanner.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.hypclearscanner, "hypclearscanner")
        Me.hypclearscanner.Name = "hypclearscanner"
        '
        'chkScanUI
        '
        resources.ApplyResources(Me.chkScanUI, "chkScanUI")
        Me.chkScanUI.Name = "chkScanUI"
        Me.chkScanUI.Properties.Caption = resources.GetString("chkScanUI.Properties.Caption")
        '
        'lblpercent
        '
        Me.lblpercent.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblpercent.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblpercent, "lblpercent")
        Me.lblpercent.Name = "lblpercent"
        '
        'spnblnkpg
        '
        resources.ApplyResources(Me.spnblnkpg, "spnblnkpg")
        Me.spnblnkpg.Name = "spnblnkpg"
        Me.spnblnkpg.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spnblnkpg.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'spncontrast
        '
        resources.ApplyResources(Me.spncontrast, "spncontrast")
        Me.spncontrast.Name = "spncontrast"
        Me.spncontrast.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spncontrast.Properties.IsFloatValue = False
        Me.spncontrast.Properties.Mask.EditMask = resources.GetString("spncontrast.Properties.Mask.EditMask")
        Me.spncontrast.Properties.MaxValue = New Decimal(New Integer() {50, 0, 0, 0})
        Me.spncontrast.Properties.MinValue = New Decimal(New Integer() {50, 0, 0, -2147483648})
        '
        'chkNeg
        '
        resources.ApplyResources(Me.chkNeg, "chkNeg")
        Me.chkNeg.Name = "chkNeg"
        Me.chkNeg.Properties.Caption = resources.GetString("chkNeg.Properties.Caption")
        '
        'rdgFeeder
        '
        resources.ApplyResources(Me.rdgFeeder, "rdgFeeder")
        Me.rdgFeeder.Name = "rdgFeeder"
        Me.rdgFeeder.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdgFeeder.Properties.Appearance.Options.UseBackColor = True
        Me.rdgFeeder.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdgFeeder.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgFeeder.Properties.Items"), resources.GetString("rdgFeeder.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgFeeder.Properties.Items2"), resources.GetString("rdgFeeder.Properties.Items3"))})
        '
        'chkHdIndi
        '
        resources.ApplyResources(Me.chkHdIndi, "chkHdIndi")
        Me.chkHdIndi.Name = "chkHdIndi"
        Me.chkHdIndi.Properties.Caption = resources.GetString("chkHdIndi.Properties.Caption")
        '
        'lblContrast
        '
        Me.lblContrast.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblContrast.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblContrast, "lblContrast")
        Me.lblContrast.Name = "lblContrast"
        '
        'spnbrightness
        '
        resources.ApplyResources(Me.spnbrightness, "spnbrightness")
        Me.spnbrightness.Name = "spnbrightness"
        Me.spnbrightness.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spnbrightness.Properties.IsFloatValue = False
        Me.spnbrightness.Properties.Mask.EditMask = resources.GetString("spnbrightness.Properties.Mask.EditMask")
        Me.spnbrightness.Properties.MaxValue = New Decimal(New Integer() {50, 0, 0, 0})
        Me.spnbrightness.Properties.MinValue = New Decimal(New Integer() {50, 0, 0, -2147483648})
        '
        'lblbrigt
        '
        Me.lblbrigt.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblbrigt.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblbrigt, "lblbrigt")
        Me.lblbrigt.Name = "lblbrigt"
        '
        'spnthreshold
        '
        resources.ApplyResources(Me.spnthreshold, "spnthreshold")
        Me.spnthreshold.Name = "spnthreshold"
        Me.spnthreshold.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spnthreshold.Properties.IsFloatValue = False
        Me.spnthreshold.Properties.Mask.EditMask = resources.GetString("spnthreshold.Properties.Mask.EditMask")
        Me.spnthreshold.Properties.MaxValue = New Decimal(New Integer() {25, 0, 0, 0})
        Me.spnthreshold.Properties.MinValue = New Decimal(New Integer() {25, 0, 0, -2147483648})
        '
        'lblthresh
        '
        Me.lblthresh.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblthresh.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblthresh, "lblthresh")
        Me.lblthresh.Name = "lblthresh"
        '
        'lblskipblkpg
        '
        Me.lblskipblkpg.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblskipblkpg.Appearance.Options.UseBackColor = True
        Me.lblskipblkpg.Appearance.Options.UseTextOptions = True
        Me.lblskipblkpg.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        resources.ApplyResources(Me.lblskipblkpg, "lblskipblkpg")
        Me.lblskipblkpg.Name = "lblskipblkpg"
        '
        'chkBrit_Contr
        '
        resources.ApplyResources(Me.chkBrit_Contr, "chkBrit_Contr")
        Me.chkBrit_Contr.Name = "chkBrit_Contr"
        Me.chkBrit_Contr.Properties.Caption = resources.GetString("chkBrit_Contr.Properties.Caption")
        '
        'chkThreshold
        '
        resources.ApplyResources(Me.chkThreshold, "chkThreshold")
        Me.chkThreshold.Name = "chkThreshold"
        Me.chkThreshold.Properties.Caption = resources.GetString("chkThreshold.Properties.Caption")
        '
        'chkduplex
        '
        resources.ApplyResources(Me.chkduplex, "chkduplex")
        Me.chkduplex.Name = "chkduplex"
        Me.chkduplex.Properties.Caption = resources.GetString("chkduplex.Properties.Caption")
        '
        'chkautodeskew
        '
        resources.ApplyResources(Me.chkautodeskew, "chkautodeskew")
        Me.chkautodeskew.Name = "chkautodeskew"
        Me.chkautodeskew.Properties.Caption = resources.GetString("chkautodeskew.Properties.Caption")
        Me.chkautodeskew.Properties.ImageOptions.ImageChecked = My.Resources.Resources.plusgreen
        '
        'chkSkipBlnkPg
        '
        resources.ApplyResources(Me.chkSkipBlnkPg, "chkSkipBlnkPg")
        Me.chkSkipBlnkPg.Name = "chkSkipBlnkPg"
        Me.chkSkipBlnkPg.Properties.Caption = resources.GetString("chkSkipBlnkPg.Properties.Caption")
        '
        'cmbfileformat
        '
        resources.ApplyResources(Me.cmbfileformat, "cmbfileformat")
        Me.cmbfileformat.Name = "cmbfileformat"
        Me.cmbfileformat.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbfileformat.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbfileformat.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'cmbquality
        '
        resources.ApplyResources(Me.cmbquality, "cmbquality")
        Me.cmbquality.Name = "cmbquality"
        Me.cmbquality.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbquality.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbquality.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'cmbpapersize
        '
        resources.ApplyResources(Me.cmbpapersize, "cmbpapersize")
        Me.cmbpapersize.Name = "cmbpapersize"
        Me.cmbpapersize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbpapersize.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbpapersize.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'cmbscanmode
        '
        resources.ApplyResources(Me.cmbscanmode, "cmbscanmode")
        Me.cmbscanmode.Name = "cmbscanmode"
        Me.cmbscanmode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbscanmode.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbscanmode.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblfeeder
        '
        Me.lblfeeder.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblfeeder.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblfeeder, "lblfeeder")
        Me.lblfeeder.Name = "lblfeeder"
        '
        'lblpapersize
        '
        Me.lblpapersize.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblpapersize.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblpapersize, "lblpapersize")
        Me.lblpapersize.Name = "lblpapersize"
        '
        'lblfileformat
        '
        Me.lblfileformat.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblfileformat.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblfileformat, "lblfileformat")
        Me.lblfileformat.Name = "lblfileformat"
        '
        'lblquality
        '
        Me.lblquality.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblquality.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblquality, "lblquality")
        Me.lblquality.Name = "lblquality"
        '
        'lblscanmode
        '
        Me.lblscanmode.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblscanmode.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblscanmode, "lblscanmode")
        Me.lblscanmode.Name = "lblscanmode"
        '
        'hypSelscanner
        '
        Me.hypSelscanner.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.hypSelscanner, "hypSelscanner")
        Me.hypSelscanner.Name = "hypSelscanner"
        '
        'lblScanner
        '
        resources.ApplyResources(Me.lblScanner, "lblScanner")
        Me.lblScanner.Name = "lblScanner"
        Me.lblScanner.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.lblScanner.Properties.ReadOnly = True
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.lblScanner, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.lblScanner, OptionsSpelling3)
        '
        'lblselscanner
        '
        resources.ApplyResources(Me.lblselscanner, "lblselscanner")
        Me.lblselscanner.Name = "lblselscanner"
        '
        'pnlfolder
        '
        Me.pnlfolder.Controls.Add(Me.spnblnpage_folder)
        Me.pnlfolder.Controls.Add(Me.chkskipbankpage_folder)
        Me.pnlfolder.Controls.Add(Me.LabelControl5)
        Me.pnlfolder.Controls.Add(Me.lblfsfileformat)
        Me.pnlfolder.Controls.Add(Me.cklstFileTypes)
        Me.pnlfolder.Controls.Add(Me.lblFileFormat1)
        Me.pnlfolder.Controls.Add(Me.chkDelSrcFiles)
        Me.pnlfolder.Controls.Add(Me.chkNewDocFile)
        Me.pnlfolder.Controls.Add(Me.hypSelectFolder)
        Me.pnlfolder.Controls.Add(Me.lblfolderpath)
        Me.pnlfolder.Controls.Add(Me.lblfolder)
        Me.pnlfolder.Controls.Add(Me.lblfiletype)
        resources.ApplyResources(Me.pnlfolder, "pnlfolder")
        Me.pnlfolder.Name = "pnlfolder"
        '
        'spnblnpage_folder
        '
        resources.ApplyResources(Me.spnblnpage_folder, "spnblnpage_folder")
        Me.spnblnpage_folder.Name = "spnblnpage_folder"
        Me.spnblnpage_folder.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("spnblnpage_folder.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'chkskipbankpage_folder
        '
        resources.ApplyResources(Me.chkskipbankpage_folder, "chkskipbankpage_folder")
        Me.chkskipbankpage_folder.Name = "chkskipbankpage_folder"
        Me.chkskipbankpage_folder.Properties.Caption = resources.GetString("chkskipbankpage_folder.Properties.Caption")
        '
        'LabelControl5
        '
        resources.ApplyResources(Me.LabelControl5, "LabelControl5")
        Me.LabelControl5.LineVisible = True
        Me.LabelControl5.Name = "LabelControl5"
        '
        'lblfsfileformat
        '
        Me.lblfsfileformat.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblfsfileformat.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblfsfileformat, "lblfsfileformat")
        Me.lblfsfileformat.Name = "lblfsfileformat"
        '
        'cklstFileTypes
        '
        Me.cklstFileTypes.Cursor = System.Windows.Forms.Cursors.Default
        Me.cklstFileTypes.HorizontalScrollbar = True
        Me.cklstFileTypes.ItemHeight = 22
        Me.cklstFileTypes.Items.AddRange(New DevExpress.XtraEditors.Controls.CheckedListBoxItem() {New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("cklstFileTypes.Items"), resources.GetString("cklstFileTypes.Items1")), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("cklstFileTypes.Items2"), resources.GetString("cklstFileTypes.Items3")), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("cklstFileTypes.Items4"), resources.GetString("cklstFileTypes.Items5")), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("cklstFileTypes.Items6"), resources.GetString("cklstFileTypes.Items7"))})
        resources.ApplyResources(Me.cklstFileTypes, "cklstFileTypes")
        Me.cklstFileTypes.MultiColumn = True
        Me.cklstFileTypes.Name = "cklstFileTypes"
        Me.cklstFileTypes.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        '
        'lblFileFormat1
        '
        Me.lblFileFormat1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblFileFormat1.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblFileFormat1, "lblFileFormat1")
        Me.lblFileFormat1.Name = "lblFileFormat1"
        '
        'chkDelSrcFiles
        '
        resources.ApplyResources(Me.chkDelSrcFiles, "chkDelSrcFiles")
        Me.chkDelSrcFiles.Name = "chkDelSrcFiles"
        Me.chkDelSrcFiles.Properties.Caption = resources.GetString("chkDelSrcFiles.Properties.Caption")
        '
        'chkNewDocFile
        '
        resources.ApplyResources(Me.chkNewDocFile, "chkNewDocFile")
        Me.chkNewDocFile.Name = "chkNewDocFile"
        Me.chkNewDocFile.Properties.Caption = resources.GetString("chkNewDocFile.Properties.Caption")
        '
        'hypSelectFolder
        '
        Me.hypSelectFolder.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.hypSelectFolder, "hypSelectFolder")
        Me.hypSelectFolder.Name = "hypSelectFolder"
        '
        'lblfolderpath
        '
        resources.ApplyResources(Me.lblfolderpath, "lblfolderpath")
        Me.lblfolderpath.Name = "lblfolderpath"
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.lblfolderpath, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.lblfolderpath, OptionsSpelling4)
        '
        'lblfolder
        '
        Me.lblfolder.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblfolder.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblfolder, "lblfolder")
        Me.lblfolder.Name = "lblfolder"
        '
        'lblfiletype
        '
        Me.lblfiletype.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblfiletype.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblfiletype, "lblfiletype")
        Me.lblfiletype.Name = "lblfiletype"
        '
        'trvscanjobs
        '
        Me.trvscanjobs.Appearance.Row.Options.UseTextOptions = True
        Me.trvscanjobs.Appearance.Row.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.trvscanjobs.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.trvscanjobs.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.TreeListColumn1})
        resources.ApplyResources(Me.trvscanjobs, "trvscanjobs")
        Me.trvscanjobs.FixedLineWidth = 1
        Me.trvscanjobs.Name = "trvscanjobs"
        Me.trvscanjobs.BeginUnboundLoad()
        Me.trvscanjobs.AppendNode(New Object() {"Scan Settings"}, -1, -1, -1, 4)
        Me.trvscanjobs.AppendNode(New Object() {"Doc. Separator"}, -1, -1, 0, 1)
        Me.trvscanjobs.AppendNode(New Object() {"Filing Rules"}, -1, -1, 0, 2)
        Me.trvscanjobs.AppendNode(New Object() {"Post Scan Options"}, -1, 0, 0, 3)
        Me.trvscanjobs.AppendNode(New Object() {"Barcodes"}, -1, 0, 0, 0)
        Me.trvscanjobs.EndUnboundLoad()
        Me.trvscanjobs.OptionsBehavior.Editable = False
        Me.trvscanjobs.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.trvscanjobs.OptionsView.BestFitNodes = DevExpress.XtraTreeList.TreeListBestFitNodes.All
        Me.trvscanjobs.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFullFocus
        Me.trvscanjobs.OptionsView.ShowButtons = False
        Me.trvscanjobs.OptionsView.ShowColumns = False
        Me.trvscanjobs.OptionsView.ShowFilterPanelMode = DevExpress.XtraTreeList.ShowFilterPanelMode.Never
        Me.trvscanjobs.OptionsView.ShowHorzLines = False
        Me.trvscanjobs.OptionsView.ShowIndicator = False
        Me.trvscanjobs.OptionsView.ShowRoot = False
        Me.trvscanjobs.OptionsView.ShowVertLines = False
        Me.trvscanjobs.OptionsView.TreeLineStyle = DevExpress.XtraTreeList.LineStyle.Percent50
        Me.trvscanjobs.StateImageList = Me.ImageCollection1
        Me.trvscanjobs.TreeLevelWidth = 15
        '
        'TreeListColumn1
        '
        resources.ApplyResources(Me.TreeListColumn1, "TreeListColumn1")
        Me.TreeListColumn1.FieldName = "TreeListColumn1"
        Me.TreeListColumn1.Name = "TreeListColumn1"
        Me.TreeListColumn1.OptionsColumn.AllowEdit = False
        Me.TreeListColumn1.OptionsColumn.AllowMove = False
        Me.TreeListColumn1.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.TreeListColumn1.OptionsColumn.AllowSize = False
        Me.TreeListColumn1.OptionsColumn.AllowSort = False
        Me.TreeListColumn1.OptionsColumn.FixedWidth = True
        Me.TreeListColumn1.OptionsColumn.ReadOnly = True
        Me.TreeListColumn1.OptionsColumn.ShowInCustomizationForm = False
        Me.TreeListColumn1.OptionsColumn.ShowInExpressionEditor = False
        Me.TreeListColumn1.OptionsFilter.AllowAutoFilter = False
        Me.TreeListColumn1.OptionsFilter.AllowFilter = False
        '
        'ImageCollection1
        '
        resources.ApplyResources(Me.ImageCollection1, "ImageCollection1")
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.Images.SetKeyName(0, "barcodes.png")
        Me.ImageCollection1.Images.SetKeyName(1, "doc.seperator-1.png")
        Me.ImageCollection1.Images.SetKeyName(2, "filing-rules-2.png")
        Me.ImageCollection1.Images.SetKeyName(3, "post-scan-settings.png")
        Me.ImageCollection1.Images.SetKeyName(4, "settings-4.png")
        '
        'popContBarcd
        '
        resources.ApplyResources(Me.popContBarcd, "popContBarcd")
        Me.popContBarcd.Name = "popContBarcd"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'btnBrcdOK
        '
        Me.btnBrcdOK.Appearance.Font = CType(resources.GetObject("btnBrcdOK.Appearance.Font"), System.Drawing.Font)
        Me.btnBrcdOK.Appearance.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btnBrcdOK.Appearance.Options.UseFont = True
        Me.btnBrcdOK.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.btnBrcdOK, "btnBrcdOK")
        Me.btnBrcdOK.Name = "btnBrcdOK"
        '
        'chkSelBrcd
        '
        resources.ApplyResources(Me.chkSelBrcd, "chkSelBrcd")
        Me.chkSelBrcd.Name = "chkSelBrcd"
        Me.chkSelBrcd.Properties.Caption = resources.GetString("chkSelBrcd.Properties.Caption")
        '
        'PanelControl2
        '
        Me.PanelControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl2.Controls.Add(Me.btncan)
        Me.PanelControl2.Controls.Add(Me.picLock)
        Me.PanelControl2.Controls.Add(Me.btnClose)
        Me.PanelControl2.Controls.Add(Me.LabelControl16)
        Me.PanelControl2.Controls.Add(Me.chkLocked)
        Me.PanelControl2.Controls.Add(Me.btnSave)
        resources.ApplyResources(Me.PanelControl2, "PanelControl2")
        Me.PanelControl2.Name = "PanelControl2"
        '
        'btncan
        '
        resources.ApplyResources(Me.btncan, "btncan")
        Me.btncan.Name = "btncan"
        '
        'picLock
        '
        Me.picLock.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.picLock, "picLock")
        Me.picLock.Name = "picLock"
        Me.picLock.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picLock.Properties.Appearance.Options.UseBackColor = True
        Me.picLock.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        '
        'LabelControl16
        '
        resources.ApplyResources(Me.LabelControl16, "LabelControl16")
        Me.LabelControl16.Name = "LabelControl16"
        '
        'chkLocked
        '
        resources.ApplyResources(Me.chkLocked, "chkLocked")
        Me.chkLocked.Name = "chkLocked"
        Me.chkLocked.Properties.Caption = resources.GetString("chkLocked.Properties.Caption")
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        '
        'SpellChecker1
        '
        Me.SpellChecker1.ParentContainer = Me
        '
        'frmScanJobs
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelControl2)
        Me.Controls.Add(Me.PanelControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScanJobs"
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.lkpscanjobs.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtscanjobs.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.pnlscansettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlscansettings.ResumeLayout(False)
        CType(Me.pnlBarcodes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBarcodes.ResumeLayout(False)
        Me.pnlBarcodes.PerformLayout()
        CType(Me.chkAdvBarcd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gdbarcodemapping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvbarcodemapping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpProfileBarcode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSkipBrcd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSepBarcd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpbarcodeSep.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkcmbBarcodes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnldocumentsep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnldocumentsep.ResumeLayout(False)
        Me.pnldocumentsep.PerformLayout()
        CType(Me.PopupContainerControlBarcode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopupContainerControlBarcode.ResumeLayout(False)
        CType(Me.gdbarcode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvbarcode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl4.ResumeLayout(False)
        CType(Me.chkselbrdcode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupContainerControlADR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopupContainerControlADR.ResumeLayout(False)
        CType(Me.gdadr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvadr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl3.ResumeLayout(False)
        CType(Me.chkseladr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSkipBarcodeSep.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkfilesep.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpnADR.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HlinkAdd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnBatBlnkPg.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popADR.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popBarcode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnPgs.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdgFlSep.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlfillingrules, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlfillingrules.ResumeLayout(False)
        CType(Me.pnlprofilefilling, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlprofilefilling.ResumeLayout(False)
        Me.pnlprofilefilling.PerformLayout()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdgFilling.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlregularfilling, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlregularfilling.ResumeLayout(False)
        Me.pnlregularfilling.PerformLayout()
        CType(Me.ChkAutoFile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPreview.ResumeLayout(False)
        Me.pnlPreview.PerformLayout()
        CType(Me.txtFlNmText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbSuffix.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbPrefix.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbDateFormat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnAutoIncr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlpostscan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlpostscan.ResumeLayout(False)
        Me.pnlpostscan.PerformLayout()
        CType(Me.pnlEdgeFillup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEdgeFillup.ResumeLayout(False)
        Me.pnlEdgeFillup.PerformLayout()
        CType(Me.clrEdgeFillup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnRight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnbottom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnLeft.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnTop.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkEdgeFillup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkDeskew.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkOCR.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlscanfrom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlscanfrom.ResumeLayout(False)
        Me.pnlscanfrom.PerformLayout()
        CType(Me.rdgScanjobs.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlscanner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlscanner.ResumeLayout(False)
        Me.pnlscanner.PerformLayout()
        CType(Me.chkScanUI.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnblnkpg.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spncontrast.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkNeg.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdgFeeder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHdIndi.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnbrightness.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnthreshold.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkBrit_Contr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkThreshold.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkduplex.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkautodeskew.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSkipBlnkPg.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbfileformat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbquality.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbpapersize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbscanmode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblScanner.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlfolder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlfolder.ResumeLayout(False)
        Me.pnlfolder.PerformLayout()
        CType(Me.spnblnpage_folder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkskipbankpage_folder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cklstFileTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDelSrcFiles.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkNewDocFile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblfolderpath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trvscanjobs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popContBarcd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSelBrcd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        Me.PanelControl2.PerformLayout()
        CType(Me.picLock.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkLocked.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
