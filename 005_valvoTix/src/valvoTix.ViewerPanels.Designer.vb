Partial Class valvoTix
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents pnlMain As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlRTF As System.Windows.Forms.Panel
    Friend WithEvents rtfViewer As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents BarSheet As DevExpress.XtraBars.Bar
    Friend WithEvents stdDockSheet As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents barRTF As DevExpress.XtraBars.Bar
    Friend WithEvents stdDockRTF As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents pnlSheet As System.Windows.Forms.Panel
    Friend WithEvents SheetViewer As DevExpress.XtraSpreadsheet.SpreadsheetControl
    Friend WithEvents pnlNoPrev As System.Windows.Forms.Panel
    Friend WithEvents PictureEdit1 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents imgViewer As DevExpress.Utils.ImageCollection
    Friend WithEvents pnlPDF As System.Windows.Forms.Panel
    Friend WithEvents gdPDFViewer As GdPicture10.GdViewer
    Friend WithEvents stdDockPDF As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents barPDF As DevExpress.XtraBars.Bar
    Friend WithEvents lblTitle As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlEmail As System.Windows.Forms.Panel
    Friend WithEvents DvEmailViewer As dvEmailReader.dvEmailReader
    Friend WithEvents tbRTFSearch As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents rpRTFZoom As DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar
    Friend WithEvents tbRTFActualSize As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbRTFFittoWidth As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbSSSearch As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents rpSSZoom As DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar
    Friend WithEvents tbSSActualSize As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbRTFSearchText As DevExpress.XtraBars.BarEditItem
    Friend WithEvents rpRTFSearch As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents tbRTFCheckOut As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbRTFSaveAs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbRTFExportPDF As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbSSSaveAs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbSSExportPDF As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbSSCheckout As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbPDFCheckout As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbPDFRotateLeft As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbPDFRotateRight As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbPDFFirst As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbPDFPrev As DevExpress.XtraBars.BarButtonItem
End Class
