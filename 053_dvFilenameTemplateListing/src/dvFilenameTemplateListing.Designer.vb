<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dvFilenameTemplateListing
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dvFilenameTemplateListing))
        Me.lkpProfile = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnFileTemplate = New DevExpress.XtraEditors.SimpleButton()
        Me.imgViewer = New DevExpress.Utils.ImageCollection(Me.components)
        Me.DvFilenameTemplate1 = New dvFilenameTemplate.dvFilenameTemplate()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgViewer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lkpProfile
        '
        resources.ApplyResources(Me.lkpProfile, "lkpProfile")
        Me.lkpProfile.Name = "lkpProfile"
        Me.lkpProfile.Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.[True]
        Me.lkpProfile.Properties.NullText = resources.GetString("lkpProfile.Properties.NullText")
        Me.lkpProfile.Properties.PopupView = Me.GridLookUpEdit1View
        Me.lkpProfile.Properties.SearchMode = DevExpress.XtraEditors.Repository.GridLookUpSearchMode.AutoFilter
        '
        'GridLookUpEdit1View
        '
        Me.GridLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridLookUpEdit1View.Name = "GridLookUpEdit1View"
        Me.GridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'btnFileTemplate
        '
        resources.ApplyResources(Me.btnFileTemplate, "btnFileTemplate")
        Me.btnFileTemplate.ImageOptions.ImageIndex = CType(resources.GetObject("btnFileTemplate.ImageOptions.ImageIndex"), Integer)
        Me.btnFileTemplate.ImageOptions.ImageList = Me.imgViewer
        Me.btnFileTemplate.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnFileTemplate.Name = "btnFileTemplate"
        '
        'imgViewer
        '
        Me.imgViewer.ImageStream = CType(resources.GetObject("imgViewer.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imgViewer.Images.SetKeyName(0, "Recent-new.png")
        Me.imgViewer.Images.SetKeyName(1, "text3.png")
        Me.imgViewer.Images.SetKeyName(2, "211687_down_arrow_icon.png")
        '
        'DvFilenameTemplate1
        '
        resources.ApplyResources(Me.DvFilenameTemplate1, "DvFilenameTemplate1")
        Me.DvFilenameTemplate1.ConnectionString = ""
        Me.DvFilenameTemplate1.Name = "DvFilenameTemplate1"
        Me.DvFilenameTemplate1.ProfileID = Nothing
        Me.DvFilenameTemplate1.UserID = Nothing
        '
        'dvFilenameTemplateListing
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.DvFilenameTemplate1)
        Me.Controls.Add(Me.btnFileTemplate)
        Me.Controls.Add(Me.lkpProfile)
        Me.Name = "dvFilenameTemplateListing"
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgViewer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lkpProfile As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnFileTemplate As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents imgViewer As DevExpress.Utils.ImageCollection
    Friend WithEvents DvFilenameTemplate1 As dvFilenameTemplate.dvFilenameTemplate

End Class
