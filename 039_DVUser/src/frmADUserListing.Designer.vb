<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmADUserListing
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmADUserListing))
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim EditorButtonImageOptions2 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject6 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject7 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject8 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.btnBrowseOUs = New DevExpress.XtraEditors.ButtonEdit()
        Me.btnAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.lblLocation = New DevExpress.XtraEditors.LabelControl()
        Me.lblADUserCount = New DevExpress.XtraEditors.LabelControl()
        Me.GrpUsers = New DevExpress.XtraEditors.GroupControl()
        Me.gdUsers = New DevExpress.XtraGrid.GridControl()
        Me.gvUsers = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.mruSrchADUser = New DevExpress.XtraEditors.MRUEdit()
        Me.lblDocsUser = New DevExpress.XtraEditors.LabelControl()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.btnBrowseOUs.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrpUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpUsers.SuspendLayout()
        CType(Me.gdUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mruSrchADUser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.btnBrowseOUs)
        Me.PanelControl1.Controls.Add(Me.btnAdd)
        Me.PanelControl1.Controls.Add(Me.lblLocation)
        Me.PanelControl1.Controls.Add(Me.lblADUserCount)
        Me.PanelControl1.Controls.Add(Me.GrpUsers)
        Me.PanelControl1.Controls.Add(Me.mruSrchADUser)
        Me.PanelControl1.Controls.Add(Me.lblDocsUser)
        Me.PanelControl1.Controls.Add(Me.btnClose)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'btnBrowseOUs
        '
        resources.ApplyResources(Me.btnBrowseOUs, "btnBrowseOUs")
        Me.btnBrowseOUs.Name = "btnBrowseOUs"
        Me.btnBrowseOUs.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.btnBrowseOUs.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        '
        'lblLocation
        '
        resources.ApplyResources(Me.lblLocation, "lblLocation")
        Me.lblLocation.Name = "lblLocation"
        '
        'lblADUserCount
        '
        resources.ApplyResources(Me.lblADUserCount, "lblADUserCount")
        Me.lblADUserCount.Name = "lblADUserCount"
        '
        'GrpUsers
        '
        Me.GrpUsers.Controls.Add(Me.gdUsers)
        resources.ApplyResources(Me.GrpUsers, "GrpUsers")
        Me.GrpUsers.Name = "GrpUsers"
        '
        'gdUsers
        '
        resources.ApplyResources(Me.gdUsers, "gdUsers")
        GridLevelNode1.RelationName = "Level1"
        Me.gdUsers.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.gdUsers.MainView = Me.gvUsers
        Me.gdUsers.Name = "gdUsers"
        Me.gdUsers.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvUsers})
        '
        'gvUsers
        '
        Me.gvUsers.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gvUsers.GridControl = Me.gdUsers
        Me.gvUsers.Name = "gvUsers"
        Me.gvUsers.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvUsers.OptionsCustomization.AllowColumnMoving = False
        Me.gvUsers.OptionsCustomization.AllowFilter = False
        Me.gvUsers.OptionsCustomization.AllowQuickHideColumns = False
        Me.gvUsers.OptionsFind.AllowFindPanel = False
        Me.gvUsers.OptionsMenu.EnableColumnMenu = False
        Me.gvUsers.OptionsMenu.EnableFooterMenu = False
        Me.gvUsers.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvUsers.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvUsers.OptionsView.ShowGroupPanel = False
        Me.gvUsers.OptionsView.ShowIndicator = False
        '
        'mruSrchADUser
        '
        resources.ApplyResources(Me.mruSrchADUser, "mruSrchADUser")
        Me.mruSrchADUser.Name = "mruSrchADUser"
        Me.mruSrchADUser.Properties.Appearance.Font = CType(resources.GetObject("mruSrchADUser.Properties.Appearance.Font"), System.Drawing.Font)
        Me.mruSrchADUser.Properties.Appearance.Options.UseFont = True
        EditorButtonImageOptions1.EnableTransparency = False
        resources.ApplyResources(EditorButtonImageOptions1, "EditorButtonImageOptions1")
        Me.mruSrchADUser.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("mruSrchADUser.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("mruSrchADUser.Properties.Buttons1"), CType(resources.GetObject("mruSrchADUser.Properties.Buttons2"), Integer), CType(resources.GetObject("mruSrchADUser.Properties.Buttons3"), Boolean), CType(resources.GetObject("mruSrchADUser.Properties.Buttons4"), Boolean), CType(resources.GetObject("mruSrchADUser.Properties.Buttons5"), Boolean), EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, resources.GetString("mruSrchADUser.Properties.Buttons6"), resources.GetString("mruSrchADUser.Properties.Buttons7"), CType(resources.GetObject("mruSrchADUser.Properties.Buttons8"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("mruSrchADUser.Properties.Buttons9"), DevExpress.Utils.ToolTipAnchor)), New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("mruSrchADUser.Properties.Buttons10"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("mruSrchADUser.Properties.Buttons11"), CType(resources.GetObject("mruSrchADUser.Properties.Buttons12"), Integer), CType(resources.GetObject("mruSrchADUser.Properties.Buttons13"), Boolean), CType(resources.GetObject("mruSrchADUser.Properties.Buttons14"), Boolean), CType(resources.GetObject("mruSrchADUser.Properties.Buttons15"), Boolean), EditorButtonImageOptions2, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, SerializableAppearanceObject6, SerializableAppearanceObject7, SerializableAppearanceObject8, resources.GetString("mruSrchADUser.Properties.Buttons16"), resources.GetString("mruSrchADUser.Properties.Buttons17"), CType(resources.GetObject("mruSrchADUser.Properties.Buttons18"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("mruSrchADUser.Properties.Buttons19"), DevExpress.Utils.ToolTipAnchor))})
        Me.mruSrchADUser.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.Never
        '
        'lblDocsUser
        '
        resources.ApplyResources(Me.lblDocsUser, "lblDocsUser")
        Me.lblDocsUser.Name = "lblDocsUser"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        '
        'frmADUserListing
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.PanelControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmADUserListing"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.btnBrowseOUs.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrpUsers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpUsers.ResumeLayout(False)
        CType(Me.gdUsers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvUsers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mruSrchADUser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblADUserCount As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GrpUsers As DevExpress.XtraEditors.GroupControl
    Friend WithEvents gdUsers As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvUsers As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents mruSrchADUser As DevExpress.XtraEditors.MRUEdit
    Friend WithEvents lblDocsUser As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnAdd As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnBrowseOUs As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents lblLocation As DevExpress.XtraEditors.LabelControl
End Class
