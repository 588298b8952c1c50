Partial Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents tbtnFolderRefresh As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnFolderNew As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnFolderDelete As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupTrvFilingLoc As DevExpress.XtraBars.PopupMenu
    Friend WithEvents mrusim_filename As DevExpress.XtraEditors.MRUEdit
    Public WithEvents imglstMain As DevExpress.Utils.ImageCollection
    Friend WithEvents sylaLin As DVImageViewer.DVViewer

    Friend WithEvents popbtnOCRArabic As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRBulgarian As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRCatalan As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRChinese_Sim As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRChinese_Tra As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRCroatian As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRCzech As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRDanish_Frak As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRDanish_Stan As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRFinnish As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRGreek As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRHebrew As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRHindi As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRHungarian As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRIndonesian As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRJapanese As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRKorean As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRLatvian As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRLithuanian As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRNorwegian As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRRomaian As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRRussian As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRSerbian As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRSlovak_Frak As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnOCRSlovak_Stan As DevExpress.XtraBars.BarButtonItem
End Class
