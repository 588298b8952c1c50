Partial Class frmWatchFolderWizard
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents popbtnMMM As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnYY As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnYYYY As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarSubTime As DevExpress.XtraBars.BarSubItem
    Friend WithEvents popbtnHHmmss As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnhhmmsstt As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnHH As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnhh1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnmm1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnss As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtntt As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarSubIndex As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarButtonItem20 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnclear As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnFldrSep As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnIndexFileName As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents btnpopClear As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnpopWildcard As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnpopFoldername As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnpopFilename As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupMenu2 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents chkfirstlvlfldr As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents lblFolderStrucMsg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl14 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl5 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents gdIndexMapped As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvIndexMapped As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GroupControl6 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents rdgCapture_Type As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents LabelControl15 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtcapturedpath As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl16 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl17 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl7 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txtfilter As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl18 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl19 As DevExpress.XtraEditors.LabelControl

End Class
