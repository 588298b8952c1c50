' Declares the controls of a DevExpress XtraForm as fields. Each field is marked WithEvents, so
' any method with a Handles clause naming the field receives that control's events. The fields mix
' DevExpress editors, grids and tab pages with a few plain Windows Forms labels.
Partial Public Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Windows Form Designer generated code 	"

    ''' <summary>
    ''' If a WithEvents field is assigned a new control, its Handles-bound methods detach from the
    ''' old control and attach to the new one; if it is set to Nothing, no handler runs.
    ''' </summary>
    Friend WithEvents hleFailedOCR As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents hlePendingOCR As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents gcDatabase As DevExpress.XtraEditors.GroupControl
    Friend WithEvents gcDocLoc As DevExpress.XtraEditors.GroupControl
    Friend WithEvents tpBackupRestore As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents SimpleButton9 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton10 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents peInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lblServerlable As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblServerName As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' gcServices only hosts the grid, while gvServices, its GridView, owns the columns, rows and
    ''' row events, so grid behaviour is reached through the view field.
    ''' </summary>
    Friend WithEvents gcServices As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvServices As DevExpress.XtraGrid.Views.Grid.GridView
    ''' <summary>
    ''' These four editors are Public rather than Friend, so code outside this assembly can reach
    ''' them. They are RepositoryItemPictureEdit items, which are in-place editor definitions for
    ''' grid cells, not standalone controls placed on the form.
    ''' </summary>
    Public WithEvents btnStart As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Public WithEvents btnStop As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Public WithEvents btnRestart As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Public WithEvents btnChangeLogon As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    ''' <summary>
    ''' lblusercount and Label1 are standard Windows Forms labels, unlike the DevExpress
    ''' LabelControl used for the other labels, so DevExpress skins do not style them.
    ''' </summary>
    Friend WithEvents lblusercount As System.Windows.Forms.Label
    Friend WithEvents hlDetails As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents btnExit As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pnlLeft As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblRP21 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblP12 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblP11 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CheckEdit1 As DevExpress.XtraEditors.CheckEdit
    ''' <summary>
    ''' An ImageCollection keeps images addressable by index or name, so other controls can draw
    ''' them without holding their own copies.
    ''' </summary>
    Friend WithEvents ImageService As DevExpress.Utils.ImageCollection
    Friend WithEvents gcRExport As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ceRealtime As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btnRealtimeBrowse As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TextEdit1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblRealtimeNote As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tpAbout As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents grpAbout As DevExpress.XtraEditors.GroupControl
    Friend WithEvents pnlKeys As DevExpress.XtraEditors.GroupControl
    Friend WithEvents gcLicense As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvLicense As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents PanelControl7 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tpEmailAlerts As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpAuditTrail As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents pnlAudit As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' dtpTrailto is Public while dtpTrailFrom is Friend, so only the end of the date range is
    ''' reachable from outside the assembly.
    ''' </summary>
    Public WithEvents dtpTrailto As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Label3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents dtpTrailFrom As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Label4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PanelControl8 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents Label6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtDocsLocation As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnAuditBrowse As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAuditQuery As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pnlAuditNote As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblATNote As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblBrstatus As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblRbstatus As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' Each XtraTabPage field holds a single page, which is shown only after it is added to an
    ''' XtraTabControl's page collection.
    ''' </summary>
    Friend WithEvents tpEmailSetup As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpADSetting As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpGroups As DevExpress.XtraTab.XtraTabPage
    ''' <summary>
    ''' cmdAddGroup and cmdEditGroup are SimpleButton controls, so their Click events can reach
    ''' Handles-bound methods through these fields.
    ''' </summary>
    Friend WithEvents cmdAddGroup As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdEditGroup As DevExpress.XtraEditors.SimpleButton
#End Region


End Class
