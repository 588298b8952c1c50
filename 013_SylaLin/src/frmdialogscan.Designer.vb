<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmdialogscan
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmdialogscan))
        Me.btnScanMore = New DevExpress.XtraEditors.SimpleButton()
        Me.btnScanReverse = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDoneScan = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.Label2 = New DevExpress.XtraEditors.LabelControl()
        Me.Label1 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnScanMore
        '
        resources.ApplyResources(Me.btnScanMore, "btnScanMore")
        Me.btnScanMore.Name = "btnScanMore"
        '
        'btnScanReverse
        '
        resources.ApplyResources(Me.btnScanReverse, "btnScanReverse")
        Me.btnScanReverse.Name = "btnScanReverse"
        '
        'btnDoneScan
        '
        Me.btnDoneScan.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnDoneScan, "btnDoneScan")
        Me.btnDoneScan.Name = "btnDoneScan"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.Label2)
        Me.PanelControl1.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'Label2
        '
        Me.Label2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        Me.Label1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'frmdialogscan
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnDoneScan
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.btnDoneScan)
        Me.Controls.Add(Me.btnScanReverse)
        Me.Controls.Add(Me.btnScanMore)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmdialogscan"
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnScanMore As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnScanReverse As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDoneScan As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents Label2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label1 As DevExpress.XtraEditors.LabelControl
End Class
