Partial Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

    Private Shared WM_QUERYENDSESSION As Integer = 17

    Friend WithEvents hplnkPurchase As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents grpOCRLiceseInfo As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cmdOCRActivate As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblOCRKey_Page As Label
    Friend WithEvents lblOCRPageRemaning As Label
    Friend WithEvents lblOCRLicenseKey As Label
    Friend WithEvents lblLicense As Label
    Friend WithEvents hplnkOCRPurchase As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents grpOther As DevExpress.XtraEditors.GroupControl
    Friend WithEvents gcFilePurge As DevExpress.XtraEditors.GroupControl
    Friend WithEvents btnFilePurge As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblOptimize As Label
    Friend WithEvents tpWatchFolder As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents pnlright As DevExpress.XtraEditors.PanelControl
    Friend WithEvents cmdDelWatchFolder As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdEditWatchFolder As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdNewWatchFolder As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents gdSWF As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvSWF As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Services As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton4 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton5 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnADSetting As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton6 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton7 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton8 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents tpOCR As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlOCR1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblP22 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblP21 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents OCRStatus As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblOCRMode As DevExpress.XtraEditors.LabelControl
    Friend WithEvents rgOCRService As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents rgOCRProcess As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents spCPU As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents lblP23 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents teFrom As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents teTo As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents lblP24 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ceOCRPDF As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Note As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlP21 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents gcSummary As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblP44 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblP43 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblP42 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblP41 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblNotmarkedOCR As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblFailedOCR As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPendingOCR As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblFileOCRed As DevExpress.XtraEditors.LabelControl
    Friend WithEvents hleFileOCRed As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents hleNotmarkedOCR As DevExpress.XtraEditors.HyperLinkEdit
End Class
