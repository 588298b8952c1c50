Partial Class frmAddProperties
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddProperties))
        Me.lblPropertyName = New DevExpress.XtraEditors.LabelControl()
        Me.lblDesc = New DevExpress.XtraEditors.LabelControl()
        Me.txtProperty = New DevExpress.XtraEditors.TextEdit()
        Me.txtDesc = New DevExpress.XtraEditors.TextEdit()
        Me.grpProperty = New DevExpress.XtraEditors.GroupControl()
        Me.pnldynamic = New DevExpress.XtraEditors.PanelControl()
        Me.pnlDynUserGrp = New DevExpress.XtraEditors.PanelControl()
        Me.DvAttachment1 = New dvAttachment.dvAttachment()
        Me.chkCustom = New DevExpress.XtraEditors.CheckEdit()
        Me.chkGroup = New DevExpress.XtraEditors.CheckEdit()
        Me.chkUser = New DevExpress.XtraEditors.CheckEdit()
        Me.chkdynlock = New DevExpress.XtraEditors.CheckEdit()
        Me.pnldyntext = New DevExpress.XtraEditors.PanelControl()
        Me.txtDynText = New DevExpress.XtraEditors.MemoEdit()
        Me.tbtnAddText = New DevExpress.XtraEditors.SimpleButton()
        Me.cmbDynamicText = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblText = New DevExpress.XtraEditors.LabelControl()
        Me.pnldynnumeric = New DevExpress.XtraEditors.PanelControl()
        Me.spncntr = New DevExpress.XtraEditors.SpinEdit()
        Me.cmbdynnumeric = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblStart = New DevExpress.XtraEditors.LabelControl()
        Me.spnStartFrom = New DevExpress.XtraEditors.SpinEdit()
        Me.lblNumeric = New DevExpress.XtraEditors.LabelControl()
        Me.pnldyndate = New DevExpress.XtraEditors.PanelControl()
        Me.lblDays = New DevExpress.XtraEditors.LabelControl()
        Me.spndyndate = New DevExpress.XtraEditors.SpinEdit()
        Me.lblDate = New DevExpress.XtraEditors.LabelControl()
        Me.cmbDynDate = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblDynDatatype = New DevExpress.XtraEditors.LabelControl()
        Me.cmbDynamic = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.pnlExternalSource = New DevExpress.XtraEditors.PanelControl()
        Me.pnlServerProperty = New DevExpress.XtraEditors.PanelControl()
        Me.lblQuerySample3 = New System.Windows.Forms.Label()
        Me.lblExample = New DevExpress.XtraEditors.LabelControl()
        Me.lblQuerySample2 = New DevExpress.XtraEditors.LabelControl()
        Me.lblQuerySample = New System.Windows.Forms.Label()
        Me.lblQuery = New DevExpress.XtraEditors.LabelControl()
        Me.btnDeleteConnection = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAddConnetion = New DevExpress.XtraEditors.SimpleButton()
        Me.txttestQuery = New DevExpress.XtraEditors.MemoEdit()
        Me.lnkHelpBtn = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.cmbDsnList = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblDSN = New DevExpress.XtraEditors.LabelControl()
        Me.btnSetting = New DevExpress.XtraEditors.SimpleButton()
        Me.pnlStatic = New DevExpress.XtraEditors.PanelControl()
        Me.cmdExternalFile = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdDelete = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdEdit = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.lbxValue = New DevExpress.XtraEditors.ListBoxControl()
        Me.txtValue = New DevExpress.XtraEditors.TextEdit()
        Me.lblEnter = New DevExpress.XtraEditors.LabelControl()
        Me.pnlData = New DevExpress.XtraEditors.PanelControl()
        Me.pnlNumeric_masks = New DevExpress.XtraEditors.PanelControl()
        Me.lblCurrency = New DevExpress.XtraEditors.LabelControl()
        Me.txtcurrencysymb = New DevExpress.XtraEditors.TextEdit()
        Me.spnDecimal = New DevExpress.XtraEditors.SpinEdit()
        Me.spnFixedDigit = New DevExpress.XtraEditors.SpinEdit()
        Me.lblDecimals = New DevExpress.XtraEditors.LabelControl()
        Me.lblFixedDigit = New DevExpress.XtraEditors.LabelControl()
        Me.CmbNumericMasks = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblSubType = New DevExpress.XtraEditors.LabelControl()
        Me.chkUniqueVal = New DevExpress.XtraEditors.CheckEdit()
        Me.lblMask = New DevExpress.XtraEditors.LabelControl()
        Me.btnClearmask = New DevExpress.XtraEditors.SimpleButton()
        Me.btnMask = New DevExpress.XtraEditors.SimpleButton()
        Me.txtMask = New DevExpress.XtraEditors.TextEdit()
        Me.cmdDynDelAll = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdDynDel = New DevExpress.XtraEditors.SimpleButton()
        Me.lbldynProp = New DevExpress.XtraEditors.LabelControl()
        Me.lblData = New DevExpress.XtraEditors.LabelControl()
        Me.lbxDynProp = New DevExpress.XtraEditors.ListBoxControl()
        Me.cmbData = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.rdgprop = New DevExpress.XtraEditors.RadioGroup()
        Me.cmdCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdSave = New DevExpress.XtraEditors.SimpleButton()
        Me.rbnDataSource = New DevExpress.XtraEditors.RadioGroup()
        Me.chkInherit = New DevExpress.XtraEditors.CheckEdit()
        Me.lblFolderStrucMsg = New DevExpress.XtraEditors.LabelControl()
        Me.chksetrelation = New DevExpress.XtraEditors.CheckEdit()
        Me.lblAuto = New DevExpress.XtraEditors.LabelControl()
        Me.lblInfoDocRelation = New DevExpress.XtraEditors.LabelControl()
        Me.XtraScrollableControl1 = New DevExpress.XtraEditors.XtraScrollableControl()
        CType(Me.txtProperty.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDesc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpProperty.SuspendLayout()
        CType(Me.pnldynamic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnldynamic.SuspendLayout()
        CType(Me.pnlDynUserGrp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDynUserGrp.SuspendLayout()
        CType(Me.chkCustom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkUser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkdynlock.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnldyntext, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnldyntext.SuspendLayout()
        CType(Me.txtDynText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbDynamicText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnldynnumeric, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnldynnumeric.SuspendLayout()
        CType(Me.spncntr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbdynnumeric.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnStartFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnldyndate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnldyndate.SuspendLayout()
        CType(Me.spndyndate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbDynDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbDynamic.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlExternalSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlExternalSource.SuspendLayout()
        CType(Me.pnlServerProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlServerProperty.SuspendLayout()
        CType(Me.txttestQuery.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lnkHelpBtn.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbDsnList.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlStatic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStatic.SuspendLayout()
        CType(Me.lbxValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlData.SuspendLayout()
        CType(Me.pnlNumeric_masks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNumeric_masks.SuspendLayout()
        CType(Me.txtcurrencysymb.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnDecimal.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnFixedDigit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbNumericMasks.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkUniqueVal.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMask.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbxDynProp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbData.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdgprop.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbnDataSource.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkInherit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chksetrelation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPropertyName
        '
        resources.ApplyResources(Me.lblPropertyName, "lblPropertyName")
        Me.lblPropertyName.Name = "lblPropertyName"
        '
        'lblDesc
        '
        resources.ApplyResources(Me.lblDesc, "lblDesc")
        Me.lblDesc.Name = "lblDesc"
        '
        'txtProperty
        '
        resources.ApplyResources(Me.txtProperty, "txtProperty")
        Me.txtProperty.Name = "txtProperty"
        Me.txtProperty.Properties.MaxLength = 200
        '
        'txtDesc
        '
        resources.ApplyResources(Me.txtDesc, "txtDesc")
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Properties.MaxLength = 450
        '
        'grpProperty
        '
        Me.grpProperty.AllowHtmlText = True
        Me.grpProperty.Controls.Add(Me.pnldynamic)
        Me.grpProperty.Controls.Add(Me.pnlExternalSource)
        Me.grpProperty.Controls.Add(Me.pnlStatic)
        Me.grpProperty.Controls.Add(Me.pnlData)
        Me.grpProperty.Controls.Add(Me.rdgprop)
        resources.ApplyResources(Me.grpProperty, "grpProperty")
        Me.grpProperty.Name = "grpProperty"
        '
        'pnldynamic
        '
        Me.pnldynamic.Controls.Add(Me.pnlDynUserGrp)
        Me.pnldynamic.Controls.Add(Me.chkdynlock)
        Me.pnldynamic.Controls.Add(Me.pnldyntext)
        Me.pnldynamic.Controls.Add(Me.pnldynnumeric)
        Me.pnldynamic.Controls.Add(Me.pnldyndate)
        Me.pnldynamic.Controls.Add(Me.lblDynDatatype)
        Me.pnldynamic.Controls.Add(Me.cmbDynamic)
        resources.ApplyResources(Me.pnldynamic, "pnldynamic")
        Me.pnldynamic.Name = "pnldynamic"
        '
        'pnlDynUserGrp
        '
        Me.pnlDynUserGrp.Controls.Add(Me.DvAttachment1)
        Me.pnlDynUserGrp.Controls.Add(Me.chkCustom)
        Me.pnlDynUserGrp.Controls.Add(Me.chkGroup)
        Me.pnlDynUserGrp.Controls.Add(Me.chkUser)
        resources.ApplyResources(Me.pnlDynUserGrp, "pnlDynUserGrp")
        Me.pnlDynUserGrp.Name = "pnlDynUserGrp"
        '
        'DvAttachment1
        '
        resources.ApplyResources(Me.DvAttachment1, "DvAttachment1")
        Me.DvAttachment1.AllowDelete = False
        Me.DvAttachment1.BackColor = System.Drawing.Color.Transparent
        Me.DvAttachment1.ConnectionString = ""
        Me.DvAttachment1.ControlUseAt = dvAttachment.dvAttachment.UseAt.PROPERTY
        Me.DvAttachment1.InnerBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.DvAttachment1.InstanceID = 0
        Me.DvAttachment1.IsAllowExternalUser = False
        Me.DvAttachment1.IsAllowReadOnlyUser = False
        Me.DvAttachment1.IsTriggeredByUser = False
        Me.DvAttachment1.Name = "DvAttachment1"
        Me.DvAttachment1.ShowDynamicIndexUser = True
        Me.DvAttachment1.ShowItemBorder = False
        Me.DvAttachment1.ShowItemList = False
        Me.DvAttachment1.ShowLinkButton = True
        Me.DvAttachment1.ShowOnlyInitiator = False
        Me.DvAttachment1.ShowSelectAll = True
        Me.DvAttachment1.ShowWorkflowUser = False
        Me.DvAttachment1.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        Me.DvAttachment1.UserID = Nothing
        Me.DvAttachment1.WorkflowID = ""
        '
        'chkCustom
        '
        resources.ApplyResources(Me.chkCustom, "chkCustom")
        Me.chkCustom.Name = "chkCustom"
        Me.chkCustom.Properties.Caption = resources.GetString("chkCustom.Properties.Caption")
        '
        'chkGroup
        '
        resources.ApplyResources(Me.chkGroup, "chkGroup")
        Me.chkGroup.Name = "chkGroup"
        Me.chkGroup.Properties.Caption = resources.GetString("chkGroup.Properties.Caption")
        '
        'chkUser
        '
        resources.ApplyResources(Me.chkUser, "chkUser")
        Me.chkUser.Name = "chkUser"
        Me.chkUser.Properties.Caption = resources.GetString("chkUser.Properties.Caption")
        '
        'chkdynlock
        '
        resources.ApplyResources(Me.chkdynlock, "chkdynlock")
        Me.chkdynlock.Name = "chkdynlock"
        Me.chkdynlock.Properties.Caption = resources.GetString("chkdynlock.Properties.Caption")
        '
        'pnldyntext
        '
        Me.pnldyntext.Controls.Add(Me.txtDynText)
        Me.pnldyntext.Controls.Add(Me.tbtnAddText)
        Me.pnldyntext.Controls.Add(Me.cmbDynamicText)
        Me.pnldyntext.Controls.Add(Me.lblText)
        resources.ApplyResources(Me.pnldyntext, "pnldyntext")
        Me.pnldyntext.Name = "pnldyntext"
        '
        'txtDynText
        '
        resources.ApplyResources(Me.txtDynText, "txtDynText")
        Me.txtDynText.Name = "txtDynText"
        '
        'tbtnAddText
        '
        Me.tbtnAddText.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        resources.ApplyResources(Me.tbtnAddText, "tbtnAddText")
        Me.tbtnAddText.Name = "tbtnAddText"
        '
        'cmbDynamicText
        '
        resources.ApplyResources(Me.cmbDynamicText, "cmbDynamicText")
        Me.cmbDynamicText.Name = "cmbDynamicText"
        Me.cmbDynamicText.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.cmbDynamicText.Properties.Appearance.Options.UseForeColor = True
        Me.cmbDynamicText.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbDynamicText.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbDynamicText.Properties.ImmediatePopup = True
        Me.cmbDynamicText.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblText
        '
        Me.lblText.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblText.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblText, "lblText")
        Me.lblText.Name = "lblText"
        '
        'pnldynnumeric
        '
        Me.pnldynnumeric.Controls.Add(Me.spncntr)
        Me.pnldynnumeric.Controls.Add(Me.cmbdynnumeric)
        Me.pnldynnumeric.Controls.Add(Me.lblStart)
        Me.pnldynnumeric.Controls.Add(Me.spnStartFrom)
        Me.pnldynnumeric.Controls.Add(Me.lblNumeric)
        resources.ApplyResources(Me.pnldynnumeric, "pnldynnumeric")
        Me.pnldynnumeric.Name = "pnldynnumeric"
        '
        'spncntr
        '
        resources.ApplyResources(Me.spncntr, "spncntr")
        Me.spncntr.Name = "spncntr"
        Me.spncntr.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("spncntr.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'cmbdynnumeric
        '
        resources.ApplyResources(Me.cmbdynnumeric, "cmbdynnumeric")
        Me.cmbdynnumeric.Name = "cmbdynnumeric"
        Me.cmbdynnumeric.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.cmbdynnumeric.Properties.Appearance.Options.UseForeColor = True
        Me.cmbdynnumeric.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbdynnumeric.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbdynnumeric.Properties.ImmediatePopup = True
        Me.cmbdynnumeric.Properties.Items.AddRange(New Object() {resources.GetString("cmbdynnumeric.Properties.Items"), resources.GetString("cmbdynnumeric.Properties.Items1")})
        Me.cmbdynnumeric.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblStart
        '
        Me.lblStart.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblStart.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblStart, "lblStart")
        Me.lblStart.Name = "lblStart"
        '
        'spnStartFrom
        '
        resources.ApplyResources(Me.spnStartFrom, "spnStartFrom")
        Me.spnStartFrom.Name = "spnStartFrom"
        Me.spnStartFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("spnStartFrom.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'lblNumeric
        '
        Me.lblNumeric.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblNumeric.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblNumeric, "lblNumeric")
        Me.lblNumeric.Name = "lblNumeric"
        '
        'pnldyndate
        '
        Me.pnldyndate.Controls.Add(Me.lblDays)
        Me.pnldyndate.Controls.Add(Me.spndyndate)
        Me.pnldyndate.Controls.Add(Me.lblDate)
        Me.pnldyndate.Controls.Add(Me.cmbDynDate)
        resources.ApplyResources(Me.pnldyndate, "pnldyndate")
        Me.pnldyndate.Name = "pnldyndate"
        '
        'lblDays
        '
        Me.lblDays.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblDays.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblDays, "lblDays")
        Me.lblDays.Name = "lblDays"
        '
        'spndyndate
        '
        resources.ApplyResources(Me.spndyndate, "spndyndate")
        Me.spndyndate.Name = "spndyndate"
        Me.spndyndate.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("spndyndate.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.spndyndate.Properties.IsFloatValue = False
        Me.spndyndate.Properties.Mask.EditMask = resources.GetString("spndyndate.Properties.Mask.EditMask")
        Me.spndyndate.Properties.MaxValue = New Decimal(New Integer() {100000, 0, 0, 0})
        '
        'lblDate
        '
        Me.lblDate.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblDate.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        '
        'cmbDynDate
        '
        resources.ApplyResources(Me.cmbDynDate, "cmbDynDate")
        Me.cmbDynDate.Name = "cmbDynDate"
        Me.cmbDynDate.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.cmbDynDate.Properties.Appearance.Options.UseForeColor = True
        Me.cmbDynDate.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbDynDate.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbDynDate.Properties.ImmediatePopup = True
        Me.cmbDynDate.Properties.Items.AddRange(New Object() {resources.GetString("cmbDynDate.Properties.Items"), resources.GetString("cmbDynDate.Properties.Items1")})
        Me.cmbDynDate.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblDynDatatype
        '
        Me.lblDynDatatype.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblDynDatatype.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblDynDatatype, "lblDynDatatype")
        Me.lblDynDatatype.Name = "lblDynDatatype"
        '
        'cmbDynamic
        '
        resources.ApplyResources(Me.cmbDynamic, "cmbDynamic")
        Me.cmbDynamic.Name = "cmbDynamic"
        Me.cmbDynamic.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.cmbDynamic.Properties.Appearance.Options.UseForeColor = True
        Me.cmbDynamic.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbDynamic.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbDynamic.Properties.ImmediatePopup = True
        Me.cmbDynamic.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'pnlExternalSource
        '
        Me.pnlExternalSource.Controls.Add(Me.pnlServerProperty)
        resources.ApplyResources(Me.pnlExternalSource, "pnlExternalSource")
        Me.pnlExternalSource.Name = "pnlExternalSource"
        '
        'pnlServerProperty
        '
        Me.pnlServerProperty.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlServerProperty.Controls.Add(Me.lblQuerySample3)
        Me.pnlServerProperty.Controls.Add(Me.lblExample)
        Me.pnlServerProperty.Controls.Add(Me.lblQuerySample2)
        Me.pnlServerProperty.Controls.Add(Me.lblQuerySample)
        Me.pnlServerProperty.Controls.Add(Me.lblQuery)
        Me.pnlServerProperty.Controls.Add(Me.btnDeleteConnection)
        Me.pnlServerProperty.Controls.Add(Me.btnAddConnetion)
        Me.pnlServerProperty.Controls.Add(Me.txttestQuery)
        Me.pnlServerProperty.Controls.Add(Me.lnkHelpBtn)
        Me.pnlServerProperty.Controls.Add(Me.cmbDsnList)
        Me.pnlServerProperty.Controls.Add(Me.lblDSN)
        Me.pnlServerProperty.Controls.Add(Me.btnSetting)
        resources.ApplyResources(Me.pnlServerProperty, "pnlServerProperty")
        Me.pnlServerProperty.Name = "pnlServerProperty"
        '
        'lblQuerySample3
        '
        resources.ApplyResources(Me.lblQuerySample3, "lblQuerySample3")
        Me.lblQuerySample3.ForeColor = System.Drawing.Color.Gray
        Me.lblQuerySample3.Name = "lblQuerySample3"
        '
        'lblExample
        '
        Me.lblExample.Appearance.Font = CType(resources.GetObject("lblExample.Appearance.Font"), System.Drawing.Font)
        Me.lblExample.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.lblExample.Appearance.Options.UseFont = True
        Me.lblExample.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.lblExample, "lblExample")
        Me.lblExample.Name = "lblExample"
        '
        'lblQuerySample2
        '
        Me.lblQuerySample2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblQuerySample2.Appearance.Font = CType(resources.GetObject("lblQuerySample2.Appearance.Font"), System.Drawing.Font)
        Me.lblQuerySample2.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.lblQuerySample2.Appearance.Options.UseBackColor = True
        Me.lblQuerySample2.Appearance.Options.UseFont = True
        Me.lblQuerySample2.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.lblQuerySample2, "lblQuerySample2")
        Me.lblQuerySample2.Name = "lblQuerySample2"
        '
        'lblQuerySample
        '
        resources.ApplyResources(Me.lblQuerySample, "lblQuerySample")
        Me.lblQuerySample.BackColor = System.Drawing.Color.Transparent
        Me.lblQuerySample.ForeColor = System.Drawing.Color.Gray
        Me.lblQuerySample.Name = "lblQuerySample"
        '
        'lblQuery
        '
        resources.ApplyResources(Me.lblQuery, "lblQuery")
        Me.lblQuery.Name = "lblQuery"
        '
        'btnDeleteConnection
        '
        resources.ApplyResources(Me.btnDeleteConnection, "btnDeleteConnection")
        Me.btnDeleteConnection.Name = "btnDeleteConnection"
        '
        'btnAddConnetion
        '
        resources.ApplyResources(Me.btnAddConnetion, "btnAddConnetion")
        Me.btnAddConnetion.Name = "btnAddConnetion"
        '
        'txttestQuery
        '
        resources.ApplyResources(Me.txttestQuery, "txttestQuery")
        Me.txttestQuery.Name = "txttestQuery"
        '
        'lnkHelpBtn
        '
        resources.ApplyResources(Me.lnkHelpBtn, "lnkHelpBtn")
        Me.lnkHelpBtn.Name = "lnkHelpBtn"
        Me.lnkHelpBtn.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lnkHelpBtn.Properties.Appearance.Options.UseBackColor = True
        Me.lnkHelpBtn.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'cmbDsnList
        '
        resources.ApplyResources(Me.cmbDsnList, "cmbDsnList")
        Me.cmbDsnList.Name = "cmbDsnList"
        Me.cmbDsnList.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbDsnList.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbDsnList.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblDSN
        '
        resources.ApplyResources(Me.lblDSN, "lblDSN")
        Me.lblDSN.Name = "lblDSN"
        '
        'btnSetting
        '
        resources.ApplyResources(Me.btnSetting, "btnSetting")
        Me.btnSetting.Name = "btnSetting"
        '
        'pnlStatic
        '
        Me.pnlStatic.Controls.Add(Me.cmdExternalFile)
        Me.pnlStatic.Controls.Add(Me.cmdDelete)
        Me.pnlStatic.Controls.Add(Me.cmdEdit)
        Me.pnlStatic.Controls.Add(Me.cmdAdd)
        Me.pnlStatic.Controls.Add(Me.lbxValue)
        Me.pnlStatic.Controls.Add(Me.txtValue)
        Me.pnlStatic.Controls.Add(Me.lblEnter)
        resources.ApplyResources(Me.pnlStatic, "pnlStatic")
        Me.pnlStatic.Name = "pnlStatic"
        '
        'cmdExternalFile
        '
        resources.ApplyResources(Me.cmdExternalFile, "cmdExternalFile")
        Me.cmdExternalFile.Name = "cmdExternalFile"
        '
        'cmdDelete
        '
        resources.ApplyResources(Me.cmdDelete, "cmdDelete")
        Me.cmdDelete.Name = "cmdDelete"
        '
        'cmdEdit
        '
        resources.ApplyResources(Me.cmdEdit, "cmdEdit")
        Me.cmdEdit.Name = "cmdEdit"
        '
        'cmdAdd
        '
        resources.ApplyResources(Me.cmdAdd, "cmdAdd")
        Me.cmdAdd.Name = "cmdAdd"
        '
        'lbxValue
        '
        Me.lbxValue.Appearance.ForeColor = System.Drawing.Color.Black
        Me.lbxValue.Appearance.Options.UseForeColor = True
        Me.lbxValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbxValue.HorizontalScrollbar = True
        Me.lbxValue.ItemHeight = 16
        resources.ApplyResources(Me.lbxValue, "lbxValue")
        Me.lbxValue.Name = "lbxValue"
        Me.lbxValue.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbxValue.ShowToolTipForTrimmedText = DevExpress.Utils.DefaultBoolean.[True]
        '
        'txtValue
        '
        resources.ApplyResources(Me.txtValue, "txtValue")
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.txtValue.Properties.Appearance.Options.UseForeColor = True
        Me.txtValue.Properties.MaxLength = 150
        '
        'lblEnter
        '
        Me.lblEnter.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblEnter.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblEnter, "lblEnter")
        Me.lblEnter.Name = "lblEnter"
        '
        'pnlData
        '
        Me.pnlData.Controls.Add(Me.pnlNumeric_masks)
        Me.pnlData.Controls.Add(Me.chkUniqueVal)
        Me.pnlData.Controls.Add(Me.lblMask)
        Me.pnlData.Controls.Add(Me.btnClearmask)
        Me.pnlData.Controls.Add(Me.btnMask)
        Me.pnlData.Controls.Add(Me.txtMask)
        Me.pnlData.Controls.Add(Me.cmdDynDelAll)
        Me.pnlData.Controls.Add(Me.cmdDynDel)
        Me.pnlData.Controls.Add(Me.lbldynProp)
        Me.pnlData.Controls.Add(Me.lblData)
        Me.pnlData.Controls.Add(Me.lbxDynProp)
        Me.pnlData.Controls.Add(Me.cmbData)
        resources.ApplyResources(Me.pnlData, "pnlData")
        Me.pnlData.Name = "pnlData"
        '
        'pnlNumeric_masks
        '
        Me.pnlNumeric_masks.Controls.Add(Me.lblCurrency)
        Me.pnlNumeric_masks.Controls.Add(Me.txtcurrencysymb)
        Me.pnlNumeric_masks.Controls.Add(Me.spnDecimal)
        Me.pnlNumeric_masks.Controls.Add(Me.spnFixedDigit)
        Me.pnlNumeric_masks.Controls.Add(Me.lblDecimals)
        Me.pnlNumeric_masks.Controls.Add(Me.lblFixedDigit)
        Me.pnlNumeric_masks.Controls.Add(Me.CmbNumericMasks)
        Me.pnlNumeric_masks.Controls.Add(Me.lblSubType)
        resources.ApplyResources(Me.pnlNumeric_masks, "pnlNumeric_masks")
        Me.pnlNumeric_masks.Name = "pnlNumeric_masks"
        '
        'lblCurrency
        '
        resources.ApplyResources(Me.lblCurrency, "lblCurrency")
        Me.lblCurrency.Name = "lblCurrency"
        '
        'txtcurrencysymb
        '
        resources.ApplyResources(Me.txtcurrencysymb, "txtcurrencysymb")
        Me.txtcurrencysymb.Name = "txtcurrencysymb"
        '
        'spnDecimal
        '
        resources.ApplyResources(Me.spnDecimal, "spnDecimal")
        Me.spnDecimal.Name = "spnDecimal"
        Me.spnDecimal.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("spnDecimal.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.spnDecimal.Properties.IsFloatValue = False
        Me.spnDecimal.Properties.MaskSettings.Set("mask", "N00")
        Me.spnDecimal.Properties.MaxValue = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'spnFixedDigit
        '
        resources.ApplyResources(Me.spnFixedDigit, "spnFixedDigit")
        Me.spnFixedDigit.Name = "spnFixedDigit"
        Me.spnFixedDigit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("spnFixedDigit.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.spnFixedDigit.Properties.IsFloatValue = False
        Me.spnFixedDigit.Properties.Mask.EditMask = resources.GetString("spnFixedDigit.Properties.Mask.EditMask")
        Me.spnFixedDigit.Properties.MaxValue = New Decimal(New Integer() {10, 0, 0, 0})
        Me.spnFixedDigit.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblDecimals
        '
        resources.ApplyResources(Me.lblDecimals, "lblDecimals")
        Me.lblDecimals.Name = "lblDecimals"
        '
        'lblFixedDigit
        '
        resources.ApplyResources(Me.lblFixedDigit, "lblFixedDigit")
        Me.lblFixedDigit.Name = "lblFixedDigit"
        '
        'CmbNumericMasks
        '
        resources.ApplyResources(Me.CmbNumericMasks, "CmbNumericMasks")
        Me.CmbNumericMasks.Name = "CmbNumericMasks"
        Me.CmbNumericMasks.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("CmbNumericMasks.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.CmbNumericMasks.Properties.Items.AddRange(New Object() {resources.GetString("CmbNumericMasks.Properties.Items"), resources.GetString("CmbNumericMasks.Properties.Items1"), resources.GetString("CmbNumericMasks.Properties.Items2"), resources.GetString("CmbNumericMasks.Properties.Items3")})
        Me.CmbNumericMasks.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblSubType
        '
        resources.ApplyResources(Me.lblSubType, "lblSubType")
        Me.lblSubType.Name = "lblSubType"
        '
        'chkUniqueVal
        '
        resources.ApplyResources(Me.chkUniqueVal, "chkUniqueVal")
        Me.chkUniqueVal.Name = "chkUniqueVal"
        Me.chkUniqueVal.Properties.Caption = resources.GetString("chkUniqueVal.Properties.Caption")
        '
        'lblMask
        '
        Me.lblMask.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblMask.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblMask, "lblMask")
        Me.lblMask.Name = "lblMask"
        '
        'btnClearmask
        '
        Me.btnClearmask.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnClearmask.Appearance.BackColor2 = CType(resources.GetObject("btnClearmask.Appearance.BackColor2"), System.Drawing.Color)
        Me.btnClearmask.Appearance.BorderColor = System.Drawing.Color.Transparent
        Me.btnClearmask.Appearance.Options.UseBackColor = True
        Me.btnClearmask.Appearance.Options.UseBorderColor = True
        Me.btnClearmask.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.btnClearmask.ImageOptions.Image = CType(resources.GetObject("btnClearmask.ImageOptions.Image"), System.Drawing.Image)
        Me.btnClearmask.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        resources.ApplyResources(Me.btnClearmask, "btnClearmask")
        Me.btnClearmask.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.btnClearmask.LookAndFeel.UseDefaultLookAndFeel = False
        Me.btnClearmask.Name = "btnClearmask"
        '
        'btnMask
        '
        resources.ApplyResources(Me.btnMask, "btnMask")
        Me.btnMask.Name = "btnMask"
        '
        'txtMask
        '
        resources.ApplyResources(Me.txtMask, "txtMask")
        Me.txtMask.Name = "txtMask"
        Me.txtMask.Properties.MaxLength = 450
        Me.txtMask.Properties.ReadOnly = True
        '
        'cmdDynDelAll
        '
        resources.ApplyResources(Me.cmdDynDelAll, "cmdDynDelAll")
        Me.cmdDynDelAll.Name = "cmdDynDelAll"
        '
        'cmdDynDel
        '
        resources.ApplyResources(Me.cmdDynDel, "cmdDynDel")
        Me.cmdDynDel.Name = "cmdDynDel"
        '
        'lbldynProp
        '
        Me.lbldynProp.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lbldynProp.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lbldynProp, "lbldynProp")
        Me.lbldynProp.Name = "lbldynProp"
        '
        'lblData
        '
        Me.lblData.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblData.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblData, "lblData")
        Me.lblData.Name = "lblData"
        '
        'lbxDynProp
        '
        Me.lbxDynProp.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lbxDynProp, "lbxDynProp")
        Me.lbxDynProp.Name = "lbxDynProp"
        Me.lbxDynProp.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'cmbData
        '
        resources.ApplyResources(Me.cmbData, "cmbData")
        Me.cmbData.Name = "cmbData"
        Me.cmbData.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.cmbData.Properties.Appearance.Options.UseForeColor = True
        Me.cmbData.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbData.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbData.Properties.ImmediatePopup = True
        Me.cmbData.Properties.Items.AddRange(New Object() {resources.GetString("cmbData.Properties.Items")})
        Me.cmbData.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'rdgprop
        '
        resources.ApplyResources(Me.rdgprop, "rdgprop")
        Me.rdgprop.Name = "rdgprop"
        Me.rdgprop.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdgprop.Properties.Appearance.Options.UseBackColor = True
        Me.rdgprop.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdgprop.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgprop.Properties.Items"), resources.GetString("rdgprop.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgprop.Properties.Items2"), resources.GetString("rdgprop.Properties.Items3")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgprop.Properties.Items4"), resources.GetString("rdgprop.Properties.Items5")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdgprop.Properties.Items6"), resources.GetString("rdgprop.Properties.Items7"))})
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdSave
        '
        resources.ApplyResources(Me.cmdSave, "cmdSave")
        Me.cmdSave.Name = "cmdSave"
        '
        'rbnDataSource
        '
        resources.ApplyResources(Me.rbnDataSource, "rbnDataSource")
        Me.rbnDataSource.Name = "rbnDataSource"
        Me.rbnDataSource.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rbnDataSource.Properties.Appearance.Options.UseBackColor = True
        Me.rbnDataSource.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rbnDataSource.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(resources.GetString("rbnDataSource.Properties.Items"), Object), resources.GetString("rbnDataSource.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(resources.GetString("rbnDataSource.Properties.Items2"), Object), resources.GetString("rbnDataSource.Properties.Items3"))})
        '
        'chkInherit
        '
        resources.ApplyResources(Me.chkInherit, "chkInherit")
        Me.chkInherit.Name = "chkInherit"
        Me.chkInherit.Properties.Caption = resources.GetString("chkInherit.Properties.Caption")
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
        'chksetrelation
        '
        resources.ApplyResources(Me.chksetrelation, "chksetrelation")
        Me.chksetrelation.Name = "chksetrelation"
        Me.chksetrelation.Properties.Caption = resources.GetString("chksetrelation.Properties.Caption")
        '
        'lblAuto
        '
        resources.ApplyResources(Me.lblAuto, "lblAuto")
        Me.lblAuto.Name = "lblAuto"
        '
        'lblInfoDocRelation
        '
        Me.lblInfoDocRelation.Appearance.BackColor = System.Drawing.Color.White
        Me.lblInfoDocRelation.Appearance.Image = CType(resources.GetObject("lblInfoDocRelation.Appearance.Image"), System.Drawing.Image)
        Me.lblInfoDocRelation.Appearance.Options.UseBackColor = True
        Me.lblInfoDocRelation.Appearance.Options.UseImage = True
        resources.ApplyResources(Me.lblInfoDocRelation, "lblInfoDocRelation")
        Me.lblInfoDocRelation.Name = "lblInfoDocRelation"
        '
        'XtraScrollableControl1
        '
        resources.ApplyResources(Me.XtraScrollableControl1, "XtraScrollableControl1")
        Me.XtraScrollableControl1.Name = "XtraScrollableControl1"
        '
        'frmAddProperties
        '
        Me.AcceptButton = Me.cmdSave
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.lblInfoDocRelation)
        Me.Controls.Add(Me.chksetrelation)
        Me.Controls.Add(Me.lblFolderStrucMsg)
        Me.Controls.Add(Me.chkInherit)
        Me.Controls.Add(Me.grpProperty)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.txtDesc)
        Me.Controls.Add(Me.txtProperty)
        Me.Controls.Add(Me.rbnDataSource)
        Me.Controls.Add(Me.lblAuto)
        Me.Controls.Add(Me.lblDesc)
        Me.Controls.Add(Me.lblPropertyName)
        Me.Controls.Add(Me.XtraScrollableControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddProperties"
        Me.ShowInTaskbar = False
        CType(Me.txtProperty.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDesc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpProperty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProperty.ResumeLayout(False)
        CType(Me.pnldynamic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnldynamic.ResumeLayout(False)
        Me.pnldynamic.PerformLayout()
        CType(Me.pnlDynUserGrp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDynUserGrp.ResumeLayout(False)
        CType(Me.chkCustom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkUser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkdynlock.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnldyntext, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnldyntext.ResumeLayout(False)
        Me.pnldyntext.PerformLayout()
        CType(Me.txtDynText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbDynamicText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnldynnumeric, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnldynnumeric.ResumeLayout(False)
        Me.pnldynnumeric.PerformLayout()
        CType(Me.spncntr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbdynnumeric.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnStartFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnldyndate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnldyndate.ResumeLayout(False)
        Me.pnldyndate.PerformLayout()
        CType(Me.spndyndate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbDynDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbDynamic.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlExternalSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlExternalSource.ResumeLayout(False)
        CType(Me.pnlServerProperty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlServerProperty.ResumeLayout(False)
        Me.pnlServerProperty.PerformLayout()
        CType(Me.txttestQuery.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lnkHelpBtn.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbDsnList.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlStatic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStatic.ResumeLayout(False)
        Me.pnlStatic.PerformLayout()
        CType(Me.lbxValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlData.ResumeLayout(False)
        Me.pnlData.PerformLayout()
        CType(Me.pnlNumeric_masks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNumeric_masks.ResumeLayout(False)
        Me.pnlNumeric_masks.PerformLayout()
        CType(Me.txtcurrencysymb.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnDecimal.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnFixedDigit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbNumericMasks.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkUniqueVal.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMask.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbxDynProp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbData.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdgprop.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbnDataSource.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkInherit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chksetrelation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
