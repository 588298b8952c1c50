<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlArchive
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlArchive))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.gdArchive = New DevExpress.XtraGrid.GridControl()
        Me.gvArchive = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnNew = New DevExpress.XtraEditors.SimpleButton()
        Me.btnEdit = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDelete = New DevExpress.XtraEditors.SimpleButton()
        Me.Panel1.SuspendLayout()
        CType(Me.gdArchive, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvArchive, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.gdArchive)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'gdArchive
        '
        resources.ApplyResources(Me.gdArchive, "gdArchive")
        Me.gdArchive.MainView = Me.gvArchive
        Me.gdArchive.Name = "gdArchive"
        Me.gdArchive.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvArchive})
        '
        'gvArchive
        '
        Me.gvArchive.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvArchive.GridControl = Me.gdArchive
        Me.gvArchive.Name = "gvArchive"
        Me.gvArchive.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvArchive.OptionsBehavior.Editable = False
        Me.gvArchive.OptionsCustomization.AllowColumnMoving = False
        Me.gvArchive.OptionsCustomization.AllowFilter = False
        Me.gvArchive.OptionsCustomization.AllowGroup = False
        Me.gvArchive.OptionsMenu.EnableColumnMenu = False
        Me.gvArchive.OptionsMenu.EnableFooterMenu = False
        Me.gvArchive.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvArchive.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvArchive.OptionsView.ColumnAutoWidth = False
        Me.gvArchive.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvArchive.OptionsView.ShowGroupPanel = False
        Me.gvArchive.OptionsView.ShowIndicator = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Controls.Add(Me.Panel3)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btnNew)
        Me.Panel3.Controls.Add(Me.btnEdit)
        Me.Panel3.Controls.Add(Me.btnDelete)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'btnNew
        '
        resources.ApplyResources(Me.btnNew, "btnNew")
        Me.btnNew.Name = "btnNew"
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.Name = "btnEdit"
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        '
        'ctlArchive
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Panel2)
        Me.Name = "ctlArchive"
        Me.Panel1.ResumeLayout(False)
        CType(Me.gdArchive, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvArchive, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents gdArchive As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvArchive As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents btnDelete As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnNew As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnEdit As DevExpress.XtraEditors.SimpleButton
End Class
