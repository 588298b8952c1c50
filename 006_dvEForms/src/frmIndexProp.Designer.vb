<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIndexProp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIndexProp))
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.txtValue = New DevExpress.XtraEditors.TextEdit()
        Me.dtValue = New DevExpress.XtraEditors.DateEdit()
        Me.chkMandatoryField = New DevExpress.XtraEditors.CheckEdit()
        Me.spinValue = New DevExpress.XtraEditors.SpinEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.txtHint = New DevExpress.XtraEditors.TextEdit()
        Me.txtFieldName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.cmbControlSize = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.cmbValues = New DevExpress.XtraEditors.ComboBoxEdit()
        CType(Me.txtValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtValue.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkMandatoryField.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHint.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFieldName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbControlSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbValues.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelControl9
        '
        resources.ApplyResources(Me.LabelControl9, "LabelControl9")
        Me.LabelControl9.Name = "LabelControl9"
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
        'dtValue
        '
        resources.ApplyResources(Me.dtValue, "dtValue")
        Me.dtValue.Name = "dtValue"
        Me.dtValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtValue.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtValue.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtValue.Properties.CalendarTimeProperties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'chkMandatoryField
        '
        resources.ApplyResources(Me.chkMandatoryField, "chkMandatoryField")
        Me.chkMandatoryField.Name = "chkMandatoryField"
        Me.chkMandatoryField.Properties.Caption = resources.GetString("chkMandatoryField.Properties.Caption")
        '
        'spinValue
        '
        resources.ApplyResources(Me.spinValue, "spinValue")
        Me.spinValue.Name = "spinValue"
        Me.spinValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("spinValue.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.spinValue.Properties.IsFloatValue = False
        Me.spinValue.Properties.Mask.EditMask = resources.GetString("spinValue.Properties.Mask.EditMask")
        Me.spinValue.Properties.MaxValue = New Decimal(New Integer() {10, 0, 0, 0})
        Me.spinValue.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LabelControl5
        '
        resources.ApplyResources(Me.LabelControl5, "LabelControl5")
        Me.LabelControl5.Name = "LabelControl5"
        '
        'txtHint
        '
        resources.ApplyResources(Me.txtHint, "txtHint")
        Me.txtHint.Name = "txtHint"
        Me.txtHint.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        '
        'txtFieldName
        '
        resources.ApplyResources(Me.txtFieldName, "txtFieldName")
        Me.txtFieldName.Name = "txtFieldName"
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'SimpleButton1
        '
        resources.ApplyResources(Me.SimpleButton1, "SimpleButton1")
        Me.SimpleButton1.Name = "SimpleButton1"
        '
        'cmbControlSize
        '
        resources.ApplyResources(Me.cmbControlSize, "cmbControlSize")
        Me.cmbControlSize.Name = "cmbControlSize"
        Me.cmbControlSize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbControlSize.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbControlSize.Properties.Items.AddRange(New Object() {resources.GetString("cmbControlSize.Properties.Items"), resources.GetString("cmbControlSize.Properties.Items1"), resources.GetString("cmbControlSize.Properties.Items2"), resources.GetString("cmbControlSize.Properties.Items3")})
        Me.cmbControlSize.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'cmbValues
        '
        resources.ApplyResources(Me.cmbValues, "cmbValues")
        Me.cmbValues.Name = "cmbValues"
        Me.cmbValues.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbValues.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbValues.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'frmIndexProp
        '
        Me.AcceptButton = Me.SimpleButton1
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.cmbValues)
        Me.Controls.Add(Me.cmbControlSize)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.LabelControl9)
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.txtFieldName)
        Me.Controls.Add(Me.LabelControl8)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.dtValue)
        Me.Controls.Add(Me.chkMandatoryField)
        Me.Controls.Add(Me.spinValue)
        Me.Controls.Add(Me.txtHint)
        Me.Controls.Add(Me.LabelControl5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmIndexProp"
        CType(Me.txtValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtValue.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkMandatoryField.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHint.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFieldName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbControlSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbValues.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelControl9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents dtValue As DevExpress.XtraEditors.DateEdit
    Friend WithEvents chkMandatoryField As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents spinValue As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtHint As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtFieldName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmbControlSize As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbValues As DevExpress.XtraEditors.ComboBoxEdit
End Class
