Partial Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

    Public WithEvents gcsource As DevExpress.XtraEditors.GroupControl

    Public WithEvents chkOriSystem As DevExpress.XtraEditors.CheckEdit

    Public WithEvents chkImportDelete As DevExpress.XtraEditors.CheckEdit

    Public WithEvents trvAdd As DevExpress.XtraTreeList.TreeList

    Public WithEvents grpProfProp As DevExpress.XtraEditors.GroupControl

    Public WithEvents btnApply As DevExpress.XtraEditors.SimpleButton

    Public WithEvents lblSection As DevExpress.XtraEditors.LabelControl

    Public WithEvents lkupSection As DevExpress.XtraEditors.LookUpEdit

    Public WithEvents lblDescription As DevExpress.XtraEditors.LabelControl

    Public WithEvents txtDesc As DevExpress.XtraEditors.TextEdit

    Public WithEvents gcpp As DevExpress.XtraEditors.GroupControl

    Public WithEvents imgViewer As DevExpress.Utils.ImageCollection

    Public WithEvents barViewer As DevExpress.XtraBars.BarManager

    Public WithEvents bbiRotateLeft As DevExpress.XtraBars.BarButtonItem

    Public WithEvents bbiRotateRight As DevExpress.XtraBars.BarButtonItem

    Public WithEvents bbiZoonIn As DevExpress.XtraBars.BarButtonItem

    Public WithEvents bbiZoomOut As DevExpress.XtraBars.BarButtonItem

    Public WithEvents bbiAutoZoom As DevExpress.XtraBars.BarButtonItem

    Public WithEvents bbiFitToScreen As DevExpress.XtraBars.BarButtonItem

    Public WithEvents bbiPan As DevExpress.XtraBars.BarButtonItem

    Public WithEvents bbiFirstPage As DevExpress.XtraBars.BarButtonItem

    Public WithEvents bbiNextPage As DevExpress.XtraBars.BarButtonItem

    Public WithEvents bbiPreviousPage As DevExpress.XtraBars.BarButtonItem

    Public WithEvents bbiLastPage As DevExpress.XtraBars.BarButtonItem

    Public WithEvents bbiWheel As DevExpress.XtraBars.BarSubItem

    Public WithEvents bbiPageChanging As DevExpress.XtraBars.BarButtonItem

    Public WithEvents bbiPageScrolling As DevExpress.XtraBars.BarButtonItem

    Public WithEvents bbiZoomChanging As DevExpress.XtraBars.BarButtonItem

    Public WithEvents StandaloneBarDockControl1 As DevExpress.XtraBars.StandaloneBarDockControl

    Public WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl

    Public WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl

    Public WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl

    Public WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl

    Public WithEvents pnlView As DevExpress.XtraEditors.PanelControl

    Public WithEvents cmdImport As DevExpress.XtraEditors.SimpleButton

    Public WithEvents cmdCancel As DevExpress.XtraEditors.SimpleButton

    Public WithEvents txtVersionNote As DevExpress.XtraEditors.TextEdit

    Public WithEvents btnApplytoSubFolders As DevExpress.XtraEditors.SimpleButton

    Public WithEvents toolTipsAddTree As DevExpress.Utils.ToolTipController

    Public WithEvents Name_Tree As DevExpress.XtraTreeList.Columns.TreeListColumn

    Public WithEvents Path As DevExpress.XtraTreeList.Columns.TreeListColumn

    Public WithEvents Dir As DevExpress.XtraTreeList.Columns.TreeListColumn

    Public WithEvents FileFolder As DevExpress.XtraTreeList.Columns.TreeListColumn

    Public WithEvents PropProf As ProfileProperty.ProfileProperty

    Public WithEvents chkOCR As DevExpress.XtraEditors.CheckEdit

    Public WithEvents pnlMain As DevExpress.XtraEditors.PanelControl

    Public WithEvents pnlTree As DevExpress.XtraEditors.PanelControl

    Public WithEvents pnlTreeTop As DevExpress.XtraEditors.PanelControl

    Public WithEvents lblCount As DevExpress.XtraEditors.LabelControl

    Public WithEvents pnlTreeBottom As DevExpress.XtraEditors.PanelControl

    Public WithEvents lblTreeTopLine As DevExpress.XtraEditors.LabelControl

    Public WithEvents lblTreeBottomLine As DevExpress.XtraEditors.LabelControl

    Public WithEvents tbtnDutch As DevExpress.XtraBars.BarButtonItem

    Public WithEvents tbtnEnglish As DevExpress.XtraBars.BarButtonItem

End Class
