Imports DevExpress.XtraBars
Partial Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents barDockControlRight As BarDockControl
    Friend WithEvents popOpen As BarButtonItem
    Friend WithEvents popStartSer As BarButtonItem
    Friend WithEvents popStopSer As BarButtonItem
    Friend WithEvents popRestartSer As BarButtonItem
    Friend WithEvents popServerManager As BarButtonItem
    Friend WithEvents popExit As BarButtonItem
    Friend WithEvents popLogOutIn As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents FBDRepLocation As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents imgFolder1 As System.Windows.Forms.ImageList
    Friend WithEvents imgFolder As DevExpress.Utils.ImageCollection
    Friend WithEvents pnlServerManager As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tcServer As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tpService As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents hlnkLogOut As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents pbServerStart As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pbServerStop As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lblLoggedin As System.Windows.Forms.Label
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents tpRepository As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents gbxOptimization As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cmdOptimize As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmbOptInterval As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbxOptimize As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblOptimization As System.Windows.Forms.Label
    Friend WithEvents gcExport As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cmdArchive As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents rbtnArchive As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents lblArchive As System.Windows.Forms.Label
    Friend WithEvents tpUsers As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tcUsers As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tpADUsers As DevExpress.XtraTab.XtraTabPage
    Public WithEvents tpAllUsers As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents cmdAddUser As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdEditUser As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdDeleteUser As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents tcProfileProperty As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPage1 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents cmdAddProf As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdEditProf As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdDeleteProf As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents gdProfile As DevExpress.XtraGrid.GridControl
    Friend WithEvents XtraTabPage3 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents cmdAddProp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdEditProp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdDelProp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents gdProperty As DevExpress.XtraGrid.GridControl
    Friend WithEvents tpClient As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents gpUser As DevExpress.XtraEditors.GroupControl
    Friend WithEvents gdUserList As DevExpress.XtraGrid.GridControl
End Class
