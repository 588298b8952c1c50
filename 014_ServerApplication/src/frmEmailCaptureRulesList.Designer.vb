<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmailCaptureRulesList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmailCaptureRulesList))
        Me.pnlList = New DevExpress.XtraEditors.PanelControl()
        Me.lkpCopyRule = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblSelectRule = New DevExpress.XtraEditors.LabelControl()
        Me.txtDesc = New DevExpress.XtraEditors.TextEdit()
        Me.txtNewRuleName = New DevExpress.XtraEditors.TextEdit()
        Me.LblNewDesc = New DevExpress.XtraEditors.LabelControl()
        Me.lblNewRule = New DevExpress.XtraEditors.LabelControl()
        Me.btnNext2 = New DevExpress.XtraEditors.SimpleButton()
        Me.btnPrevious = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.pnlList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlList.SuspendLayout()
        CType(Me.lkpCopyRule.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDesc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNewRuleName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlList
        '
        Me.pnlList.Controls.Add(Me.lkpCopyRule)
        Me.pnlList.Controls.Add(Me.lblSelectRule)
        Me.pnlList.Controls.Add(Me.txtDesc)
        Me.pnlList.Controls.Add(Me.txtNewRuleName)
        Me.pnlList.Controls.Add(Me.LblNewDesc)
        Me.pnlList.Controls.Add(Me.lblNewRule)
        resources.ApplyResources(Me.pnlList, "pnlList")
        Me.pnlList.Name = "pnlList"
        '
        'lkpCopyRule
        '
        resources.ApplyResources(Me.lkpCopyRule, "lkpCopyRule")
        Me.lkpCopyRule.Name = "lkpCopyRule"
        Me.lkpCopyRule.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpCopyRule.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'lblSelectRule
        '
        resources.ApplyResources(Me.lblSelectRule, "lblSelectRule")
        Me.lblSelectRule.Name = "lblSelectRule"
        '
        'txtDesc
        '
        resources.ApplyResources(Me.txtDesc, "txtDesc")
        Me.txtDesc.Name = "txtDesc"
        '
        'txtNewRuleName
        '
        resources.ApplyResources(Me.txtNewRuleName, "txtNewRuleName")
        Me.txtNewRuleName.Name = "txtNewRuleName"
        '
        'LblNewDesc
        '
        resources.ApplyResources(Me.LblNewDesc, "LblNewDesc")
        Me.LblNewDesc.Name = "LblNewDesc"
        '
        'lblNewRule
        '
        resources.ApplyResources(Me.lblNewRule, "lblNewRule")
        Me.lblNewRule.Name = "lblNewRule"
        '
        'btnNext2
        '
        resources.ApplyResources(Me.btnNext2, "btnNext2")
        Me.btnNext2.Name = "btnNext2"
        '
        'btnPrevious
        '
        Me.btnPrevious.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnPrevious, "btnPrevious")
        Me.btnPrevious.Name = "btnPrevious"
        '
        'frmEmailCaptureRulesList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnPrevious
        Me.Controls.Add(Me.btnNext2)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.pnlList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEmailCaptureRulesList"
        CType(Me.pnlList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlList.ResumeLayout(False)
        Me.pnlList.PerformLayout()
        CType(Me.lkpCopyRule.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDesc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNewRuleName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlList As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnNext2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnPrevious As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblSelectRule As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtDesc As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtNewRuleName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblNewDesc As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblNewRule As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lkpCopyRule As DevExpress.XtraEditors.LookUpEdit
End Class
