<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShowEForms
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmShowEForms))
        Me.RichEditBarController1 = New DevExpress.XtraRichEdit.UI.RichEditBarController(Me.components)
        Me.fdWordTemplate = New System.Windows.Forms.OpenFileDialog()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.gdForms = New DevExpress.XtraGrid.GridControl()
        Me.gvForms = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.RichEditBarController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.gdForms, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvForms, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fdWordTemplate
        '
        Me.fdWordTemplate.FileName = "OpenFileDialog1"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.SimpleButton1)
        Me.PanelControl1.Controls.Add(Me.gdForms)
        Me.PanelControl1.Controls.Add(Me.LabelControl1)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'SimpleButton1
        '
        resources.ApplyResources(Me.SimpleButton1, "SimpleButton1")
        Me.SimpleButton1.Name = "SimpleButton1"
        '
        'gdForms
        '
        resources.ApplyResources(Me.gdForms, "gdForms")
        Me.gdForms.MainView = Me.gvForms
        Me.gdForms.Name = "gdForms"
        Me.gdForms.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvForms})
        '
        'gvForms
        '
        Me.gvForms.GridControl = Me.gdForms
        Me.gvForms.Name = "gvForms"
        Me.gvForms.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvForms.OptionsBehavior.Editable = False
        Me.gvForms.OptionsCustomization.AllowColumnMoving = False
        Me.gvForms.OptionsCustomization.AllowFilter = False
        Me.gvForms.OptionsMenu.EnableColumnMenu = False
        Me.gvForms.OptionsMenu.EnableFooterMenu = False
        Me.gvForms.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvForms.OptionsNavigation.UseTabKey = False
        Me.gvForms.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvForms.OptionsView.ShowGroupPanel = False
        Me.gvForms.OptionsView.ShowIndicator = False
        '
        'LabelControl1
        '
        Me.LabelControl1.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'frmShowEForms
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.PanelControl1)
        Me.Name = "frmShowEForms"
        CType(Me.RichEditBarController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.gdForms, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvForms, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents RichEditBarController1 As DevExpress.XtraRichEdit.UI.RichEditBarController
    Friend WithEvents fdWordTemplate As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents gdForms As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvForms As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
End Class
