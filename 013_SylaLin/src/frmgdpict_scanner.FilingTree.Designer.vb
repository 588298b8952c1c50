Partial Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents hypClearAll As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents SplitterControl1 As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents SplitterControl2 As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents lbltree As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnapplytoall As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents FNAME As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents FPATH As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents FOLID As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents pnlscanbuttons As DevExpress.XtraEditors.PanelControl
    Friend WithEvents trvtop As DevExpress.XtraTreeList.TreeList
    Friend WithEvents FOLDER1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents PATH1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents NOTES1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents SEID1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents OWNERID1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents ICONID1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents tbtnApngPage As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnSelectJob As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents pnltree As DevExpress.XtraEditors.PanelControl
    Friend WithEvents trvLocation As DevExpress.XtraTreeList.TreeList
    Friend WithEvents mruSrchFldr As DevExpress.XtraEditors.MRUEdit
    Friend WithEvents pnlapndpage As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tbtnProfilebasedfiling As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnregularfilling As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopMnuScanJobs As DevExpress.XtraBars.PopupMenu
    Friend WithEvents AxPXV_Control1 As AxPDFXEdit.AxPXV_Control
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ImgFlag As DevExpress.Utils.ImageCollection
    Friend WithEvents tbtnSavetodisk As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnRemovePunchHole As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnRedact As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnEdgeFillup As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnApplytoAllEdgeFillup As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupMenuEdgeFillup As DevExpress.XtraBars.PopupMenu
    Friend WithEvents tbtnSettingsEdgeFillup As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnMousewheel As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnMouseWheelMode As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnMouseWheelPageChanging As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnMouseWheelPageScroll As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnMouseWheelZoomChange As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents pnlApndRd As DevExpress.XtraEditors.PanelControl
    Friend WithEvents rdgApndPg As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents spnApndPg As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents tbtnFolderRename As DevExpress.XtraBars.BarButtonItem
End Class
