Partial Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents lblDbSizeValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDBSize As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl14 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnTotalFileProfile As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl16 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnNewFilesUser As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl17 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnNewFilesCabinet As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl18 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbRange As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents dtTo As DevExpress.XtraEditors.DateEdit
    Friend WithEvents dtFrom As DevExpress.XtraEditors.DateEdit
    Friend WithEvents dtTo1 As DevExpress.XtraEditors.DateEdit
    Friend WithEvents cmbRange1 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents dtFrom1 As DevExpress.XtraEditors.DateEdit
    Friend WithEvents SpellChecker1 As DevExpress.XtraSpellChecker.SpellChecker
    Friend WithEvents grpAutoDocStamp As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkAutoDocStamp As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtAutomaticStamp As DevExpress.XtraEditors.TextEdit

    Friend WithEvents lblstamp_sugst As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnAutomaticStamp As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents PopupMenuDocStamp As DevExpress.XtraBars.PopupMenu
    Friend WithEvents lblStampSize As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblStampPages As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblStampPosition As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblStampOptions As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbPositionOptions As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cmbPageOptions As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents spnFontSize As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents btnStampCancel As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents btnStampSave As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents LabelControl19 As DevExpress.XtraEditors.LabelControl
End Class
