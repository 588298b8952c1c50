<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMoreAuditLogDetails
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMoreAuditLogDetails))
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Me.gvInstanceDetails = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gdEvents = New DevExpress.XtraGrid.GridControl()
        Me.gvInstanceMater = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.btnExport = New dvListExportAs.dvListExportas()
        Me.imgWF = New DevExpress.Utils.ImageCollection(Me.components)
        Me.imglstMain = New DevExpress.Utils.ImageCollection(Me.components)
        Me.lnkCollapseAll = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.lnkExpandAll = New DevExpress.XtraEditors.HyperLinkEdit()
        CType(Me.gvInstanceDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvInstanceMater, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgWF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imglstMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lnkCollapseAll.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lnkExpandAll.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gvInstanceDetails
        '
        Me.gvInstanceDetails.DetailVerticalIndent = 2
        Me.gvInstanceDetails.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvInstanceDetails.GridControl = Me.gdEvents
        Me.gvInstanceDetails.Name = "gvInstanceDetails"
        Me.gvInstanceDetails.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvInstanceDetails.OptionsBehavior.Editable = False
        Me.gvInstanceDetails.OptionsCustomization.AllowColumnMoving = False
        Me.gvInstanceDetails.OptionsCustomization.AllowFilter = False
        Me.gvInstanceDetails.OptionsCustomization.AllowSort = False
        Me.gvInstanceDetails.OptionsDetail.AllowExpandEmptyDetails = True
        Me.gvInstanceDetails.OptionsDetail.ShowDetailTabs = False
        Me.gvInstanceDetails.OptionsMenu.EnableColumnMenu = False
        Me.gvInstanceDetails.OptionsMenu.EnableFooterMenu = False
        Me.gvInstanceDetails.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvInstanceDetails.OptionsPrint.PrintDetails = True
        Me.gvInstanceDetails.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvInstanceDetails.OptionsView.AllowCellMerge = True
        Me.gvInstanceDetails.OptionsView.ColumnAutoWidth = False
        Me.gvInstanceDetails.OptionsView.EnableAppearanceEvenRow = True
        Me.gvInstanceDetails.OptionsView.ShowGroupPanel = False
        Me.gvInstanceDetails.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvInstanceDetails.OptionsView.ShowIndicator = False
        Me.gvInstanceDetails.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'gdEvents
        '
        resources.ApplyResources(Me.gdEvents, "gdEvents")
        GridLevelNode1.LevelTemplate = Me.gvInstanceDetails
        GridLevelNode1.RelationName = "WorkflowRelation1"
        Me.gdEvents.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.gdEvents.MainView = Me.gvInstanceMater
        Me.gdEvents.Name = "gdEvents"
        Me.gdEvents.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvInstanceMater, Me.gvInstanceDetails})
        '
        'gvInstanceMater
        '
        Me.gvInstanceMater.Appearance.GroupPanel.Font = CType(resources.GetObject("gvInstanceMater.Appearance.GroupPanel.Font"), System.Drawing.Font)
        Me.gvInstanceMater.Appearance.GroupPanel.ForeColor = System.Drawing.Color.Black
        Me.gvInstanceMater.Appearance.GroupPanel.Options.UseFont = True
        Me.gvInstanceMater.Appearance.GroupPanel.Options.UseForeColor = True
        resources.ApplyResources(Me.gvInstanceMater, "gvInstanceMater")
        Me.gvInstanceMater.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvInstanceMater.GridControl = Me.gdEvents
        Me.gvInstanceMater.Name = "gvInstanceMater"
        Me.gvInstanceMater.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvInstanceMater.OptionsBehavior.Editable = False
        Me.gvInstanceMater.OptionsCustomization.AllowColumnMoving = False
        Me.gvInstanceMater.OptionsCustomization.AllowSort = False
        Me.gvInstanceMater.OptionsDetail.AllowExpandEmptyDetails = True
        Me.gvInstanceMater.OptionsDetail.ShowDetailTabs = False
        Me.gvInstanceMater.OptionsFind.ShowCloseButton = False
        Me.gvInstanceMater.OptionsMenu.EnableColumnMenu = False
        Me.gvInstanceMater.OptionsMenu.EnableFooterMenu = False
        Me.gvInstanceMater.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvInstanceMater.OptionsPrint.PrintDetails = True
        Me.gvInstanceMater.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvInstanceMater.OptionsView.ColumnAutoWidth = False
        Me.gvInstanceMater.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvInstanceMater.OptionsView.ShowGroupPanel = False
        Me.gvInstanceMater.OptionsView.ShowIndicator = False
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Name = "btnClose"
        '
        'btnExport
        '
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.ExpandAll = False
        Me.btnExport.ExportFileName = "WFAuditLog"
        Me.btnExport.GrdPrint = Me.gdEvents
        Me.btnExport.Name = "btnExport"
        '
        'imgWF
        '
        Me.imgWF.ImageStream = CType(resources.GetObject("imgWF.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imgWF.Images.SetKeyName(0, "1378910849_check_yes.png")
        '
        'imglstMain
        '
        Me.imglstMain.ImageStream = CType(resources.GetObject("imglstMain.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        '
        'lnkCollapseAll
        '
        resources.ApplyResources(Me.lnkCollapseAll, "lnkCollapseAll")
        Me.lnkCollapseAll.Name = "lnkCollapseAll"
        Me.lnkCollapseAll.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lnkCollapseAll.Properties.Appearance.Options.UseBackColor = True
        Me.lnkCollapseAll.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'lnkExpandAll
        '
        resources.ApplyResources(Me.lnkExpandAll, "lnkExpandAll")
        Me.lnkExpandAll.Name = "lnkExpandAll"
        Me.lnkExpandAll.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lnkExpandAll.Properties.Appearance.Options.UseBackColor = True
        Me.lnkExpandAll.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'frmMoreAuditLogDetails
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.lnkCollapseAll)
        Me.Controls.Add(Me.lnkExpandAll)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.gdEvents)
        Me.Controls.Add(Me.btnClose)
        Me.MinimizeBox = False
        Me.Name = "frmMoreAuditLogDetails"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        CType(Me.gvInstanceDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gdEvents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvInstanceMater, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgWF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imglstMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lnkCollapseAll.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lnkExpandAll.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents gdEvents As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvInstanceMater As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnExport As dvListExportAs.dvListExportas
    Friend WithEvents gvInstanceDetails As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents imgWF As DevExpress.Utils.ImageCollection
    Friend WithEvents imglstMain As DevExpress.Utils.ImageCollection
    Friend WithEvents lnkCollapseAll As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents lnkExpandAll As DevExpress.XtraEditors.HyperLinkEdit
End Class
