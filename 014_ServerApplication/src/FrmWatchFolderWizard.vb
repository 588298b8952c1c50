' Declares the controls and working state of a wizard form built on the DevExpress XtraForm, with
' Option Strict On forbidding implicit narrowing conversions and late binding throughout. Each
' control is a Friend WithEvents field, so any method of the class can attach to its events
' through Handles clauses, and the two wizard pages, grids, list boxes and buttons are all reached
' through these fields. Beside them sit private datasets, data tables and grid repository editors
' held as fields so they live as long as the form, plus a Windows API declaration for resolving a
' local drive name to its network path.
Option Strict On
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DBOperation.DBOperations
Imports GalbeRio
Imports ObveFen
Imports Microsoft.Win32
Imports System.Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmWatchFolderWizard
    Inherits DevExpress.XtraEditors.XtraForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Outer wizard container whose two pages, tabStep1 and tabStep2, are declared right after it.
    ''' </summary>
    Friend WithEvents tcWatchFolder As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tabStep1 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents grpImportOpt As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpSource As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblDesc As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tabStep2 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents txtwatchfolderpath As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chkIncludeSubFolder As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btnBrowse As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkOrgDate As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Label2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnNext As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents grpMetadata As DevExpress.XtraEditors.GroupControl
    Friend WithEvents btnAdd As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblFileDesc As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtFileDesc As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents grdProperty As DevExpress.XtraGrid.GridControl
    ''' <summary>
    ''' View object over grdProperty; row and cell access goes through this view rather than through
    ''' the grid control itself.
    ''' </summary>
    Friend WithEvents gvProperty As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnDelete As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents grpAllowed As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' Inner tab control whose tabUser and tabGroup pages each hold one image list box, ilbxUser
    ''' and ilbxGroup.
    ''' </summary>
    Friend WithEvents tabctrlUG As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tabUser As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ilbxUser As DevExpress.XtraEditors.ImageListBoxControl
    Friend WithEvents tabGroup As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ilbxGroup As DevExpress.XtraEditors.ImageListBoxControl
    Friend WithEvents btnRemoveUser As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAddUser As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblAuser As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnFinish As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnPrevious As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' ShowDialog returns DialogResult.OK and fills SelectedPath only when the user confirms a
    ''' folder.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lstAssignUser As DevExpress.XtraEditors.ImageListBoxControl
    Friend WithEvents rbtnWFOption As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents Label3 As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' SpinEdit.Value is a Decimal, so under Option Strict On it needs an explicit conversion
    ''' before use as an Integer.
    ''' </summary>
    Friend WithEvents spnMinutes As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents PictureEdit1 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents PictureEdit2 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents grpDestOpt As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txtLocation As DevExpress.XtraEditors.TextEdit
    Friend WithEvents RbtnDestOpt As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents cmbEncrption As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelControl20 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lkpProfile As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents txtValSep As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chkValSep As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents HypStaticValues As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents CHKEMAILMETADATA As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents pnlemailmetadata As DevExpress.XtraEditors.PanelControl

    ''' <summary>
    ''' Declared without a size, so the array is Nothing, not empty, until assigned.
    ''' </summary>
    Dim SAMPLEINDEXFILE() As Byte
    Dim strwfid As String

    Dim focused_control As Control

#Region "Dataset and DataTable Initializations"
    ''' <summary>
    ''' Both start as Nothing; reading their tables before assignment throws a
    ''' NullReferenceException.
    ''' </summary>
    Dim dsProperty As DataSet
    Dim dsUser As DataSet

    ''' <summary>
    ''' Calls the ANSI entry point of the Windows WNetGetConnection function, which writes the
    ''' remote name behind a local device name such as a mapped drive letter into the StringBuilder;
    ''' cbRemoteName passes in the buffer capacity and, being ByRef, can come back holding the
    ''' required size when the buffer is too small.
    ''' </summary>
    Private Declare Function WNetGetConnection Lib "mpr.dll" Alias _
     "WNetGetConnectionA" (ByVal lpszLocalName As String, _
     ByVal lpszRemoteName As System.Text.StringBuilder, _
     ByRef cbRemoteName As Integer) As Integer

    ''' <summary>
    ''' Success code of WNetGetConnection; any other result means the StringBuilder holds no usable
    ''' remote name.
    ''' </summary>
    Const NO_ERROR = 0

#End Region
    Dim blnClickUser As Boolean

    ''' <summary>
    ''' Date is a value type, so this starts at Date.MinValue rather than Nothing.
    ''' </summary>
    Dim dtLastModfyDate As Date

    Dim rpiCmbt As RepositoryItemComboBox
    ''' <summary>
    ''' Grid in-place lookup editors declared WithEvents so their events can be handled with Handles
    ''' clauses, unlike rpiCmbt above.
    ''' </summary>
    Friend WithEvents rpilookupedit As RepositoryItemLookUpEdit
    Friend WithEvents rpilookupedit_Static As RepositoryItemLookUpEdit

    ''' <summary>
    ''' Created during field initialization, so it exists from construction onward and can be
    ''' assigned to grid columns before any load code runs.
    ''' </summary>
    Private reptxt_readonly As New RepositoryItemTextEdit
    Private DSTMP As DataSet
    Private DSTMP_copy As DataSet
    ''' <summary>
    ''' Standalone tables, likewise Nothing until assigned.
    ''' </summary>
    Private DTDATES As DataTable
    Private DTNUMBERS As DataTable

End Class
