Partial Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents tpLicence As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents grpLicenceinfo As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents lblInUse As System.Windows.Forms.Label
    Friend WithEvents lblTotalUser As System.Windows.Forms.Label
    Friend WithEvents lbllicenseTo As System.Windows.Forms.Label
    Friend WithEvents lblLicenseKey As System.Windows.Forms.Label
    Friend WithEvents lblDays As System.Windows.Forms.Label
    Friend WithEvents lblDaysRemaing As System.Windows.Forms.Label
    Friend WithEvents gvProfile As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gvProperty As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gvUserList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents tpOthers As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents btnDelete As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GrpService As DevExpress.XtraEditors.GroupControl
    Friend WithEvents tpProfile As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents lblkey As System.Windows.Forms.Label
    Friend WithEvents popHelp As DevExpress.XtraBars.BarButtonItem
End Class
