Namespace dvAttachment
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dvAttachment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dvAttachment))
        Me.gdIcon = New DevExpress.XtraGrid.GridControl()
        Me.layoutIcon = New DevExpress.XtraGrid.Views.Layout.LayoutView()
        Me.layoutIconCard = New DevExpress.XtraGrid.Views.Layout.LayoutViewCard()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController()
        Me.lnkAddDoc = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.imglstMain = New DevExpress.Utils.ImageCollection()
        Me.imgChkOut = New DevExpress.Utils.ImageCollection()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.barRemove = New DevExpress.XtraBars.BarButtonItem()
        Me.removePopUp = New DevExpress.XtraBars.PopupMenu()
        CType(Me.gdIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutIconCard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lnkAddDoc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imglstMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgChkOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.removePopUp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gdIcon
        '
        resources.ApplyResources(Me.gdIcon, "gdIcon")
        Me.gdIcon.EmbeddedNavigator.Margin = CType(resources.GetObject("gdIcon.EmbeddedNavigator.Margin"), System.Windows.Forms.Padding)
        Me.gdIcon.MainView = Me.layoutIcon
        Me.gdIcon.Name = "gdIcon"
        Me.gdIcon.TabStop = False
        Me.gdIcon.ToolTipController = Me.ToolTipController1
        Me.gdIcon.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.layoutIcon})
        '
        'layoutIcon
        '
        Me.layoutIcon.ActiveFilterEnabled = False
        Me.layoutIcon.Appearance.Card.BackColor = System.Drawing.Color.Transparent
        Me.layoutIcon.Appearance.Card.Options.UseBackColor = True
        Me.layoutIcon.Appearance.FieldValue.BackColor = System.Drawing.Color.Transparent
        Me.layoutIcon.Appearance.FieldValue.Options.UseBackColor = True
        Me.layoutIcon.Appearance.ViewBackground.BackColor = System.Drawing.Color.Transparent
        Me.layoutIcon.Appearance.ViewBackground.Options.UseBackColor = True
        Me.layoutIcon.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.layoutIcon.CardHorzInterval = 0
        Me.layoutIcon.CardMinSize = New System.Drawing.Size(16, 16)
        Me.layoutIcon.CardVertInterval = 0
        Me.layoutIcon.DetailHeight = 50
        Me.layoutIcon.GridControl = Me.gdIcon
        Me.layoutIcon.Name = "layoutIcon"
        Me.layoutIcon.OptionsBehavior.ScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Never
        Me.layoutIcon.OptionsCustomization.AllowFilter = False
        Me.layoutIcon.OptionsCustomization.AllowSort = False
        Me.layoutIcon.OptionsHeaderPanel.ShowCustomizeButton = False
        Me.layoutIcon.OptionsHeaderPanel.ShowPanButton = False
        Me.layoutIcon.OptionsMultiRecordMode.MultiRowScrollBarOrientation = DevExpress.XtraGrid.Views.Layout.ScrollBarOrientation.Vertical
        Me.layoutIcon.OptionsSelection.MultiSelect = True
        Me.layoutIcon.OptionsView.AllowHotTrackFields = False
        Me.layoutIcon.OptionsView.CardArrangeRule = DevExpress.XtraGrid.Views.Layout.LayoutCardArrangeRule.AllowPartialCards
        Me.layoutIcon.OptionsView.ContentAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.layoutIcon.OptionsView.PartialCardWrapThreshold = 75
        Me.layoutIcon.OptionsView.ShowCardCaption = False
        Me.layoutIcon.OptionsView.ShowCardExpandButton = False
        Me.layoutIcon.OptionsView.ShowCardLines = False
        Me.layoutIcon.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.layoutIcon.OptionsView.ShowHeaderPanel = False
        Me.layoutIcon.OptionsView.ViewMode = DevExpress.XtraGrid.Views.Layout.LayoutViewMode.MultiRow
        Me.layoutIcon.SynchronizeClones = False
        Me.layoutIcon.TemplateCard = Me.layoutIconCard
        '
        'layoutIconCard
        '
        Me.layoutIconCard.GroupBordersVisible = False
        Me.layoutIconCard.HeaderButtonsLocation = DevExpress.Utils.GroupElementLocation.AfterText
        Me.layoutIconCard.Name = "layoutViewTemplateCard"
        Me.layoutIconCard.OptionsItemText.TextToControlDistance = 5
        '
        'lnkAddDoc
        '
        resources.ApplyResources(Me.lnkAddDoc, "lnkAddDoc")
        Me.lnkAddDoc.Name = "lnkAddDoc"
        Me.lnkAddDoc.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lnkAddDoc.Properties.Appearance.Options.UseBackColor = True
        Me.lnkAddDoc.Properties.AutoHeight = CType(resources.GetObject("lnkAddDoc.Properties.AutoHeight"), Boolean)
        Me.lnkAddDoc.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'imglstMain
        '
        Me.imglstMain.ImageStream = CType(resources.GetObject("imglstMain.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imglstMain.Images.SetKeyName(0, "user.png")
        Me.imglstMain.Images.SetKeyName(1, "group_1.png")
        Me.imglstMain.Images.SetKeyName(2, "workflow-initiator-user-1.png")
        Me.imglstMain.Images.SetKeyName(3, "dynamic-user.png")
        '
        'imgChkOut
        '
        Me.imgChkOut.ImageStream = CType(resources.GetObject("imgChkOut.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imgChkOut.Images.SetKeyName(0, "Green_Lockbottom.png")
        Me.imgChkOut.Images.SetKeyName(1, "redlock_8bottom.png")
        Me.imgChkOut.Images.SetKeyName(2, "retention_2-16x8.png")
        Me.imgChkOut.Images.SetKeyName(3, "arrow.png")
        '
        'BarManager1
        '
        Me.BarManager1.AllowCustomization = False
        Me.BarManager1.AllowMoveBarOnToolbar = False
        Me.BarManager1.AllowQuickCustomization = False
        Me.BarManager1.AllowShowToolbarsPopup = False
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.barRemove})
        Me.BarManager1.MaxItemId = 1
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        resources.ApplyResources(Me.barDockControlTop, "barDockControlTop")
        Me.barDockControlTop.Manager = Me.BarManager1
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        resources.ApplyResources(Me.barDockControlBottom, "barDockControlBottom")
        Me.barDockControlBottom.Manager = Me.BarManager1
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        resources.ApplyResources(Me.barDockControlLeft, "barDockControlLeft")
        Me.barDockControlLeft.Manager = Me.BarManager1
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        resources.ApplyResources(Me.barDockControlRight, "barDockControlRight")
        Me.barDockControlRight.Manager = Me.BarManager1
        '
        'barRemove
        '
        resources.ApplyResources(Me.barRemove, "barRemove")
        Me.barRemove.Id = 0
        Me.barRemove.Name = "barRemove"
        Me.barRemove.Tag = "Remove"
        '
        'removePopUp
        '
        Me.removePopUp.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.barRemove)})
        Me.removePopUp.Manager = Me.BarManager1
        Me.removePopUp.Name = "removePopUp"
        '
        'dvAttachment
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.lnkAddDoc)
        Me.Controls.Add(Me.gdIcon)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "dvAttachment"
        CType(Me.gdIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutIconCard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lnkAddDoc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imglstMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgChkOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.removePopUp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gdIcon As DevExpress.XtraGrid.GridControl
    Friend WithEvents layoutIcon As DevExpress.XtraGrid.Views.Layout.LayoutView
    Friend WithEvents layoutIconCard As DevExpress.XtraGrid.Views.Layout.LayoutViewCard
    Friend WithEvents lnkAddDoc As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents imglstMain As DevExpress.Utils.ImageCollection
    Friend WithEvents imgChkOut As DevExpress.Utils.ImageCollection
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents removePopUp As DevExpress.XtraBars.PopupMenu
    Friend WithEvents barRemove As DevExpress.XtraBars.BarButtonItem

End Class
End Namespace
