<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearchOption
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearchOption))
        Me.grpSrchOpt = New DevExpress.XtraEditors.GroupControl()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.rdgSearchIn = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.cmbfilefolder = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblSrchfor = New DevExpress.XtraEditors.LabelControl()
        CType(Me.grpSrchOpt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSrchOpt.SuspendLayout()
        CType(Me.rdgSearchIn.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbfilefolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpSrchOpt
        '
        Me.grpSrchOpt.AllowHtmlText = True
        Me.grpSrchOpt.Controls.Add(Me.btnCancel)
        Me.grpSrchOpt.Controls.Add(Me.btnSave)
        Me.grpSrchOpt.Controls.Add(Me.rdgSearchIn)
        Me.grpSrchOpt.Controls.Add(Me.LabelControl2)
        Me.grpSrchOpt.Controls.Add(Me.cmbfilefolder)
        Me.grpSrchOpt.Controls.Add(Me.lblSrchfor)
        resources.ApplyResources(Me.grpSrchOpt, "grpSrchOpt")
        Me.grpSrchOpt.Name = "grpSrchOpt"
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
        'rdgSearchIn
        '
        resources.ApplyResources(Me.rdgSearchIn, "rdgSearchIn")
        Me.rdgSearchIn.Name = "rdgSearchIn"
        Me.rdgSearchIn.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdgSearchIn.Properties.Appearance.Options.UseBackColor = True
        Me.rdgSearchIn.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdgSearchIn.Properties.Columns = 2
        Me.rdgSearchIn.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(resources.GetObject("rdgSearchIn.Properties.Items"), Object), resources.GetString("rdgSearchIn.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(resources.GetObject("rdgSearchIn.Properties.Items2"), Object), resources.GetString("rdgSearchIn.Properties.Items3"))})
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'cmbfilefolder
        '
        resources.ApplyResources(Me.cmbfilefolder, "cmbfilefolder")
        Me.cmbfilefolder.Name = "cmbfilefolder"
        Me.cmbfilefolder.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbfilefolder.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbfilefolder.Properties.Items.AddRange(New Object() {resources.GetString("cmbfilefolder.Properties.Items"), resources.GetString("cmbfilefolder.Properties.Items1"), resources.GetString("cmbfilefolder.Properties.Items2")})
        Me.cmbfilefolder.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblSrchfor
        '
        resources.ApplyResources(Me.lblSrchfor, "lblSrchfor")
        Me.lblSrchfor.Name = "lblSrchfor"
        '
        'frmSearchOption
        '
        Me.AcceptButton = Me.btnSave
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.grpSrchOpt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSearchOption"
        CType(Me.grpSrchOpt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSrchOpt.ResumeLayout(False)
        Me.grpSrchOpt.PerformLayout()
        CType(Me.rdgSearchIn.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbfilefolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpSrchOpt As DevExpress.XtraEditors.GroupControl
    Friend WithEvents rdgSearchIn As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbfilefolder As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblSrchfor As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
End Class
