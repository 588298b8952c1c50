<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPasteSelection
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPasteSelection))
    Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
    Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
    Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
    Me.optAction = New DevExpress.XtraEditors.RadioGroup()
    Me.cmbBeforeAfter = New DevExpress.XtraEditors.ComboBoxEdit()
    CType(Me.optAction.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cmbBeforeAfter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'btnOk
    '
    resources.ApplyResources(Me.btnOk, "btnOk")
    Me.btnOk.Name = "btnOk"
    '
    'btnCancel
    '
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    resources.ApplyResources(Me.btnCancel, "btnCancel")
    Me.btnCancel.Name = "btnCancel"
    '
    'LabelControl1
    '
    resources.ApplyResources(Me.LabelControl1, "LabelControl1")
    Me.LabelControl1.Name = "LabelControl1"
    '
    'optAction
    '
    resources.ApplyResources(Me.optAction, "optAction")
    Me.optAction.Name = "optAction"
    Me.optAction.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
    Me.optAction.Properties.Appearance.Options.UseBackColor = True
    Me.optAction.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
    Me.optAction.Properties.Columns = 1
    Me.optAction.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("optAction.Properties.Items"), resources.GetString("optAction.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("optAction.Properties.Items2"), resources.GetString("optAction.Properties.Items3"))})
    '
    'cmbBeforeAfter
    '
    resources.ApplyResources(Me.cmbBeforeAfter, "cmbBeforeAfter")
    Me.cmbBeforeAfter.Name = "cmbBeforeAfter"
    Me.cmbBeforeAfter.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
    Me.cmbBeforeAfter.Properties.Appearance.Options.UseBackColor = True
    Me.cmbBeforeAfter.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbBeforeAfter.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
    Me.cmbBeforeAfter.Properties.Items.AddRange(New Object() {resources.GetString("cmbBeforeAfter.Properties.Items"), resources.GetString("cmbBeforeAfter.Properties.Items1")})
    Me.cmbBeforeAfter.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
    '
    'frmPasteSelection
    '
    Me.AcceptButton = Me.btnOk
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    Me.CancelButton = Me.btnCancel
    Me.Controls.Add(Me.cmbBeforeAfter)
    Me.Controls.Add(Me.optAction)
    Me.Controls.Add(Me.LabelControl1)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnOk)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmPasteSelection"
    Me.ShowInTaskbar = False
    CType(Me.optAction.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.cmbBeforeAfter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
  Friend WithEvents optAction As DevExpress.XtraEditors.RadioGroup
  Friend WithEvents cmbBeforeAfter As DevExpress.XtraEditors.ComboBoxEdit
End Class
