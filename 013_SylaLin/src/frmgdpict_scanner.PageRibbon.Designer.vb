Partial Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents rptbgreen As DevExpress.XtraEditors.Repository.RepositoryItemTrackBar
    Friend WithEvents ttbarblue As DevExpress.XtraBars.BarEditItem
    Friend WithEvents rptbblue As DevExpress.XtraEditors.Repository.RepositoryItemTrackBar
    Friend WithEvents PopupMenu5 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents rpgReset As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents tbtnReset As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Bar3 As DevExpress.XtraBars.Bar
    Friend WithEvents Bar2 As DevExpress.XtraBars.Bar
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents RepositoryItemTrackBar12 As DevExpress.XtraEditors.Repository.RepositoryItemTrackBar
    Friend WithEvents BarButtonItem29 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem30 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem5 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem6 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnThumbnail As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents tbtnPageView As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents BarButtonItem10 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem31 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnDeleteBlnkPg As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarEditItem6 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemSpinEdit4 As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents RepositoryItemSpinEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents tbtnDelblnkpg As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarEditItem12 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTrackBar13 As DevExpress.XtraEditors.Repository.RepositoryItemTrackBar
    Friend WithEvents tbtnReplaceRescan As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnInsertRescan As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnReplaceSelRescan As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents rpgMerge As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarButtonItem36 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem37 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ttbarGamma As DevExpress.XtraBars.BarEditItem
    Friend WithEvents rptbGamma As DevExpress.XtraEditors.Repository.RepositoryItemTrackBar
    Friend WithEvents BarEditItem4 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTrackBar15 As DevExpress.XtraEditors.Repository.RepositoryItemTrackBar
    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents tbtnMrgPrev As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnMrgNext As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem28 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnArrow As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnpan As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnZoom As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnAreaSelection As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnFirstPg As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnPrevPg As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbstPageno As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents tbtnNextPg As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnLastPg As DevExpress.XtraBars.BarButtonItem

End Class
