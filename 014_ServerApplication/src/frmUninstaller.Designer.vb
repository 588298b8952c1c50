<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUninstaller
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUninstaller))
        Me.lblUninstallData = New DevExpress.XtraEditors.LabelControl()
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.ceRemoveData = New DevExpress.XtraEditors.CheckEdit()
        Me.rgUnistall = New DevExpress.XtraEditors.RadioGroup()
        Me.tmrFalsh = New System.Windows.Forms.Timer(Me.components)
        Me.lblKeepMelranex = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.ceRemoveData.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rgUnistall.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblUninstallData
        '
        Me.lblUninstallData.Appearance.ForeColor = System.Drawing.Color.Red
        Me.lblUninstallData.Appearance.Options.UseForeColor = True
        Me.lblUninstallData.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblUninstallData, "lblUninstallData")
        Me.lblUninstallData.Name = "lblUninstallData"
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        '
        'ceRemoveData
        '
        resources.ApplyResources(Me.ceRemoveData, "ceRemoveData")
        Me.ceRemoveData.Name = "ceRemoveData"
        Me.ceRemoveData.Properties.Caption = resources.GetString("ceRemoveData.Properties.Caption")
        '
        'rgUnistall
        '
        resources.ApplyResources(Me.rgUnistall, "rgUnistall")
        Me.rgUnistall.Name = "rgUnistall"
        Me.rgUnistall.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rgUnistall.Properties.Appearance.Options.UseBackColor = True
        Me.rgUnistall.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rgUnistall.Properties.Columns = 1
        Me.rgUnistall.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rgUnistall.Properties.Items"), resources.GetString("rgUnistall.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rgUnistall.Properties.Items2"), resources.GetString("rgUnistall.Properties.Items3"))})
        '
        'tmrFalsh
        '
        Me.tmrFalsh.Interval = 1000
        '
        'lblKeepMelranex
        '
        Me.lblKeepMelranex.Appearance.Options.UseTextOptions = True
        Me.lblKeepMelranex.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lblKeepMelranex.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblKeepMelranex, "lblKeepMelranex")
        Me.lblKeepMelranex.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lblKeepMelranex.Name = "lblKeepMelranex"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Options.UseTextOptions = True
        Me.LabelControl1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LabelControl1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl1.Name = "LabelControl1"
        '
        'frmUninstaller
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.lblKeepMelranex)
        Me.Controls.Add(Me.lblUninstallData)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.ceRemoveData)
        Me.Controls.Add(Me.rgUnistall)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.IconOptions.ShowIcon = False
        Me.MaximizeBox = False
        Me.Name = "frmUninstaller"
        Me.TopMost = True
        CType(Me.ceRemoveData.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rgUnistall.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblUninstallData As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ceRemoveData As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents rgUnistall As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents tmrFalsh As System.Windows.Forms.Timer
    Friend WithEvents lblKeepMelranex As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
End Class
