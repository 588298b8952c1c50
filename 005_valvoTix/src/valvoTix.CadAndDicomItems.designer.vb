Partial Class valvoTix
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents miFrontView As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents miBackView As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents miSWIsometric As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents miSEIsometric As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents miNEIsometric As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents miNWIsometric As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADRotLeft As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADRotateRight As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADLayer As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADRotate10 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADBackgroundColor As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADBackground_White As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADBackground_Black As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADColorDrawing As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADBlackDrawing As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADAxes As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents tbCAD3DOrbit As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADExport As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADChekIn As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADPrint As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADSaveAs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADBuffering As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADShowText As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADShowDimention As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbCADSHXfont As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbDicomEnableWL As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbDicomRestore As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbDicomAnimate As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbDicomProp As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbPDFSelectText As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbSSSearch1 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents rpSSSearch As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents cmdFullscreen As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pnlTop As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnSSSaveAs As DevExpress.XtraBars.BarButtonItem
End Class
