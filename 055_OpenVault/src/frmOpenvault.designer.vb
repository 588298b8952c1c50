Partial Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm

    Private dtfoldersrch As New DataTable()
    Private dtFileName As New DataTable()
    Private blndra As Boolean = True
    Private strfolid As String = ""
    Private strnamepath As String = ""
    Public arrIDPath As New ArrayList()
    Public arrNamePath As New ArrayList()
    Public blnfile As Boolean = True
    Private blnDoubleClick As Boolean = False
    Private strbtnokCaptionPrev As String = ""
    Private winSize(5) As String
    Private idx As Integer = -1
    Private nidx As Integer = -1
    Private blnIsNewFile As Boolean = True
    Private blnAddins_Att As Boolean = False
    Private itemcol As New List(Of ListViewItem)()
    Private firstTime As Boolean = True

    Friend WithEvents gvContentSearch As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents pnlLkpProfile As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblProfile As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lkpProfile As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents gdProfile As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvProfile As DevExpress.XtraGrid.Views.Grid.GridView
    Private WithEvents replkpedit_static As New ProfileProperty.RepositoryItemCustomGridLookUpEdit()
    Private WithEvents reppopContainerDate As New DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit()
    Private objpopupcontainercontrol As New DevExpress.XtraEditors.PopupContainerControl()
    Private WithEvents reppopContainerDate_srch As New DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit()
    Private objpopupcontainercontrol_srch As New DevExpress.XtraEditors.PopupContainerControl()
    Private repDynProp_Text As New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
    Private WithEvents lkpdateLookupedit As New DevExpress.XtraEditors.LookUpEdit()
    Private dtDateEdit As New DevExpress.XtraEditors.DateEdit()
    Private spndate As New DevExpress.XtraEditors.SpinEdit()
    Private WithEvents lkpdatecriteria As New DevExpress.XtraEditors.LookUpEdit()
    Private glyphimgcol As New DevExpress.Utils.ImageCollection()
    Private dslkpstatic As New DataSet()
    Private dslkp As New DataSet()
    Private WithEvents repspnedit As New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
    Private WithEvents repDateedit As New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
    Private WithEvents repLkpupEdit As New DevExpress.XtraEditors.Repository.RepositoryItemGridLookUpEdit()
    Private WithEvents repLkpupEdit_UG As New DevExpress.XtraEditors.Repository.RepositoryItemGridLookUpEdit()
    Private WithEvents reptxtedit As New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
    Private WithEvents repimagecombo As New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
    Private blnprocessnewvaluefired As Boolean = False
    Private dtExt_prop As New DataTable()
    Private dtallusersgroups As New DataTable()
    Private blnload As Boolean = False
    Private dtCriteria As New DataTable()
    Private dtdate As New DataTable()
    Private dtdateProf As New DataTable()
    Private arrDepUserGrpFilled As New ArrayList()
    Private blnIsLive_Profile As Boolean = False
    Private blnSearch As Boolean = False
    Private LookinFor As modOpenvault.LookInFor = modOpenvault.LookInFor.EVERYWHERE
    Private SearchFor As modOpenvault.SearchFor = modOpenvault.SearchFor.FILESANDFOLDER

    Friend WithEvents ImgFlag As DevExpress.Utils.ImageCollection
    Friend WithEvents pnlSaveSearch As DevExpress.XtraEditors.PanelControl
    Friend WithEvents gdSaveSearch As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvSaveSearch As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents StandaloneBarDockControl1 As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents BarFav As DevExpress.XtraBars.Bar
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem3 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem5 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem6 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents pnlProfileSearch1 As DevExpress.XtraEditors.PanelControl

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
