Partial Class frmWatchFolderWizard
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents cmdBrowse As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents grpOwner As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblFileOwner As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LkpUsers As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents tabStep3 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tabStep4 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents grpindxsetup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PictureEdit3 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents grpfilemap As DevExpress.XtraEditors.GroupControl
    Friend WithEvents btnNext3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnPrev3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lkpFileformat As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents btnBrowseIndexFile As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkImprtIndx As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents rdgIndxFile As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents cmbFieldNames As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtFilename As DevExpress.XtraEditors.TextEdit
    Friend WithEvents GroupControl3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txtFileName_Format As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl12 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DropDownButton1 As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents chkMaintainFoldstruc As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtFolderName_Format As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl11 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PictureEdit4 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents GroupControl4 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl13 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkConverttoPDF As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btnFinish_Adv As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btncancel3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnPrev4 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lkpuser_adv As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarSubDate As DevExpress.XtraBars.BarSubItem
    Friend WithEvents popbtnDDMMYYYY As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnMMDDYYYY As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnYYYYMMDD As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnJJJ As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnYYJJJ As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnDD As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnDDD As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnMM As DevExpress.XtraBars.BarButtonItem

End Class
