<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAttachments
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAttachments))
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.chkMandatoryField = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.txtHint = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.cmbOperator = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.chkAttachmentSize = New DevExpress.XtraEditors.CheckEdit()
        Me.txtAttachSize = New DevExpress.XtraEditors.TextEdit()
        Me.chkAppendtoPDF = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.txtExtensions = New DevExpress.XtraEditors.TextEdit()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.txtFieldName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.chkMandatoryField.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHint.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbOperator.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAttachmentSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAttachSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAppendtoPDF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExtensions.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFieldName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelControl9
        '
        resources.ApplyResources(Me.LabelControl9, "LabelControl9")
        Me.LabelControl9.Name = "LabelControl9"
        '
        'chkMandatoryField
        '
        resources.ApplyResources(Me.chkMandatoryField, "chkMandatoryField")
        Me.chkMandatoryField.Name = "chkMandatoryField"
        Me.chkMandatoryField.Properties.Caption = resources.GetString("chkMandatoryField.Properties.Caption")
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
        'LabelControl7
        '
        Me.LabelControl7.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl7, "LabelControl7")
        Me.LabelControl7.Name = "LabelControl7"
        '
        'LabelControl6
        '
        resources.ApplyResources(Me.LabelControl6, "LabelControl6")
        Me.LabelControl6.Name = "LabelControl6"
        '
        'cmbOperator
        '
        resources.ApplyResources(Me.cmbOperator, "cmbOperator")
        Me.cmbOperator.Name = "cmbOperator"
        Me.cmbOperator.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbOperator.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbOperator.Properties.Items.AddRange(New Object() {resources.GetString("cmbOperator.Properties.Items"), resources.GetString("cmbOperator.Properties.Items1"), resources.GetString("cmbOperator.Properties.Items2")})
        '
        'chkAttachmentSize
        '
        resources.ApplyResources(Me.chkAttachmentSize, "chkAttachmentSize")
        Me.chkAttachmentSize.Name = "chkAttachmentSize"
        Me.chkAttachmentSize.Properties.Caption = resources.GetString("chkAttachmentSize.Properties.Caption")
        '
        'txtAttachSize
        '
        resources.ApplyResources(Me.txtAttachSize, "txtAttachSize")
        Me.txtAttachSize.Name = "txtAttachSize"
        Me.txtAttachSize.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        '
        'chkAppendtoPDF
        '
        resources.ApplyResources(Me.chkAppendtoPDF, "chkAppendtoPDF")
        Me.chkAppendtoPDF.Name = "chkAppendtoPDF"
        Me.chkAppendtoPDF.Properties.Caption = resources.GetString("chkAppendtoPDF.Properties.Caption")
        '
        'LabelControl4
        '
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Name = "LabelControl4"
        '
        'txtExtensions
        '
        resources.ApplyResources(Me.txtExtensions, "txtExtensions")
        Me.txtExtensions.Name = "txtExtensions"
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
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'frmAttachments
        '
        Me.AcceptButton = Me.SimpleButton1
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.txtFieldName)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.LabelControl9)
        Me.Controls.Add(Me.LabelControl7)
        Me.Controls.Add(Me.chkMandatoryField)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.LabelControl5)
        Me.Controls.Add(Me.LabelControl6)
        Me.Controls.Add(Me.txtHint)
        Me.Controls.Add(Me.cmbOperator)
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.chkAttachmentSize)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.txtAttachSize)
        Me.Controls.Add(Me.txtExtensions)
        Me.Controls.Add(Me.chkAppendtoPDF)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAttachments"
        CType(Me.chkMandatoryField.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHint.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbOperator.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAttachmentSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAttachSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAppendtoPDF.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtExtensions.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFieldName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelControl9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkMandatoryField As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtHint As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbOperator As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents chkAttachmentSize As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtAttachSize As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chkAppendtoPDF As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtExtensions As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtFieldName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
End Class
