Partial Class frmEmailCaptureRules
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents BarCheckItem1 As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents barDD As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barDdd As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barMm As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barMmm As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barYy As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barYyyy As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barHHmmss As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barhhmmsstt As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barHH As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barHHH As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barmm1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barss As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bartt As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarLinkContainerItem1 As DevExpress.XtraBars.BarLinkContainerItem
    Friend WithEvents BarButtonItem18 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem19 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarSubItem6 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents barReceived As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents imgProfProp As DevExpress.Utils.ImageCollection
    Friend WithEvents txtRuleDesc As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtRuleName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnNext3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnPrevious2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnPrevious3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblStep1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblStep2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblStep3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents dtFetchOn As DevExpress.XtraEditors.DateEdit
    Friend WithEvents lblfetchall As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDate As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblTime As DevExpress.XtraEditors.LabelControl

End Class
