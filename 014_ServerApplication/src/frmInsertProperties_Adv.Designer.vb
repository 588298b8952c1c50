<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInsertProperties_ADV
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInsertProperties_ADV))
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.btnok = New DevExpress.XtraEditors.SimpleButton()
        Me.btncancel = New DevExpress.XtraEditors.SimpleButton()
        Me.gdProperty = New DevExpress.XtraGrid.GridControl()
        Me.gvProperty = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'btnok
        '
        resources.ApplyResources(Me.btnok, "btnok")
        Me.btnok.Name = "btnok"
        '
        'btncancel
        '
        resources.ApplyResources(Me.btncancel, "btncancel")
        Me.btncancel.Name = "btncancel"
        '
        'gdProperty
        '
        resources.ApplyResources(Me.gdProperty, "gdProperty")
        Me.gdProperty.MainView = Me.gvProperty
        Me.gdProperty.Name = "gdProperty"
        Me.gdProperty.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvProperty})
        '
        'gvProperty
        '
        Me.gvProperty.GridControl = Me.gdProperty
        Me.gvProperty.Name = "gvProperty"
        Me.gvProperty.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvProperty.OptionsCustomization.AllowColumnMoving = False
        Me.gvProperty.OptionsCustomization.AllowFilter = False
        Me.gvProperty.OptionsCustomization.AllowGroup = False
        Me.gvProperty.OptionsCustomization.AllowQuickHideColumns = False
        Me.gvProperty.OptionsMenu.EnableColumnMenu = False
        Me.gvProperty.OptionsMenu.EnableFooterMenu = False
        Me.gvProperty.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvProperty.OptionsMenu.ShowSplitItem = False
        Me.gvProperty.OptionsView.ShowDetailButtons = False
        Me.gvProperty.OptionsView.ShowGroupPanel = False
        Me.gvProperty.OptionsView.ShowIndicator = False
        '
        'frmInsertProperties_ADV
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.gdProperty)
        Me.Controls.Add(Me.btncancel)
        Me.Controls.Add(Me.btnok)
        Me.Controls.Add(Me.PanelControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmInsertProperties_ADV"
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gdProperty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvProperty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnok As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btncancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents gdProperty As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvProperty As DevExpress.XtraGrid.Views.Grid.GridView
End Class
