<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCertificateConfig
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCertificateConfig))
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.gdCerts = New DevExpress.XtraGrid.GridControl
        Me.gvCerts = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.btnOK = New DevExpress.XtraEditors.SimpleButton
        Me.btnRevoke = New DevExpress.XtraEditors.SimpleButton
        CType(Me.gdCerts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvCerts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.LineOrientation = DevExpress.XtraEditors.LabelLineOrientation.Vertical
        Me.LabelControl1.Name = "LabelControl1"
        '
        'gdCerts
        '
        resources.ApplyResources(Me.gdCerts, "gdCerts")
        Me.gdCerts.MainView = Me.gvCerts
        Me.gdCerts.Name = "gdCerts"
        Me.gdCerts.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvCerts})
        '
        'gvCerts
        '
        Me.gvCerts.GridControl = Me.gdCerts
        Me.gvCerts.Name = "gvCerts"
        Me.gvCerts.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvCerts.OptionsView.ShowDetailButtons = False
        Me.gvCerts.OptionsView.ShowGroupPanel = False
        Me.gvCerts.OptionsView.ShowIndicator = False
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        '
        'btnRevoke
        '
        resources.ApplyResources(Me.btnRevoke, "btnRevoke")
        Me.btnRevoke.Name = "btnRevoke"
        '
        'frmCertificateConfig
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.btnRevoke)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.gdCerts)
        Me.Controls.Add(Me.LabelControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCertificateConfig"
        CType(Me.gdCerts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvCerts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents gdCerts As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvCerts As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnRevoke As DevExpress.XtraEditors.SimpleButton
End Class
