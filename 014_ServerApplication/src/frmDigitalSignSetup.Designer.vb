<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDigitalSignSetup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDigitalSignSetup))
        Me.cmdCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdSave = New DevExpress.XtraEditors.SimpleButton()
        Me.rdVisibility = New DevExpress.XtraEditors.RadioGroup()
        Me.PicCanvas = New DevExpress.XtraEditors.PictureEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.cmbLocation = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.picSign = New System.Windows.Forms.PictureBox()
        CType(Me.rdVisibility.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicCanvas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbLocation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.picSign, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdSave
        '
        resources.ApplyResources(Me.cmdSave, "cmdSave")
        Me.cmdSave.Name = "cmdSave"
        '
        'rdVisibility
        '
        resources.ApplyResources(Me.rdVisibility, "rdVisibility")
        Me.rdVisibility.Name = "rdVisibility"
        Me.rdVisibility.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[False]
        Me.rdVisibility.Properties.Appearance.BackColor = CType(resources.GetObject("rdVisibility.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.rdVisibility.Properties.Appearance.Options.UseBackColor = True
        Me.rdVisibility.Properties.Appearance.Options.UseTextOptions = True
        Me.rdVisibility.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.rdVisibility.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdVisibility.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(resources.GetObject("rdVisibility.Properties.Items"), Object), resources.GetString("rdVisibility.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(resources.GetObject("rdVisibility.Properties.Items2"), Object), resources.GetString("rdVisibility.Properties.Items3"))})
        '
        'PicCanvas
        '
        resources.ApplyResources(Me.PicCanvas, "PicCanvas")
        Me.PicCanvas.Name = "PicCanvas"
        Me.PicCanvas.Properties.NullText = resources.GetString("PicCanvas.Properties.NullText")
        Me.PicCanvas.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'cmbLocation
        '
        resources.ApplyResources(Me.cmbLocation, "cmbLocation")
        Me.cmbLocation.Name = "cmbLocation"
        Me.cmbLocation.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbLocation.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbLocation.Properties.Items.AddRange(New Object() {resources.GetString("cmbLocation.Properties.Items"), resources.GetString("cmbLocation.Properties.Items1"), resources.GetString("cmbLocation.Properties.Items2"), resources.GetString("cmbLocation.Properties.Items3"), resources.GetString("cmbLocation.Properties.Items4"), resources.GetString("cmbLocation.Properties.Items5")})
        Me.cmbLocation.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.PicCanvas)
        Me.PanelControl1.Controls.Add(Me.cmbLocation)
        Me.PanelControl1.Controls.Add(Me.LabelControl1)
        Me.PanelControl1.Controls.Add(Me.LabelControl2)
        Me.PanelControl1.Controls.Add(Me.rdVisibility)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'picSign
        '
        Me.picSign.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picSign, "picSign")
        Me.picSign.Name = "picSign"
        Me.picSign.TabStop = False
        '
        'frmDigitalSignSetup
        '
        Me.AcceptButton = Me.cmdSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.CancelButton = Me.cmdCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.picSign)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDigitalSignSetup"
        Me.ShowInTaskbar = False
        CType(Me.rdVisibility.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicCanvas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbLocation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.picSign, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents rdVisibility As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents PicCanvas As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbLocation As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents picSign As PictureBox
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
End Class
