Partial Class frmEmailCaptureRules
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents lkpattachmen_fil As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents ckbAttachAppendTimestamp As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btnAttachmentBrowse As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents txtAttachmentValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cmbIsContain As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cmbAttachments As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblAttachments As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckbAttachment As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents DynamicMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents barClear As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barFolderSep As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barFromname As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barFromEmail As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barTo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barCC As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barSubject As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barReceived2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barDate As DevExpress.XtraBars.BarSubItem
    Friend WithEvents barTime As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarEditItem1 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarListItem1 As DevExpress.XtraBars.BarListItem
    Friend WithEvents BarStaticItem1 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem2 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem3 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem4 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem5 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem6 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem7 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarEditItem2 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents BarStaticItem8 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem9 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem10 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarSubItem2 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarStaticItem11 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem12 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem13 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem14 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem15 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem16 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem17 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem18 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarSubItem3 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents barDdMmYyyy As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barMmDdYyyy As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barYyyyMmDd As DevExpress.XtraBars.BarButtonItem

End Class
