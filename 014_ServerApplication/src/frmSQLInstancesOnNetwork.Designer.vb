<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSQLInstancesOnNetwork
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSQLInstancesOnNetwork))
        Me.gdinstances = New DevExpress.XtraGrid.GridControl()
        Me.gvinstances = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.gdinstances, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvinstances, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gdinstances
        '
        resources.ApplyResources(Me.gdinstances, "gdinstances")
        Me.gdinstances.MainView = Me.gvinstances
        Me.gdinstances.Name = "gdinstances"
        Me.gdinstances.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvinstances})
        '
        'gvinstances
        '
        Me.gvinstances.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gvinstances.GridControl = Me.gdinstances
        Me.gvinstances.Name = "gvinstances"
        Me.gvinstances.OptionsBehavior.Editable = False
        Me.gvinstances.OptionsCustomization.AllowColumnMoving = False
        Me.gvinstances.OptionsCustomization.AllowColumnResizing = False
        Me.gvinstances.OptionsCustomization.AllowFilter = False
        Me.gvinstances.OptionsCustomization.AllowGroup = False
        Me.gvinstances.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gvinstances.OptionsFilter.AllowFilterEditor = False
        Me.gvinstances.OptionsFilter.AllowMRUFilterList = False
        Me.gvinstances.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvinstances.OptionsView.ShowGroupPanel = False
        Me.gvinstances.OptionsView.ShowIndicator = False
        Me.gvinstances.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        '
        'frmSQLInstancesOnNetwork
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ControlBox = False
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.gdinstances)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmSQLInstancesOnNetwork"
        CType(Me.gdinstances, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvinstances, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gdinstances As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvinstances As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
End Class
