<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmcustomtext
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmcustomtext))
        Me.pnlcustomcounter = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.txtNum = New DevExpress.XtraEditors.TextEdit()
        Me.pnlcustomtext = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.txtstaic = New DevExpress.XtraEditors.TextEdit()
        Me.btninsert = New DevExpress.XtraEditors.SimpleButton()
        Me.btncancel = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.pnlcustomcounter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlcustomcounter.SuspendLayout()
        CType(Me.txtNum.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlcustomtext, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlcustomtext.SuspendLayout()
        CType(Me.txtstaic.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlcustomcounter
        '
        Me.pnlcustomcounter.Controls.Add(Me.LabelControl3)
        Me.pnlcustomcounter.Controls.Add(Me.LabelControl2)
        Me.pnlcustomcounter.Controls.Add(Me.txtNum)
        resources.ApplyResources(Me.pnlcustomcounter, "pnlcustomcounter")
        Me.pnlcustomcounter.Name = "pnlcustomcounter"
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'txtNum
        '
        resources.ApplyResources(Me.txtNum, "txtNum")
        Me.txtNum.Name = "txtNum"
        '
        'pnlcustomtext
        '
        Me.pnlcustomtext.Controls.Add(Me.LabelControl1)
        Me.pnlcustomtext.Controls.Add(Me.txtstaic)
        resources.ApplyResources(Me.pnlcustomtext, "pnlcustomtext")
        Me.pnlcustomtext.Name = "pnlcustomtext"
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'txtstaic
        '
        resources.ApplyResources(Me.txtstaic, "txtstaic")
        Me.txtstaic.Name = "txtstaic"
        '
        'btninsert
        '
        resources.ApplyResources(Me.btninsert, "btninsert")
        Me.btninsert.Name = "btninsert"
        '
        'btncancel
        '
        Me.btncancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btncancel, "btncancel")
        Me.btncancel.Name = "btncancel"
        '
        'frmcustomtext
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.btninsert)
        Me.Controls.Add(Me.btncancel)
        Me.Controls.Add(Me.pnlcustomcounter)
        Me.Controls.Add(Me.pnlcustomtext)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmcustomtext"
        CType(Me.pnlcustomcounter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlcustomcounter.ResumeLayout(False)
        Me.pnlcustomcounter.PerformLayout()
        CType(Me.txtNum.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlcustomtext, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlcustomtext.ResumeLayout(False)
        Me.pnlcustomtext.PerformLayout()
        CType(Me.txtstaic.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlcustomcounter As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtNum As DevExpress.XtraEditors.TextEdit
    Friend WithEvents pnlcustomtext As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtstaic As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btninsert As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btncancel As DevExpress.XtraEditors.SimpleButton
End Class
