<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomFieldsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomFieldsControl))
        Me.gdCustomFields = New DevExpress.XtraGrid.GridControl()
        Me.gvCustomFields = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.RepositoryItemLookUpEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.imgcustomfield = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.gdCustomFields, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvCustomFields, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemLookUpEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgcustomfield, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gdCustomFields
        '
        resources.ApplyResources(Me.gdCustomFields, "gdCustomFields")
        Me.gdCustomFields.MainView = Me.gvCustomFields
        Me.gdCustomFields.Name = "gdCustomFields"
        Me.gdCustomFields.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemLookUpEdit1})
        Me.gdCustomFields.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvCustomFields})
        '
        'gvCustomFields
        '
        Me.gvCustomFields.GridControl = Me.gdCustomFields
        Me.gvCustomFields.Name = "gvCustomFields"
        Me.gvCustomFields.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvCustomFields.OptionsMenu.EnableColumnMenu = False
        Me.gvCustomFields.OptionsMenu.EnableFooterMenu = False
        Me.gvCustomFields.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvCustomFields.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.gvCustomFields.OptionsView.EnableAppearanceOddRow = True
        Me.gvCustomFields.OptionsView.ShowColumnHeaders = False
        Me.gvCustomFields.OptionsView.ShowGroupPanel = False
        Me.gvCustomFields.OptionsView.ShowIndicator = False
        Me.gvCustomFields.OptionsView.ShowPreviewRowLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvCustomFields.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'RepositoryItemLookUpEdit1
        '
        resources.ApplyResources(Me.RepositoryItemLookUpEdit1, "RepositoryItemLookUpEdit1")
        Me.RepositoryItemLookUpEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("RepositoryItemLookUpEdit1.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemLookUpEdit1.Name = "RepositoryItemLookUpEdit1"
        '
        'imgcustomfield
        '
        resources.ApplyResources(Me.imgcustomfield, "imgcustomfield")
        Me.imgcustomfield.ImageStream = CType(resources.GetObject("imgcustomfield.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imgcustomfield.Images.SetKeyName(0, "mallet.png")
        '
        'CustomFieldsControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.gdCustomFields)
        Me.Name = "CustomFieldsControl"
        CType(Me.gdCustomFields, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvCustomFields, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemLookUpEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgcustomfield, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents gdCustomFields As DevExpress.XtraGrid.GridControl
    Public WithEvents gvCustomFields As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents RepositoryItemLookUpEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents imgcustomfield As DevExpress.Utils.ImageCollection
End Class
