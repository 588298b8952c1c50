<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestConnection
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TestConnection))
        Me.lblQuery = New DevExpress.XtraEditors.LabelControl()
        Me.btnTestQuery = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.txttestQuery = New DevExpress.XtraEditors.MemoEdit()
        Me.lblQuerySample = New System.Windows.Forms.Label()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.txttestQuery.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblQuery
        '
        resources.ApplyResources(Me.lblQuery, "lblQuery")
        Me.lblQuery.Name = "lblQuery"
        '
        'btnTestQuery
        '
        resources.ApplyResources(Me.btnTestQuery, "btnTestQuery")
        Me.btnTestQuery.Name = "btnTestQuery"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.txttestQuery)
        Me.PanelControl1.Controls.Add(Me.lblQuerySample)
        Me.PanelControl1.Controls.Add(Me.btnTestQuery)
        Me.PanelControl1.Controls.Add(Me.lblQuery)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'txttestQuery
        '
        resources.ApplyResources(Me.txttestQuery, "txttestQuery")
        Me.txttestQuery.Name = "txttestQuery"
        '
        'lblQuerySample
        '
        resources.ApplyResources(Me.lblQuerySample, "lblQuerySample")
        Me.lblQuerySample.Name = "lblQuerySample"
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'TestConnection
        '
        Me.AcceptButton = Me.btnTestQuery
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.PanelControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TestConnection"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.txttestQuery.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblQuery As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnTestQuery As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblQuerySample As System.Windows.Forms.Label
    Friend WithEvents txttestQuery As DevExpress.XtraEditors.MemoEdit
End Class
