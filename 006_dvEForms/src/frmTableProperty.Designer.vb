<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTable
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTable))
        Dim MyItem1 As CustomEditor.MyItem = New CustomEditor.MyItem()
        Me.txtHint = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.chkMandatoryField = New DevExpress.XtraEditors.CheckEdit()
        Me.txtFieldName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.EditorContent1 = New CustomEditor.EditorContent()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.txtCol = New DevExpress.XtraEditors.TextEdit()
        Me.txtRow = New DevExpress.XtraEditors.TextEdit()
        Me.chkShowHeader = New DevExpress.XtraEditors.CheckEdit()
        Me.btnOK = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.txtHint.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkMandatoryField.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFieldName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCol.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRow.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkShowHeader.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'chkMandatoryField
        '
        resources.ApplyResources(Me.chkMandatoryField, "chkMandatoryField")
        Me.chkMandatoryField.Name = "chkMandatoryField"
        Me.chkMandatoryField.Properties.Caption = resources.GetString("chkMandatoryField.Properties.Caption")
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
        'LabelControl6
        '
        resources.ApplyResources(Me.LabelControl6, "LabelControl6")
        Me.LabelControl6.Name = "LabelControl6"
        '
        'EditorContent1
        '
        MyItem1.dtGrid = Nothing
        MyItem1.Edittable = False
        MyItem1.showColHeader = False
        Me.EditorContent1.EditValue = MyItem1
        resources.ApplyResources(Me.EditorContent1, "EditorContent1")
        Me.EditorContent1.Name = "EditorContent1"
        '
        'SimpleButton1
        '
        resources.ApplyResources(Me.SimpleButton1, "SimpleButton1")
        Me.SimpleButton1.Name = "SimpleButton1"
        '
        'txtCol
        '
        resources.ApplyResources(Me.txtCol, "txtCol")
        Me.txtCol.Name = "txtCol"
        Me.txtCol.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtCol.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        '
        'txtRow
        '
        resources.ApplyResources(Me.txtRow, "txtRow")
        Me.txtRow.Name = "txtRow"
        Me.txtRow.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        '
        'chkShowHeader
        '
        resources.ApplyResources(Me.chkShowHeader, "chkShowHeader")
        Me.chkShowHeader.Name = "chkShowHeader"
        Me.chkShowHeader.Properties.Caption = resources.GetString("chkShowHeader.Properties.Caption")
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'frmTable
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkShowHeader)
        Me.Controls.Add(Me.txtRow)
        Me.Controls.Add(Me.txtCol)
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.EditorContent1)
        Me.Controls.Add(Me.LabelControl6)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.txtHint)
        Me.Controls.Add(Me.LabelControl5)
        Me.Controls.Add(Me.chkMandatoryField)
        Me.Controls.Add(Me.txtFieldName)
        Me.Controls.Add(Me.LabelControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTable"
        CType(Me.txtHint.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkMandatoryField.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFieldName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCol.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRow.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkShowHeader.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtHint As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkMandatoryField As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtFieldName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents EditorContent1 As CustomEditor.EditorContent
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtCol As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtRow As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chkShowHeader As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton

End Class
