<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOUListings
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
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOUListings))
        Me.gdUserListings = New DevExpress.XtraGrid.GridControl()
        Me.gvUserListings = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.gdUserListings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvUserListings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gdUserListings
        '
        GridLevelNode1.RelationName = "Level1"
        Me.gdUserListings.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        resources.ApplyResources(Me.gdUserListings, "gdUserListings")
        Me.gdUserListings.MainView = Me.gvUserListings
        Me.gdUserListings.Name = "gdUserListings"
        Me.gdUserListings.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvUserListings})
        '
        'gvUserListings
        '
        Me.gvUserListings.AppearancePrint.HeaderPanel.Font = CType(resources.GetObject("gvUserListings.AppearancePrint.HeaderPanel.Font"), System.Drawing.Font)
        Me.gvUserListings.AppearancePrint.HeaderPanel.Options.UseFont = True
        Me.gvUserListings.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gvUserListings.GridControl = Me.gdUserListings
        Me.gvUserListings.Name = "gvUserListings"
        Me.gvUserListings.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvUserListings.OptionsCustomization.AllowColumnMoving = False
        Me.gvUserListings.OptionsCustomization.AllowFilter = False
        Me.gvUserListings.OptionsCustomization.AllowQuickHideColumns = False
        Me.gvUserListings.OptionsMenu.EnableColumnMenu = False
        Me.gvUserListings.OptionsMenu.EnableFooterMenu = False
        Me.gvUserListings.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvUserListings.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvUserListings.OptionsView.ShowGroupPanel = False
        Me.gvUserListings.OptionsView.ShowIndicator = False
        '
        'btnAdd
        '
        Me.btnAdd.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'frmOUListings
        '
        Me.AcceptButton = Me.btnAdd
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.gdUserListings)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOUListings"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        CType(Me.gdUserListings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvUserListings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gdUserListings As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvUserListings As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnAdd As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
End Class
