<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DVViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DVViewer))
        Me.mainGallery = New DVImageViewer.CustomGalleryControl()
        Me.GalleryControlClient2 = New DevExpress.XtraBars.Ribbon.GalleryControlClient()
        CType(Me.mainGallery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mainGallery.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainGallery
        '
        Me.mainGallery.AllowDrop = True
        Me.mainGallery.Controls.Add(Me.GalleryControlClient2)
        Me.mainGallery.DesignGalleryGroupIndex = 0
        Me.mainGallery.DesignGalleryItemIndex = 0
        resources.ApplyResources(Me.mainGallery, "mainGallery")
        Me.mainGallery.Gallery.AllowFilter = False
        Me.mainGallery.Gallery.AllowMarqueeSelection = True
        Me.mainGallery.Gallery.Appearance.GroupCaption.Font = CType(resources.GetObject("mainGallery.Gallery.Appearance.GroupCaption.Font"), System.Drawing.Font)
        Me.mainGallery.Gallery.Appearance.GroupCaption.Options.UseFont = True
        Me.mainGallery.Gallery.Appearance.ItemCaptionAppearance.Normal.Options.UseFont = True
        Me.mainGallery.Gallery.ClearSelectionOnClickEmptySpace = True
        Me.mainGallery.Gallery.DistanceBetweenItems = 4
        Me.mainGallery.Gallery.DrawImageBackground = False
        Me.mainGallery.Gallery.HoverImageSize = New System.Drawing.Size(85, 110)
        Me.mainGallery.Gallery.ImageSize = New System.Drawing.Size(85, 110)
        Me.mainGallery.Gallery.ItemCheckMode = DevExpress.XtraBars.Ribbon.Gallery.ItemCheckMode.Multiple
        Me.mainGallery.Gallery.ItemImageLayout = DevExpress.Utils.Drawing.ImageLayoutMode.ZoomInside
        Me.mainGallery.Gallery.ScrollMode = DevExpress.XtraBars.Ribbon.Gallery.GalleryScrollMode.Smooth
        Me.mainGallery.Gallery.ScrollSpeed = 0.75!
        Me.mainGallery.Gallery.ShowItemText = True
        Me.mainGallery.Gallery.ShowScrollBar = DevExpress.XtraBars.Ribbon.Gallery.ShowScrollBar.Show
        Me.mainGallery.Gallery.UseMaxImageSize = True
        Me.mainGallery.MoveIndex = 0
        Me.mainGallery.Name = "mainGallery"
        '
        'GalleryControlClient2
        '
        Me.GalleryControlClient2.GalleryControl = Me.mainGallery
        resources.ApplyResources(Me.GalleryControlClient2, "GalleryControlClient2")
        '
        'DVViewer
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.mainGallery)
        Me.Name = "DVViewer"
        CType(Me.mainGallery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mainGallery.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mainGallery As CustomGalleryControl
    Friend WithEvents GalleryControlClient2 As DevExpress.XtraBars.Ribbon.GalleryControlClient

End Class
