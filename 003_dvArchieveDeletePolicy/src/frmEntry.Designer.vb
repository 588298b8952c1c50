<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEntry
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEntry))
        Dim _0 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim _1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim _2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim _3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim _4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim _5 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim _6 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim _7 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim _8 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim _9 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.pnlBaseOnSysDate = New System.Windows.Forms.Panel()
        Me.chkCmbProfile = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.pnlAddIndex = New System.Windows.Forms.Panel()
        Me.lkpAddIndexValue = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.lkpAddIndex = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.txtDocsLocation = New DevExpress.XtraEditors.ButtonEdit()
        Me.lblLocation = New DevExpress.XtraEditors.LabelControl()
        Me.pnlDbNote = New DevExpress.XtraEditors.PanelControl()
        Me.lblP114 = New DevExpress.XtraEditors.LabelControl()
        Me.cmbDurationUnit = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblbaseon = New DevExpress.XtraEditors.LabelControl()
        Me.cmbBaseOn = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.spDuration = New DevExpress.XtraEditors.SpinEdit()
        Me.lblDuration = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.rdDeleteOption = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.cmbType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.txtPolicyName = New DevExpress.XtraEditors.TextEdit()
        Me.pnlBaseOnProfile = New System.Windows.Forms.Panel()
        Me.lkpIndex = New DevExpress.XtraEditors.LookUpEdit()
        Me.lkpProfile = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.pnlPerdelete = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.pnlDelRecyclebin = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.pnlBaseOnSysDate.SuspendLayout()
        CType(Me.chkCmbProfile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAddIndex.SuspendLayout()
        CType(Me.lkpAddIndexValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpAddIndex.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDocsLocation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlDbNote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDbNote.SuspendLayout()
        CType(Me.cmbDurationUnit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbBaseOn.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spDuration.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdDeleteOption.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPolicyName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBaseOnProfile.SuspendLayout()
        CType(Me.lkpIndex.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlPerdelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPerdelete.SuspendLayout()
        CType(Me.pnlDelRecyclebin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDelRecyclebin.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.pnlBaseOnSysDate)
        Me.PanelControl1.Controls.Add(Me.pnlAddIndex)
        Me.PanelControl1.Controls.Add(Me.txtDocsLocation)
        Me.PanelControl1.Controls.Add(Me.lblLocation)
        Me.PanelControl1.Controls.Add(Me.pnlDbNote)
        Me.PanelControl1.Controls.Add(Me.cmbDurationUnit)
        Me.PanelControl1.Controls.Add(Me.lblbaseon)
        Me.PanelControl1.Controls.Add(Me.cmbBaseOn)
        Me.PanelControl1.Controls.Add(Me.spDuration)
        Me.PanelControl1.Controls.Add(Me.lblDuration)
        Me.PanelControl1.Controls.Add(Me.LabelControl3)
        Me.PanelControl1.Controls.Add(Me.rdDeleteOption)
        Me.PanelControl1.Controls.Add(Me.LabelControl2)
        Me.PanelControl1.Controls.Add(Me.cmbType)
        Me.PanelControl1.Controls.Add(Me.LabelControl1)
        Me.PanelControl1.Controls.Add(Me.txtPolicyName)
        Me.PanelControl1.Controls.Add(Me.pnlBaseOnProfile)
        Me.PanelControl1.Controls.Add(Me.pnlPerdelete)
        Me.PanelControl1.Controls.Add(Me.pnlDelRecyclebin)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'pnlBaseOnSysDate
        '
        Me.pnlBaseOnSysDate.Controls.Add(Me.chkCmbProfile)
        Me.pnlBaseOnSysDate.Controls.Add(Me.LabelControl8)
        resources.ApplyResources(Me.pnlBaseOnSysDate, "pnlBaseOnSysDate")
        Me.pnlBaseOnSysDate.Name = "pnlBaseOnSysDate"
        '
        'chkCmbProfile
        '
        resources.ApplyResources(Me.chkCmbProfile, "chkCmbProfile")
        Me.chkCmbProfile.Name = "chkCmbProfile"
        Me.chkCmbProfile.Properties.AllowMultiSelect = True
        Me.chkCmbProfile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("chkCmbProfile.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.chkCmbProfile.Properties.SelectAllItemCaption = resources.GetString("chkCmbProfile.Properties.SelectAllItemCaption")
        '
        'LabelControl8
        '
        resources.ApplyResources(Me.LabelControl8, "LabelControl8")
        Me.LabelControl8.Name = "LabelControl8"
        '
        'pnlAddIndex
        '
        Me.pnlAddIndex.Controls.Add(Me.lkpAddIndexValue)
        Me.pnlAddIndex.Controls.Add(Me.LabelControl5)
        Me.pnlAddIndex.Controls.Add(Me.lkpAddIndex)
        Me.pnlAddIndex.Controls.Add(Me.LabelControl4)
        resources.ApplyResources(Me.pnlAddIndex, "pnlAddIndex")
        Me.pnlAddIndex.Name = "pnlAddIndex"
        '
        'lkpAddIndexValue
        '
        resources.ApplyResources(Me.lkpAddIndexValue, "lkpAddIndexValue")
        Me.lkpAddIndexValue.Name = "lkpAddIndexValue"
        Me.lkpAddIndexValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpAddIndexValue.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpAddIndexValue.Properties.NullText = resources.GetString("lkpAddIndexValue.Properties.NullText")
        '
        'LabelControl5
        '
        resources.ApplyResources(Me.LabelControl5, "LabelControl5")
        Me.LabelControl5.Name = "LabelControl5"
        '
        'lkpAddIndex
        '
        resources.ApplyResources(Me.lkpAddIndex, "lkpAddIndex")
        Me.lkpAddIndex.Name = "lkpAddIndex"
        Me.lkpAddIndex.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpAddIndex.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpAddIndex.Properties.NullText = resources.GetString("lkpAddIndex.Properties.NullText")
        '
        'LabelControl4
        '
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Name = "LabelControl4"
        '
        'txtDocsLocation
        '
        resources.ApplyResources(Me.txtDocsLocation, "txtDocsLocation")
        Me.txtDocsLocation.Name = "txtDocsLocation"
        Me.txtDocsLocation.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("txtDocsLocation.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("txtDocsLocation.Properties.Buttons1"), CType(resources.GetObject("txtDocsLocation.Properties.Buttons2"), Integer), CType(resources.GetObject("txtDocsLocation.Properties.Buttons3"), Boolean), CType(resources.GetObject("txtDocsLocation.Properties.Buttons4"), Boolean), CType(resources.GetObject("txtDocsLocation.Properties.Buttons5"), Boolean), _0, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), _1, _2, _3, _4, resources.GetString("txtDocsLocation.Properties.Buttons6"), resources.GetString("txtDocsLocation.Properties.Buttons7"), CType(resources.GetObject("txtDocsLocation.Properties.Buttons8"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("txtDocsLocation.Properties.Buttons9"), DevExpress.Utils.ToolTipAnchor)), New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("txtDocsLocation.Properties.Buttons10"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("txtDocsLocation.Properties.Buttons11"), CType(resources.GetObject("txtDocsLocation.Properties.Buttons12"), Integer), CType(resources.GetObject("txtDocsLocation.Properties.Buttons13"), Boolean), CType(resources.GetObject("txtDocsLocation.Properties.Buttons14"), Boolean), CType(resources.GetObject("txtDocsLocation.Properties.Buttons15"), Boolean), _5, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), _6, _7, _8, _9, resources.GetString("txtDocsLocation.Properties.Buttons16"), resources.GetString("txtDocsLocation.Properties.Buttons17"), CType(resources.GetObject("txtDocsLocation.Properties.Buttons18"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("txtDocsLocation.Properties.Buttons19"), DevExpress.Utils.ToolTipAnchor))})
        Me.txtDocsLocation.Properties.ReadOnly = True
        '
        'lblLocation
        '
        resources.ApplyResources(Me.lblLocation, "lblLocation")
        Me.lblLocation.Name = "lblLocation"
        '
        'pnlDbNote
        '
        Me.pnlDbNote.Appearance.BackColor = System.Drawing.SystemColors.Info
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
        'cmbDurationUnit
        '
        resources.ApplyResources(Me.cmbDurationUnit, "cmbDurationUnit")
        Me.cmbDurationUnit.Name = "cmbDurationUnit"
        Me.cmbDurationUnit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbDurationUnit.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbDurationUnit.Properties.Items.AddRange(New Object() {resources.GetString("cmbDurationUnit.Properties.Items"), resources.GetString("cmbDurationUnit.Properties.Items1"), resources.GetString("cmbDurationUnit.Properties.Items2")})
        Me.cmbDurationUnit.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblbaseon
        '
        resources.ApplyResources(Me.lblbaseon, "lblbaseon")
        Me.lblbaseon.Name = "lblbaseon"
        '
        'cmbBaseOn
        '
        resources.ApplyResources(Me.cmbBaseOn, "cmbBaseOn")
        Me.cmbBaseOn.Name = "cmbBaseOn"
        Me.cmbBaseOn.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbBaseOn.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbBaseOn.Properties.Items.AddRange(New Object() {resources.GetString("cmbBaseOn.Properties.Items"), resources.GetString("cmbBaseOn.Properties.Items1"), resources.GetString("cmbBaseOn.Properties.Items2")})
        Me.cmbBaseOn.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'spDuration
        '
        resources.ApplyResources(Me.spDuration, "spDuration")
        Me.spDuration.Name = "spDuration"
        Me.spDuration.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("spDuration.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.spDuration.Properties.IsFloatValue = False
        Me.spDuration.Properties.MaskSettings.Set("mask", "N00")
        Me.spDuration.Properties.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.spDuration.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblDuration
        '
        resources.ApplyResources(Me.lblDuration, "lblDuration")
        Me.lblDuration.Name = "lblDuration"
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'rdDeleteOption
        '
        resources.ApplyResources(Me.rdDeleteOption, "rdDeleteOption")
        Me.rdDeleteOption.Name = "rdDeleteOption"
        Me.rdDeleteOption.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdDeleteOption.Properties.Appearance.Options.UseBackColor = True
        Me.rdDeleteOption.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdDeleteOption.Properties.Columns = 2
        Me.rdDeleteOption.Properties.EnableFocusRect = True
        Me.rdDeleteOption.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdDeleteOption.Properties.Items"), resources.GetString("rdDeleteOption.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdDeleteOption.Properties.Items2"), resources.GetString("rdDeleteOption.Properties.Items3")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdDeleteOption.Properties.Items4"), resources.GetString("rdDeleteOption.Properties.Items5"))})
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'cmbType
        '
        resources.ApplyResources(Me.cmbType, "cmbType")
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbType.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbType.Properties.Items.AddRange(New Object() {resources.GetString("cmbType.Properties.Items"), resources.GetString("cmbType.Properties.Items1")})
        Me.cmbType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'txtPolicyName
        '
        resources.ApplyResources(Me.txtPolicyName, "txtPolicyName")
        Me.txtPolicyName.Name = "txtPolicyName"
        Me.txtPolicyName.Properties.MaxLength = 255
        '
        'pnlBaseOnProfile
        '
        Me.pnlBaseOnProfile.Controls.Add(Me.lkpIndex)
        Me.pnlBaseOnProfile.Controls.Add(Me.lkpProfile)
        Me.pnlBaseOnProfile.Controls.Add(Me.LabelControl7)
        Me.pnlBaseOnProfile.Controls.Add(Me.LabelControl6)
        resources.ApplyResources(Me.pnlBaseOnProfile, "pnlBaseOnProfile")
        Me.pnlBaseOnProfile.Name = "pnlBaseOnProfile"
        '
        'lkpIndex
        '
        resources.ApplyResources(Me.lkpIndex, "lkpIndex")
        Me.lkpIndex.Name = "lkpIndex"
        Me.lkpIndex.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpIndex.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpIndex.Properties.NullText = resources.GetString("lkpIndex.Properties.NullText")
        '
        'lkpProfile
        '
        resources.ApplyResources(Me.lkpProfile, "lkpProfile")
        Me.lkpProfile.Name = "lkpProfile"
        Me.lkpProfile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpProfile.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpProfile.Properties.NullText = resources.GetString("lkpProfile.Properties.NullText")
        '
        'LabelControl7
        '
        resources.ApplyResources(Me.LabelControl7, "LabelControl7")
        Me.LabelControl7.Name = "LabelControl7"
        '
        'LabelControl6
        '
        resources.ApplyResources(Me.LabelControl6, "LabelControl6")
        Me.LabelControl6.Name = "LabelControl6"
        '
        'pnlPerdelete
        '
        Me.pnlPerdelete.Appearance.BackColor2 = CType(resources.GetObject("pnlPerdelete.Appearance.BackColor2"), System.Drawing.Color)
        Me.pnlPerdelete.Controls.Add(Me.LabelControl9)
        resources.ApplyResources(Me.pnlPerdelete, "pnlPerdelete")
        Me.pnlPerdelete.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.pnlPerdelete.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnlPerdelete.Name = "pnlPerdelete"
        '
        'LabelControl9
        '
        Me.LabelControl9.AllowHtmlString = True
        Me.LabelControl9.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl9.Appearance.Options.UseBackColor = True
        Me.LabelControl9.Appearance.Options.UseTextOptions = True
        Me.LabelControl9.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.LabelControl9, "LabelControl9")
        Me.LabelControl9.Name = "LabelControl9"
        '
        'pnlDelRecyclebin
        '
        Me.pnlDelRecyclebin.Appearance.BackColor2 = CType(resources.GetObject("pnlDelRecyclebin.Appearance.BackColor2"), System.Drawing.Color)
        Me.pnlDelRecyclebin.Controls.Add(Me.LabelControl10)
        resources.ApplyResources(Me.pnlDelRecyclebin, "pnlDelRecyclebin")
        Me.pnlDelRecyclebin.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.pnlDelRecyclebin.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnlDelRecyclebin.Name = "pnlDelRecyclebin"
        '
        'LabelControl10
        '
        Me.LabelControl10.AllowHtmlString = True
        Me.LabelControl10.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl10.Appearance.Options.UseBackColor = True
        Me.LabelControl10.Appearance.Options.UseTextOptions = True
        Me.LabelControl10.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.LabelControl10, "LabelControl10")
        Me.LabelControl10.Name = "LabelControl10"
        '
        'frmEntry
        '
        Me.AcceptButton = Me.btnSave
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.btnSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEntry"
        Me.ShowInTaskbar = False
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        Me.pnlBaseOnSysDate.ResumeLayout(False)
        Me.pnlBaseOnSysDate.PerformLayout()
        CType(Me.chkCmbProfile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAddIndex.ResumeLayout(False)
        Me.pnlAddIndex.PerformLayout()
        CType(Me.lkpAddIndexValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpAddIndex.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDocsLocation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlDbNote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDbNote.ResumeLayout(False)
        CType(Me.cmbDurationUnit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbBaseOn.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spDuration.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdDeleteOption.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPolicyName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBaseOnProfile.ResumeLayout(False)
        Me.pnlBaseOnProfile.PerformLayout()
        CType(Me.lkpIndex.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlPerdelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPerdelete.ResumeLayout(False)
        CType(Me.pnlDelRecyclebin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDelRecyclebin.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtPolicyName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents rdDeleteOption As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblbaseon As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbBaseOn As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents spDuration As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents lblDuration As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbDurationUnit As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents pnlBaseOnSysDate As System.Windows.Forms.Panel
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlBaseOnProfile As System.Windows.Forms.Panel
    Friend WithEvents lkpIndex As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lkpProfile As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkCmbProfile As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents pnlDbNote As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblP114 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlPerdelete As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlDelRecyclebin As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtDocsLocation As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents lblLocation As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlAddIndex As System.Windows.Forms.Panel
    Friend WithEvents lkpAddIndexValue As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lkpAddIndex As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
End Class
