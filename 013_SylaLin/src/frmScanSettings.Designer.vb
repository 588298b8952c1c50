Partial Class frmScanSettings
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScanSettings))
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Me.Label1 = New DevExpress.XtraEditors.LabelControl()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.picLock = New DevExpress.XtraEditors.PictureEdit()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.chkLocked = New DevExpress.XtraEditors.CheckEdit()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.grpBatchScan = New DevExpress.XtraEditors.GroupControl()
        Me.ChkAutoFile = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.chkSkipBarcodeSep = New DevExpress.XtraEditors.CheckEdit()
        Me.popContBarcd = New DevExpress.XtraEditors.PopupContainerControl()
        Me.gdBarcode = New DevExpress.XtraGrid.GridControl()
        Me.gvbarcode = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkSelBrcd = New DevExpress.XtraEditors.CheckEdit()
        Me.btnBrcdOK = New DevExpress.XtraEditors.SimpleButton()
        Me.lblDefault = New DevExpress.XtraEditors.LabelControl()
        Me.SpnADR = New DevExpress.XtraEditors.SpinEdit()
        Me.lbladr = New DevExpress.XtraEditors.LabelControl()
        Me.HlinkAdd = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.popADR = New DevExpress.XtraEditors.PopupContainerEdit()
        Me.PopCntADR = New DevExpress.XtraEditors.PopupContainerControl()
        Me.gdadr = New DevExpress.XtraGrid.GridControl()
        Me.gvADR = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkSelADR = New DevExpress.XtraEditors.CheckEdit()
        Me.btnADROk = New DevExpress.XtraEditors.SimpleButton()
        Me.popBarcode = New DevExpress.XtraEditors.PopupContainerEdit()
        Me.chkfilesep = New DevExpress.XtraEditors.CheckEdit()
        Me.spnPgs = New DevExpress.XtraEditors.SpinEdit()
        Me.lblFlSepPgs = New DevExpress.XtraEditors.LabelControl()
        Me.spnBatBlnkPg = New DevExpress.XtraEditors.SpinEdit()
        Me.lblpercent1 = New DevExpress.XtraEditors.LabelControl()
        Me.rdgFlSep = New DevExpress.XtraEditors.RadioGroup()
        Me.pnlPreview = New DevExpress.XtraEditors.PanelControl()
        Me.lblPreview = New DevExpress.XtraEditors.LabelControl()
        Me.txtFlNmPreview = New DevExpress.XtraEditors.TextEdit()
        Me.lblError = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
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
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.Label13 = New DevExpress.XtraEditors.LabelControl()
        Me.Label16 = New DevExpress.XtraEditors.LabelControl()
        Me.Label14 = New DevExpress.XtraEditors.LabelControl()
        Me.grpBasicScanOptions = New DevExpress.XtraEditors.GroupControl()
        Me.chkNeg = New DevExpress.XtraEditors.CheckEdit()
        Me.grpOCR = New DevExpress.XtraEditors.GroupControl()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.lblocr1 = New DevExpress.XtraEditors.LabelControl()
        Me.lblTrail = New DevExpress.XtraEditors.LabelControl()
        Me.lbladdon = New DevExpress.XtraEditors.LabelControl()
        Me.chkOCR = New DevExpress.XtraEditors.CheckEdit()
        Me.rdgFeeder = New DevExpress.XtraEditors.RadioGroup()
        Me.chkHdIndi = New DevExpress.XtraEditors.CheckEdit()
        Me.spncontrast = New DevExpress.XtraEditors.SpinEdit()
        Me.lblContrast = New DevExpress.XtraEditors.LabelControl()
        Me.spnbrightness = New DevExpress.XtraEditors.SpinEdit()
        Me.lblbrigt = New DevExpress.XtraEditors.LabelControl()
        Me.spnthreshold = New DevExpress.XtraEditors.SpinEdit()
        Me.lblthresh = New DevExpress.XtraEditors.LabelControl()
        Me.spnblnkpg = New DevExpress.XtraEditors.SpinEdit()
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
        Me.lblpercent = New DevExpress.XtraEditors.LabelControl()
        Me.lkpscansettings = New DevExpress.XtraEditors.LookUpEdit()
        Me.ImageList2 = New System.Windows.Forms.ImageList()
        Me.txtScanSetting = New DevExpress.XtraEditors.TextEdit()
        Me.btnnew = New DevExpress.XtraEditors.SimpleButton()
        Me.btnEdit = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDelete = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.picLock.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkLocked.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpBatchScan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBatchScan.SuspendLayout()
        CType(Me.ChkAutoFile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.chkSkipBarcodeSep.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popContBarcd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.popContBarcd.SuspendLayout()
        CType(Me.gdBarcode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvbarcode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.chkSelBrcd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpnADR.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HlinkAdd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popADR.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopCntADR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopCntADR.SuspendLayout()
        CType(Me.gdadr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvADR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.chkSelADR.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popBarcode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkfilesep.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnPgs.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnBatBlnkPg.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdgFlSep.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPreview.SuspendLayout()
        CType(Me.txtFlNmPreview.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFlNmText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbSuffix.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbPrefix.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbDateFormat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnAutoIncr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.grpBasicScanOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBasicScanOptions.SuspendLayout()
        CType(Me.chkNeg.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpOCR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOCR.SuspendLayout()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl3.SuspendLayout()
        CType(Me.chkOCR.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdgFeeder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkHdIndi.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spncontrast.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnbrightness.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnthreshold.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnblnkpg.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkBrit_Contr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkThreshold.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkduplex.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkautodeskew.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSkipBlnkPg.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbfileformat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbquality.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbpapersize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbscanmode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpscansettings.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtScanSetting.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.picLock)
        Me.PanelControl1.Controls.Add(Me.btnClose)
        Me.PanelControl1.Controls.Add(Me.LabelControl2)
        Me.PanelControl1.Controls.Add(Me.chkLocked)
        Me.PanelControl1.Controls.Add(Me.btnCancel)
        Me.PanelControl1.Controls.Add(Me.btnSave)
        Me.PanelControl1.Controls.Add(Me.grpBatchScan)
        Me.PanelControl1.Controls.Add(Me.grpBasicScanOptions)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'picLock
        '
        resources.ApplyResources(Me.picLock, "picLock")
        Me.picLock.Name = "picLock"
        Me.picLock.Properties.Appearance.BackColor = CType(resources.GetObject("picLock.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.picLock.Properties.Appearance.Options.UseBackColor = True
        Me.picLock.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picLock.Properties.ZoomAccelerationFactor = 1.0R
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'chkLocked
        '
        resources.ApplyResources(Me.chkLocked, "chkLocked")
        Me.chkLocked.Name = "chkLocked"
        Me.chkLocked.Properties.Caption = resources.GetString("chkLocked.Properties.Caption")
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        '
        'grpBatchScan
        '
        Me.grpBatchScan.Controls.Add(Me.ChkAutoFile)
        Me.grpBatchScan.Controls.Add(Me.GroupControl1)
        Me.grpBatchScan.Controls.Add(Me.pnlPreview)
        Me.grpBatchScan.Controls.Add(Me.LabelControl1)
        Me.grpBatchScan.Controls.Add(Me.lblText)
        Me.grpBatchScan.Controls.Add(Me.txtFlNmText)
        Me.grpBatchScan.Controls.Add(Me.cmbSuffix)
        Me.grpBatchScan.Controls.Add(Me.lblsuffix)
        Me.grpBatchScan.Controls.Add(Me.cmbPrefix)
        Me.grpBatchScan.Controls.Add(Me.lblPrefx)
        Me.grpBatchScan.Controls.Add(Me.cmbDateFormat)
        Me.grpBatchScan.Controls.Add(Me.lblDatefrmt)
        Me.grpBatchScan.Controls.Add(Me.lblCntrVal)
        Me.grpBatchScan.Controls.Add(Me.spnAutoIncr)
        Me.grpBatchScan.Controls.Add(Me.PanelControl2)
        resources.ApplyResources(Me.grpBatchScan, "grpBatchScan")
        Me.grpBatchScan.Name = "grpBatchScan"
        Me.grpBatchScan.ShowCaption = False
        '
        'ChkAutoFile
        '
        resources.ApplyResources(Me.ChkAutoFile, "ChkAutoFile")
        Me.ChkAutoFile.Name = "ChkAutoFile"
        Me.ChkAutoFile.Properties.Appearance.Font = CType(resources.GetObject("ChkAutoFile.Properties.Appearance.Font"), System.Drawing.Font)
        Me.ChkAutoFile.Properties.Appearance.Options.UseFont = True
        Me.ChkAutoFile.Properties.Caption = resources.GetString("ChkAutoFile.Properties.Caption")
        '
        'GroupControl1
        '
        Me.GroupControl1.AppearanceCaption.Font = CType(resources.GetObject("GroupControl1.AppearanceCaption.Font"), System.Drawing.Font)
        Me.GroupControl1.AppearanceCaption.Options.UseFont = True
        Me.GroupControl1.Controls.Add(Me.chkSkipBarcodeSep)
        Me.GroupControl1.Controls.Add(Me.popContBarcd)
        Me.GroupControl1.Controls.Add(Me.lblDefault)
        Me.GroupControl1.Controls.Add(Me.SpnADR)
        Me.GroupControl1.Controls.Add(Me.lbladr)
        Me.GroupControl1.Controls.Add(Me.HlinkAdd)
        Me.GroupControl1.Controls.Add(Me.popADR)
        Me.GroupControl1.Controls.Add(Me.popBarcode)
        Me.GroupControl1.Controls.Add(Me.chkfilesep)
        Me.GroupControl1.Controls.Add(Me.spnPgs)
        Me.GroupControl1.Controls.Add(Me.lblFlSepPgs)
        Me.GroupControl1.Controls.Add(Me.spnBatBlnkPg)
        Me.GroupControl1.Controls.Add(Me.lblpercent1)
        Me.GroupControl1.Controls.Add(Me.rdgFlSep)
        resources.ApplyResources(Me.GroupControl1, "GroupControl1")
        Me.GroupControl1.Name = "GroupControl1"
        '
        'chkSkipBarcodeSep
        '
        resources.ApplyResources(Me.chkSkipBarcodeSep, "chkSkipBarcodeSep")
        Me.chkSkipBarcodeSep.Name = "chkSkipBarcodeSep"
        Me.chkSkipBarcodeSep.Properties.Caption = resources.GetString("chkSkipBarcodeSep.Properties.Caption")
        '
        'popContBarcd
        '
        Me.popContBarcd.Controls.Add(Me.gdBarcode)
        Me.popContBarcd.Controls.Add(Me.Panel2)
        resources.ApplyResources(Me.popContBarcd, "popContBarcd")
        Me.popContBarcd.Name = "popContBarcd"
        '
        'gdBarcode
        '
        resources.ApplyResources(Me.gdBarcode, "gdBarcode")
        Me.gdBarcode.MainView = Me.gvbarcode
        Me.gdBarcode.Name = "gdBarcode"
        Me.gdBarcode.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvbarcode})
        '
        'gvbarcode
        '
        Me.gvbarcode.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gvbarcode.GridControl = Me.gdBarcode
        Me.gvbarcode.Name = "gvbarcode"
        Me.gvbarcode.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvbarcode.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvbarcode.OptionsView.ShowColumnHeaders = False
        Me.gvbarcode.OptionsView.ShowGroupPanel = False
        Me.gvbarcode.OptionsView.ShowIndicator = False
        Me.gvbarcode.OptionsView.ShowPreviewRowLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvbarcode.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.chkSelBrcd)
        Me.Panel2.Controls.Add(Me.btnBrcdOK)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'chkSelBrcd
        '
        resources.ApplyResources(Me.chkSelBrcd, "chkSelBrcd")
        Me.chkSelBrcd.Name = "chkSelBrcd"
        Me.chkSelBrcd.Properties.Caption = resources.GetString("chkSelBrcd.Properties.Caption")
        '
        'btnBrcdOK
        '
        Me.btnBrcdOK.Appearance.Font = CType(resources.GetObject("btnBrcdOK.Appearance.Font"), System.Drawing.Font)
        Me.btnBrcdOK.Appearance.ForeColor = CType(resources.GetObject("btnBrcdOK.Appearance.ForeColor"), System.Drawing.Color)
        Me.btnBrcdOK.Appearance.Options.UseFont = True
        Me.btnBrcdOK.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.btnBrcdOK, "btnBrcdOK")
        Me.btnBrcdOK.Name = "btnBrcdOK"
        '
        'lblDefault
        '
        Me.lblDefault.Appearance.BackColor = CType(resources.GetObject("lblDefault.Appearance.BackColor"), System.Drawing.Color)
        Me.lblDefault.Appearance.Font = CType(resources.GetObject("lblDefault.Appearance.Font"), System.Drawing.Font)
        Me.lblDefault.Appearance.Options.UseBackColor = True
        Me.lblDefault.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblDefault, "lblDefault")
        Me.lblDefault.Name = "lblDefault"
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
        Me.lbladr.Appearance.BackColor = CType(resources.GetObject("lbladr.Appearance.BackColor"), System.Drawing.Color)
        Me.lbladr.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lbladr, "lbladr")
        Me.lbladr.Name = "lbladr"
        '
        'HlinkAdd
        '
        resources.ApplyResources(Me.HlinkAdd, "HlinkAdd")
        Me.HlinkAdd.Name = "HlinkAdd"
        Me.HlinkAdd.Properties.Appearance.BackColor = CType(resources.GetObject("HlinkAdd.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.HlinkAdd.Properties.Appearance.Options.UseBackColor = True
        Me.HlinkAdd.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'popADR
        '
        resources.ApplyResources(Me.popADR, "popADR")
        Me.popADR.Name = "popADR"
        Me.popADR.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("popADR.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.popADR.Properties.PopupControl = Me.PopCntADR
        Me.popADR.Properties.PopupSizeable = False
        Me.popADR.Properties.ShowPopupCloseButton = False
        Me.popADR.Properties.ShowPopupShadow = False
        '
        'PopCntADR
        '
        Me.PopCntADR.Controls.Add(Me.gdadr)
        Me.PopCntADR.Controls.Add(Me.Panel1)
        resources.ApplyResources(Me.PopCntADR, "PopCntADR")
        Me.PopCntADR.Name = "PopCntADR"
        '
        'gdadr
        '
        resources.ApplyResources(Me.gdadr, "gdadr")
        GridLevelNode1.RelationName = "Level1"
        Me.gdadr.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.gdadr.MainView = Me.gvADR
        Me.gdadr.Name = "gdadr"
        Me.gdadr.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvADR})
        '
        'gvADR
        '
        Me.gvADR.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.gvADR.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gvADR.GridControl = Me.gdadr
        Me.gvADR.Name = "gvADR"
        Me.gvADR.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvADR.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvADR.OptionsSelection.MultiSelect = True
        Me.gvADR.OptionsView.EnableAppearanceEvenRow = True
        Me.gvADR.OptionsView.EnableAppearanceOddRow = True
        Me.gvADR.OptionsView.RowAutoHeight = True
        Me.gvADR.OptionsView.ShowColumnHeaders = False
        Me.gvADR.OptionsView.ShowGroupPanel = False
        Me.gvADR.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvADR.OptionsView.ShowIndicator = False
        Me.gvADR.OptionsView.ShowPreviewRowLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvADR.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.chkSelADR)
        Me.Panel1.Controls.Add(Me.btnADROk)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'chkSelADR
        '
        resources.ApplyResources(Me.chkSelADR, "chkSelADR")
        Me.chkSelADR.Name = "chkSelADR"
        Me.chkSelADR.Properties.Caption = resources.GetString("chkSelADR.Properties.Caption")
        '
        'btnADROk
        '
        Me.btnADROk.Appearance.Font = CType(resources.GetObject("btnADROk.Appearance.Font"), System.Drawing.Font)
        Me.btnADROk.Appearance.ForeColor = CType(resources.GetObject("btnADROk.Appearance.ForeColor"), System.Drawing.Color)
        Me.btnADROk.Appearance.Options.UseFont = True
        Me.btnADROk.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.btnADROk, "btnADROk")
        Me.btnADROk.Name = "btnADROk"
        '
        'popBarcode
        '
        resources.ApplyResources(Me.popBarcode, "popBarcode")
        Me.popBarcode.Name = "popBarcode"
        Me.popBarcode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("popBarcode.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.popBarcode.Properties.PopupControl = Me.popContBarcd
        Me.popBarcode.Properties.PopupSizeable = False
        Me.popBarcode.Properties.ShowPopupCloseButton = False
        Me.popBarcode.Properties.ShowPopupShadow = False
        '
        'chkfilesep
        '
        resources.ApplyResources(Me.chkfilesep, "chkfilesep")
        Me.chkfilesep.Name = "chkfilesep"
        Me.chkfilesep.Properties.Caption = resources.GetString("chkfilesep.Properties.Caption")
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
        'lblFlSepPgs
        '
        Me.lblFlSepPgs.Appearance.BackColor = CType(resources.GetObject("lblFlSepPgs.Appearance.BackColor"), System.Drawing.Color)
        Me.lblFlSepPgs.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblFlSepPgs, "lblFlSepPgs")
        Me.lblFlSepPgs.Name = "lblFlSepPgs"
        '
        'spnBatBlnkPg
        '
        resources.ApplyResources(Me.spnBatBlnkPg, "spnBatBlnkPg")
        Me.spnBatBlnkPg.Name = "spnBatBlnkPg"
        Me.spnBatBlnkPg.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spnBatBlnkPg.Properties.IsFloatValue = False
        Me.spnBatBlnkPg.Properties.Mask.EditMask = resources.GetString("spnBatBlnkPg.Properties.Mask.EditMask")
        Me.spnBatBlnkPg.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.spnBatBlnkPg.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblpercent1
        '
        resources.ApplyResources(Me.lblpercent1, "lblpercent1")
        Me.lblpercent1.Appearance.BackColor = CType(resources.GetObject("lblpercent1.Appearance.BackColor"), System.Drawing.Color)
        Me.lblpercent1.Appearance.Options.UseBackColor = True
        Me.lblpercent1.Name = "lblpercent1"
        '
        'rdgFlSep
        '
        resources.ApplyResources(Me.rdgFlSep, "rdgFlSep")
        Me.rdgFlSep.Name = "rdgFlSep"
        Me.rdgFlSep.Properties.Appearance.BackColor = CType(resources.GetObject("rdgFlSep.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.rdgFlSep.Properties.Appearance.Options.UseBackColor = True
        Me.rdgFlSep.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdgFlSep.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgFlSep.Properties.Items"), resources.GetString("rdgFlSep.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgFlSep.Properties.Items2"), resources.GetString("rdgFlSep.Properties.Items3")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgFlSep.Properties.Items4"), resources.GetString("rdgFlSep.Properties.Items5")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgFlSep.Properties.Items6"), resources.GetString("rdgFlSep.Properties.Items7"))})
        '
        'pnlPreview
        '
        Me.pnlPreview.Controls.Add(Me.lblPreview)
        Me.pnlPreview.Controls.Add(Me.txtFlNmPreview)
        Me.pnlPreview.Controls.Add(Me.lblError)
        resources.ApplyResources(Me.pnlPreview, "pnlPreview")
        Me.pnlPreview.Name = "pnlPreview"
        '
        'lblPreview
        '
        Me.lblPreview.Appearance.BackColor = CType(resources.GetObject("lblPreview.Appearance.BackColor"), System.Drawing.Color)
        Me.lblPreview.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblPreview, "lblPreview")
        Me.lblPreview.Name = "lblPreview"
        '
        'txtFlNmPreview
        '
        resources.ApplyResources(Me.txtFlNmPreview, "txtFlNmPreview")
        Me.txtFlNmPreview.Name = "txtFlNmPreview"
        Me.txtFlNmPreview.Properties.ReadOnly = True
        '
        'lblError
        '
        Me.lblError.Appearance.Font = CType(resources.GetObject("lblError.Appearance.Font"), System.Drawing.Font)
        Me.lblError.Appearance.ForeColor = CType(resources.GetObject("lblError.Appearance.ForeColor"), System.Drawing.Color)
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
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.LineVisible = True
        Me.LabelControl1.Name = "LabelControl1"
        '
        'lblText
        '
        Me.lblText.Appearance.BackColor = CType(resources.GetObject("lblText.Appearance.BackColor"), System.Drawing.Color)
        Me.lblText.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblText, "lblText")
        Me.lblText.Name = "lblText"
        '
        'txtFlNmText
        '
        resources.ApplyResources(Me.txtFlNmText, "txtFlNmText")
        Me.txtFlNmText.Name = "txtFlNmText"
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
        Me.lblsuffix.Appearance.BackColor = CType(resources.GetObject("lblsuffix.Appearance.BackColor"), System.Drawing.Color)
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
        Me.lblPrefx.Appearance.BackColor = CType(resources.GetObject("lblPrefx.Appearance.BackColor"), System.Drawing.Color)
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
        Me.lblDatefrmt.Appearance.BackColor = CType(resources.GetObject("lblDatefrmt.Appearance.BackColor"), System.Drawing.Color)
        Me.lblDatefrmt.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblDatefrmt, "lblDatefrmt")
        Me.lblDatefrmt.Name = "lblDatefrmt"
        '
        'lblCntrVal
        '
        Me.lblCntrVal.Appearance.BackColor = CType(resources.GetObject("lblCntrVal.Appearance.BackColor"), System.Drawing.Color)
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
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.Label13)
        Me.PanelControl2.Controls.Add(Me.Label16)
        Me.PanelControl2.Controls.Add(Me.Label14)
        resources.ApplyResources(Me.PanelControl2, "PanelControl2")
        Me.PanelControl2.Name = "PanelControl2"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label16
        '
        Me.Label16.Appearance.Font = CType(resources.GetObject("Label16.Appearance.Font"), System.Drawing.Font)
        Me.Label16.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'grpBasicScanOptions
        '
        Me.grpBasicScanOptions.Controls.Add(Me.PopCntADR)
        Me.grpBasicScanOptions.Controls.Add(Me.chkNeg)
        Me.grpBasicScanOptions.Controls.Add(Me.grpOCR)
        Me.grpBasicScanOptions.Controls.Add(Me.rdgFeeder)
        Me.grpBasicScanOptions.Controls.Add(Me.chkHdIndi)
        Me.grpBasicScanOptions.Controls.Add(Me.spncontrast)
        Me.grpBasicScanOptions.Controls.Add(Me.lblContrast)
        Me.grpBasicScanOptions.Controls.Add(Me.spnbrightness)
        Me.grpBasicScanOptions.Controls.Add(Me.lblbrigt)
        Me.grpBasicScanOptions.Controls.Add(Me.spnthreshold)
        Me.grpBasicScanOptions.Controls.Add(Me.lblthresh)
        Me.grpBasicScanOptions.Controls.Add(Me.spnblnkpg)
        Me.grpBasicScanOptions.Controls.Add(Me.lblskipblkpg)
        Me.grpBasicScanOptions.Controls.Add(Me.chkBrit_Contr)
        Me.grpBasicScanOptions.Controls.Add(Me.chkThreshold)
        Me.grpBasicScanOptions.Controls.Add(Me.chkduplex)
        Me.grpBasicScanOptions.Controls.Add(Me.chkautodeskew)
        Me.grpBasicScanOptions.Controls.Add(Me.chkSkipBlnkPg)
        Me.grpBasicScanOptions.Controls.Add(Me.cmbfileformat)
        Me.grpBasicScanOptions.Controls.Add(Me.cmbquality)
        Me.grpBasicScanOptions.Controls.Add(Me.cmbpapersize)
        Me.grpBasicScanOptions.Controls.Add(Me.cmbscanmode)
        Me.grpBasicScanOptions.Controls.Add(Me.lblfeeder)
        Me.grpBasicScanOptions.Controls.Add(Me.lblpapersize)
        Me.grpBasicScanOptions.Controls.Add(Me.lblfileformat)
        Me.grpBasicScanOptions.Controls.Add(Me.lblquality)
        Me.grpBasicScanOptions.Controls.Add(Me.lblscanmode)
        Me.grpBasicScanOptions.Controls.Add(Me.lblpercent)
        resources.ApplyResources(Me.grpBasicScanOptions, "grpBasicScanOptions")
        Me.grpBasicScanOptions.Name = "grpBasicScanOptions"
        Me.grpBasicScanOptions.ShowCaption = False
        '
        'chkNeg
        '
        resources.ApplyResources(Me.chkNeg, "chkNeg")
        Me.chkNeg.Name = "chkNeg"
        Me.chkNeg.Properties.Caption = resources.GetString("chkNeg.Properties.Caption")
        '
        'grpOCR
        '
        Me.grpOCR.AppearanceCaption.Font = CType(resources.GetObject("grpOCR.AppearanceCaption.Font"), System.Drawing.Font)
        Me.grpOCR.AppearanceCaption.Options.UseFont = True
        Me.grpOCR.Controls.Add(Me.PanelControl3)
        Me.grpOCR.Controls.Add(Me.lblTrail)
        Me.grpOCR.Controls.Add(Me.lbladdon)
        Me.grpOCR.Controls.Add(Me.chkOCR)
        resources.ApplyResources(Me.grpOCR, "grpOCR")
        Me.grpOCR.Name = "grpOCR"
        '
        'PanelControl3
        '
        Me.PanelControl3.Controls.Add(Me.lblocr1)
        resources.ApplyResources(Me.PanelControl3, "PanelControl3")
        Me.PanelControl3.Name = "PanelControl3"
        '
        'lblocr1
        '
        Me.lblocr1.Appearance.BackColor = CType(resources.GetObject("lblocr1.Appearance.BackColor"), System.Drawing.Color)
        Me.lblocr1.Appearance.Font = CType(resources.GetObject("lblocr1.Appearance.Font"), System.Drawing.Font)
        Me.lblocr1.Appearance.Options.UseBackColor = True
        Me.lblocr1.Appearance.Options.UseFont = True
        Me.lblocr1.Appearance.Options.UseTextOptions = True
        Me.lblocr1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        resources.ApplyResources(Me.lblocr1, "lblocr1")
        Me.lblocr1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lblocr1.Name = "lblocr1"
        '
        'lblTrail
        '
        resources.ApplyResources(Me.lblTrail, "lblTrail")
        Me.lblTrail.Name = "lblTrail"
        '
        'lbladdon
        '
        Me.lbladdon.Appearance.BackColor = CType(resources.GetObject("lbladdon.Appearance.BackColor"), System.Drawing.Color)
        Me.lbladdon.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lbladdon, "lbladdon")
        Me.lbladdon.Name = "lbladdon"
        '
        'chkOCR
        '
        resources.ApplyResources(Me.chkOCR, "chkOCR")
        Me.chkOCR.Name = "chkOCR"
        Me.chkOCR.Properties.Caption = resources.GetString("chkOCR.Properties.Caption")
        '
        'rdgFeeder
        '
        resources.ApplyResources(Me.rdgFeeder, "rdgFeeder")
        Me.rdgFeeder.Name = "rdgFeeder"
        Me.rdgFeeder.Properties.Appearance.BackColor = CType(resources.GetObject("rdgFeeder.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.rdgFeeder.Properties.Appearance.Options.UseBackColor = True
        Me.rdgFeeder.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgFeeder.Properties.Items"), resources.GetString("rdgFeeder.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgFeeder.Properties.Items2"), resources.GetString("rdgFeeder.Properties.Items3"))})
        '
        'chkHdIndi
        '
        resources.ApplyResources(Me.chkHdIndi, "chkHdIndi")
        Me.chkHdIndi.Name = "chkHdIndi"
        Me.chkHdIndi.Properties.Caption = resources.GetString("chkHdIndi.Properties.Caption")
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
        'lblContrast
        '
        Me.lblContrast.Appearance.BackColor = CType(resources.GetObject("lblContrast.Appearance.BackColor"), System.Drawing.Color)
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
        Me.lblbrigt.Appearance.BackColor = CType(resources.GetObject("lblbrigt.Appearance.BackColor"), System.Drawing.Color)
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
        Me.lblthresh.Appearance.BackColor = CType(resources.GetObject("lblthresh.Appearance.BackColor"), System.Drawing.Color)
        Me.lblthresh.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblthresh, "lblthresh")
        Me.lblthresh.Name = "lblthresh"
        '
        'spnblnkpg
        '
        resources.ApplyResources(Me.spnblnkpg, "spnblnkpg")
        Me.spnblnkpg.Name = "spnblnkpg"
        Me.spnblnkpg.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spnblnkpg.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.spnblnkpg.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblskipblkpg
        '
        Me.lblskipblkpg.Appearance.BackColor = CType(resources.GetObject("lblskipblkpg.Appearance.BackColor"), System.Drawing.Color)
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
        Me.chkautodeskew.Properties.PictureChecked = My.Resources.Resources.plusgreen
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
        Me.lblfeeder.Appearance.BackColor = CType(resources.GetObject("lblfeeder.Appearance.BackColor"), System.Drawing.Color)
        Me.lblfeeder.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblfeeder, "lblfeeder")
        Me.lblfeeder.Name = "lblfeeder"
        '
        'lblpapersize
        '
        Me.lblpapersize.Appearance.BackColor = CType(resources.GetObject("lblpapersize.Appearance.BackColor"), System.Drawing.Color)
        Me.lblpapersize.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblpapersize, "lblpapersize")
        Me.lblpapersize.Name = "lblpapersize"
        '
        'lblfileformat
        '
        Me.lblfileformat.Appearance.BackColor = CType(resources.GetObject("lblfileformat.Appearance.BackColor"), System.Drawing.Color)
        Me.lblfileformat.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblfileformat, "lblfileformat")
        Me.lblfileformat.Name = "lblfileformat"
        '
        'lblquality
        '
        Me.lblquality.Appearance.BackColor = CType(resources.GetObject("lblquality.Appearance.BackColor"), System.Drawing.Color)
        Me.lblquality.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblquality, "lblquality")
        Me.lblquality.Name = "lblquality"
        '
        'lblscanmode
        '
        Me.lblscanmode.Appearance.BackColor = CType(resources.GetObject("lblscanmode.Appearance.BackColor"), System.Drawing.Color)
        Me.lblscanmode.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblscanmode, "lblscanmode")
        Me.lblscanmode.Name = "lblscanmode"
        '
        'lblpercent
        '
        Me.lblpercent.Appearance.BackColor = CType(resources.GetObject("lblpercent.Appearance.BackColor"), System.Drawing.Color)
        Me.lblpercent.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblpercent, "lblpercent")
        Me.lblpercent.Name = "lblpercent"
        '
        'lkpscansettings
        '
        resources.ApplyResources(Me.lkpscansettings, "lkpscansettings")
        Me.lkpscansettings.Name = "lkpscansettings"
        Me.lkpscansettings.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpscansettings.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpscansettings.Properties.NullText = resources.GetString("lkpscansettings.Properties.NullText")
        Me.lkpscansettings.Properties.ShowFooter = False
        Me.lkpscansettings.Properties.ShowHeader = False
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "cabinet09.png")
        Me.ImageList2.Images.SetKeyName(1, "cabinet10.png")
        Me.ImageList2.Images.SetKeyName(2, "cabinet11.png")
        Me.ImageList2.Images.SetKeyName(3, "cabinet12.png")
        Me.ImageList2.Images.SetKeyName(4, "cabinet16.png")
        Me.ImageList2.Images.SetKeyName(5, "cabinet17.png")
        Me.ImageList2.Images.SetKeyName(6, "cabinet18.png")
        Me.ImageList2.Images.SetKeyName(7, "cabinet19.png")
        Me.ImageList2.Images.SetKeyName(8, "cabinet23.png")
        Me.ImageList2.Images.SetKeyName(9, "cabinet24.png")
        Me.ImageList2.Images.SetKeyName(10, "cabinet25.png")
        Me.ImageList2.Images.SetKeyName(11, "cabinet26.png")
        Me.ImageList2.Images.SetKeyName(12, "cabinet30.png")
        Me.ImageList2.Images.SetKeyName(13, "delete_16.png")
        Me.ImageList2.Images.SetKeyName(14, "TaskList_16.png")
        Me.ImageList2.Images.SetKeyName(15, "zoomin.png")
        '
        'txtScanSetting
        '
        resources.ApplyResources(Me.txtScanSetting, "txtScanSetting")
        Me.txtScanSetting.Name = "txtScanSetting"
        '
        'btnnew
        '
        Me.btnnew.Image = CType(resources.GetObject("btnnew.Image"), System.Drawing.Image)
        Me.btnnew.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        resources.ApplyResources(Me.btnnew, "btnnew")
        Me.btnnew.Name = "btnnew"
        '
        'btnEdit
        '
        Me.btnEdit.Image = CType(resources.GetObject("btnEdit.Image"), System.Drawing.Image)
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.Name = "btnEdit"
        '
        'btnDelete
        '
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        '
        'frmScanSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnnew)
        Me.Controls.Add(Me.txtScanSetting)
        Me.Controls.Add(Me.lkpscansettings)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScanSettings"
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.picLock.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkLocked.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpBatchScan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBatchScan.ResumeLayout(False)
        Me.grpBatchScan.PerformLayout()
        CType(Me.ChkAutoFile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        CType(Me.chkSkipBarcodeSep.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popContBarcd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.popContBarcd.ResumeLayout(False)
        CType(Me.gdBarcode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvbarcode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.chkSelBrcd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpnADR.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HlinkAdd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popADR.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopCntADR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopCntADR.ResumeLayout(False)
        CType(Me.gdadr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvADR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.chkSelADR.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popBarcode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkfilesep.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnPgs.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnBatBlnkPg.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdgFlSep.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPreview.ResumeLayout(False)
        Me.pnlPreview.PerformLayout()
        CType(Me.txtFlNmPreview.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFlNmText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbSuffix.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbPrefix.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbDateFormat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnAutoIncr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        Me.PanelControl2.PerformLayout()
        CType(Me.grpBasicScanOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBasicScanOptions.ResumeLayout(False)
        Me.grpBasicScanOptions.PerformLayout()
        CType(Me.chkNeg.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpOCR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOCR.ResumeLayout(False)
        Me.grpOCR.PerformLayout()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl3.ResumeLayout(False)
        CType(Me.chkOCR.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdgFeeder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHdIndi.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spncontrast.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnbrightness.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnthreshold.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnblnkpg.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkBrit_Contr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkThreshold.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkduplex.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkautodeskew.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSkipBlnkPg.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbfileformat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbquality.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbpapersize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbscanmode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpscansettings.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtScanSetting.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
