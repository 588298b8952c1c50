<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDocProp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDocProp))
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.txtFieldName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.txtValue = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.chkMandatoryField = New DevExpress.XtraEditors.CheckEdit()
        Me.spinRowHeight = New DevExpress.XtraEditors.SpinEdit()
        Me.txtHint = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.cmbControlSize = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.txtFieldName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkMandatoryField.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinRowHeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHint.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbControlSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'LabelControl9
        '
        resources.ApplyResources(Me.LabelControl9, "LabelControl9")
        Me.LabelControl9.Name = "LabelControl9"
        '
        'SimpleButton1
        '
        resources.ApplyResources(Me.SimpleButton1, "SimpleButton1")
        Me.SimpleButton1.Name = "SimpleButton1"
        '
        'txtFieldName
        '
        resources.ApplyResources(Me.txtFieldName, "txtFieldName")
        Me.txtFieldName.Name = "txtFieldName"
        '
        'LabelControl8
        '
        resources.ApplyResources(Me.LabelControl8, "LabelControl8")
        Me.LabelControl8.Name = "LabelControl8"
        '
        'txtValue
        '
        resources.ApplyResources(Me.txtValue, "txtValue")
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'chkMandatoryField
        '
        resources.ApplyResources(Me.chkMandatoryField, "chkMandatoryField")
        Me.chkMandatoryField.Name = "chkMandatoryField"
        Me.chkMandatoryField.Properties.Caption = resources.GetString("chkMandatoryField.Properties.Caption")
        '
        'spinRowHeight
        '
        resources.ApplyResources(Me.spinRowHeight, "spinRowHeight")
        Me.spinRowHeight.Name = "spinRowHeight"
        Me.spinRowHeight.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("spinRowHeight.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.spinRowHeight.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.spinRowHeight.Properties.IsFloatValue = False
        Me.spinRowHeight.Properties.Mask.EditMask = resources.GetString("spinRowHeight.Properties.Mask.EditMask")
        Me.spinRowHeight.Properties.MaxValue = New Decimal(New Integer() {10, 0, 0, 0})
        Me.spinRowHeight.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txtHint
        '
        resources.ApplyResources(Me.txtHint, "txtHint")
        Me.txtHint.Name = "txtHint"
        Me.txtHint.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        '
        'LabelControl5
        '
        resources.ApplyResources(Me.LabelControl5, "LabelControl5")
        Me.LabelControl5.Name = "LabelControl5"
        '
        'cmbControlSize
        '
        resources.ApplyResources(Me.cmbControlSize, "cmbControlSize")
        Me.cmbControlSize.Name = "cmbControlSize"
        Me.cmbControlSize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbControlSize.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbControlSize.Properties.Items.AddRange(New Object() {resources.GetString("cmbControlSize.Properties.Items"), resources.GetString("cmbControlSize.Properties.Items1"), resources.GetString("cmbControlSize.Properties.Items2"), resources.GetString("cmbControlSize.Properties.Items3")})
        Me.cmbControlSize.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'frmDocProp
        '
        Me.AcceptButton = Me.SimpleButton1
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.cmbControlSize)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.LabelControl9)
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.txtFieldName)
        Me.Controls.Add(Me.LabelControl8)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.chkMandatoryField)
        Me.Controls.Add(Me.spinRowHeight)
        Me.Controls.Add(Me.txtHint)
        Me.Controls.Add(Me.LabelControl5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDocProp"
        CType(Me.txtFieldName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkMandatoryField.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinRowHeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHint.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbControlSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtFieldName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkMandatoryField As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents spinRowHeight As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents txtHint As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbControlSize As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
End Class
