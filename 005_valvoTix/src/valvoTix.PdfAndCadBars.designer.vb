Imports CADImport.CADImportControls


Partial Class valvoTix
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents tbPDFNext As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbPDFLast As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbPDFPan As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents rpPDFZoom As DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar
    Friend WithEvents tbPageChanging As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbPageScrolling As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbZoomChanging As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbPDFActualSize As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbPDFFittoScreen As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents cmdclose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents tbPDFSearch As DevExpress.XtraBars.BarEditItem
    Friend WithEvents rpPDFSearch As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents tbstNoOfPage As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents tbSSZoomIn As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbSSZoomOut As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbRTFZoomIn As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbRTFZoomOut As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbPDFZoomIn As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbPDFZoomOut As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbRDFFitToWidth As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbPDFSaveAs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents StandaloneBarDockControl1 As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents tbPDFPageCounter As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents tbSSPrint As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbRTFPrint As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbPDFPrint As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents pnlDrawing As System.Windows.Forms.Panel
    Friend WithEvents CadViewerControl As CADViewerControl
    Friend WithEvents stdDockCad As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents barCAD As DevExpress.XtraBars.Bar
    Friend WithEvents tbCADZoomIn As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADZoomOut As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADactualSize As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADOrbitViews As DevExpress.XtraBars.BarSubItem
    Friend WithEvents miInitialView As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents miTopView As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents miBottomView As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents miLeftView As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents miRightView As DevExpress.XtraBars.BarButtonItem

End Class
