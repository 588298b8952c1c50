' Declares the controls and state behind a DevExpress-skinned WinForms scanning form. The form
' derives from XtraForm and holds designer-created WithEvents controls: bar buttons, bar edit
' items with repository editors (zoom track bar, color, spin, text, date, font, combo, check),
' ribbon page groups, standalone bar docks, panels, a splitter, a radio group, labels and a spell
' checker. Private fields keep scan settings, filename pieces, page and document counters, undo
' flags, OCR text, an OleDb connection with its adapter, a worker thread reference and PDFXEdit
' instance interfaces. Three Win32 imports can build an icon from a native structure and free icon
' and GDI handles. Apart from the one constant, no field is initialized, so each starts at its
' type default until other members of the class assign it.
Imports System.Runtime.InteropServices
Imports GdPicture10
Imports MelraNexApp
Imports System.Threading
Imports System.ComponentModel
Imports TwainLib
Imports System.IO
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Runtime.Serialization.Formatters.Binary
Imports DevExpress.BonusSkins
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraBars
Imports DevExpress.XtraSplashScreen
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Each WithEvents field lets methods attach to its control's events with Handles clauses.
    ''' Assigning another instance to the field moves those bindings to the new object, and
    ''' assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents tbtnActualSize As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnFitWidth As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnFitHeight As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnfitpage As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ttbarzoompg As DevExpress.XtraBars.BarEditItem
    ''' <summary>
    ''' A repository item only describes an in-place editor, here a zoom track bar, for BarEditItem
    ''' fields to show. The edited value lives in the bar item's EditValue, not in the repository
    ''' item.
    ''' </summary>
    Friend WithEvents RepositoryItemZoomTrackBar5 As DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar
    Friend WithEvents BarButtonItem52 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents DvFilenameTemplate1 As dvFilenameTemplate.dvFilenameTemplate
    Friend WithEvents DvFilenameTemplateListing1 As dvFilenameTemplateListing.dvFilenameTemplateListing
    Friend WithEvents BarButtonItem21 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents SplitterControlleft As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents lblscanner_options As DevExpress.XtraEditors.LabelControl
    Friend WithEvents hypSelScan_Options As DevExpress.XtraEditors.HyperLinkEdit
    ''' <summary>
    ''' A RadioGroup's EditValue is the Value of the chosen item, and SelectedIndex is -1 while no
    ''' item is chosen, so readers must handle both cases.
    ''' </summary>
    Friend WithEvents rdgfeeder As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents pnlScannerinfo As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnopenoptions As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblJobName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblScannerName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PanelLeft As DevExpress.XtraEditors.PanelControl
    Friend WithEvents cmbFileFormat As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' Designer container for non-visual components. In the usual WinForms designer pattern,
    ''' Dispose releases what it holds, and it stays Nothing if no such component was added.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents popbtnDelpage As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnImportSel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents tbtnDocFirst11 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnlastdoc11 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Bar5 As DevExpress.XtraBars.Bar
    Friend WithEvents BarStaticItem3 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents tbtnPrevDoc11 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bstDoc1 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents tbtnNextDoc11 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarStaticItem4 As DevExpress.XtraBars.BarStaticItem
    ''' <summary>
    ''' A StandaloneBarDockControl lets a bar dock inside a panel or other container instead of at
    ''' the form's edge.
    ''' </summary>
    Friend WithEvents StandaloneBarDockControl3 As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents pnlbottom As DevExpress.XtraEditors.PanelControl
    Friend WithEvents BarEditItem19 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemColorEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
    Friend WithEvents tbtnBatesNumber As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents rpgBates As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RepositoryItemPopupContainerEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit
    Friend WithEvents RepositoryItemTextEdit4 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents tbtFile_Docs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents StandaloneBarDockControl1 As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents pnlMiddle As System.Windows.Forms.Panel
    Friend WithEvents chkOCR As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Label18 As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' SpinEdit.Value is a Decimal, so storing it in a Double or Integer field needs an explicit or
    ''' implicit conversion.
    ''' </summary>
    Friend WithEvents spnBlnkPg As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents tbtnStamp As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents rpgHighlight As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents tbtnHighlight As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbClrHigh As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemColorEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
    ''' <summary>
    ''' SelectedPath gives the chosen folder only after ShowDialog returns OK. On Cancel the
    ''' previous path is left unchanged.
    ''' </summary>
    Friend WithEvents fbd1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents BarButtonItem53 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem54 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarEditItem17 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemSpinEdit7 As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents BarEditItem18 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemColorEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
    Friend WithEvents btxtprefix As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents bspnstartnum As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemSpinEdit5 As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents bspndigits As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemSpinEdit6 As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents btxtSuffix As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents BarEditItem5 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemDateEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Friend WithEvents BarEditItem14 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemFontEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemFontEdit
    Friend WithEvents BarEditItem15 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RepositoryItemCheckEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RepositoryItemDateEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Friend WithEvents RepositoryItemCheckEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents BarEditItem16 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents SpellChecker1 As DevExpress.XtraSpellChecker.SpellChecker

    ''' <summary>
    ''' Four edge amounts held as Single, with a fill color. Color is a structure, so until it is
    ''' assigned the color equals Color.Empty rather than Nothing.
    ''' </summary>
    Private Edge_fillupTop As Single
    Private Edge_fillupBottom As Single
    Private Edge_fillupLeft As Single
    Private Edge_fillupRight As Single
    Private Edge_fillupColor As Color
    ''' <summary>
    ''' Tree list node references start as Nothing. Code that reads preNode, tempnode or parNode
    ''' before assigning them has to test for Nothing first.
    ''' </summary>
    Private preNode As DevExpress.XtraTreeList.Nodes.TreeListNode
    Private blnRename_trvFillingLoc As Boolean
    Private strOldObjName As String
    Private tempnode As DevExpress.XtraTreeList.Nodes.TreeListNode
    Private Simgroup As DevExpress.XtraBars.Ribbon.GalleryItemGroup
    ''' <summary>
    ''' As a Private Const, this string is substituted into each use inside this class at compile
    ''' time and cannot change while the program runs.
    ''' </summary>
    Private Const MELRANEX_IDENTITY_SB As String = "MELRANEX_IDENTITY_SMB_V5.7"
    ''' <summary>
    ''' Long is a 64-bit signed integer in Visual Basic, so this field can hold sizes beyond
    ''' Integer's limit of 2,147,483,647.
    ''' </summary>
    Private LNGSIZEOCR As Long
    Private crntcursor As System.Windows.Forms.Cursor
    Private ocrtext As String
    Private section As String
    Private focusedcontrol As Object
    Private ilkpUnDo As Integer
    ''' <summary>
    ''' Component through which DevExpress default look-and-feel and skin settings are set for
    ''' controls that use the default look and feel.
    ''' </summary>
    Friend WithEvents DefaultLookAndFeel_Skins As DevExpress.LookAndFeel.DefaultLookAndFeel
    Private dblBlnkPg As Double
    Private blnfeeder As Boolean
    Private dtdefaultprop As DataTable
    Private parNode As DevExpress.XtraTreeList.Nodes.TreeListNode
    Private blnExceptionOccur As Boolean
    ''' <summary>
    ''' Integer identifier fields such as this one start at 0 until assigned.
    ''' </summary>
    Private ImageID As Integer
    Private DPI As Single
    Private mrusim_filename_Text As String
    Private iprefix As Integer
    Private isuffix As Integer
    Private idateformat As Integer
    Private strFLNMText As String
    Private ext As String
    Private strDefaultScanner As String
    Private objNewScanSettings As frmScanSettings
    Private iflnmcntr As Integer
    Private strfolderid As String
    Private strProfID As String
    Private strfladrs As String
    Private iundocntr As Integer
    Private blnserialise As Boolean
    Private blnundoaction As Boolean
    Private strsaveto As String
    Private blnApndFlg As Boolean
    Private iDocPageCount As Integer
    Private iDoc_CrntPg As Integer
    Private iDocCnt As Integer
    Private iCrntDoc As Integer
    Private icompression As Integer
    Private strCurrentfilename As String
    Private dscounter As Integer
    ''' <summary>
    ''' When OleDbDataAdapter.Fill finds the connection closed, it opens the connection and closes
    ''' it again afterwards. A connection that is already open is left open.
    ''' </summary>
    Private con1 As System.Data.OleDb.OleDbConnection
    Private da As System.Data.OleDb.OleDbDataAdapter
    Private dtFolderScan As DataTable
    Private strDefFileNm As String
    Private intFlSepr As Integer
    Private strFlSepOption As String
    Private blnstamp As Boolean
    Private img_stamp As Integer
    Private blnshow As Boolean
    Private clr As Color
    Private strtesslib As String
    Private blnnew As Boolean
    Private strScanSettings As String
    Private m_imageid As Integer
    Private strfilename As String
    Private strDocName As String
    Private ipagecnt As Integer
    Private iRvrsPgCnt As Integer
    Private iDocucnt As Integer
    Private ireverse As Integer
    Private picwd As Integer
    Private picht As Integer
    ''' <summary>
    ''' Bitmap holds unmanaged GDI+ memory and implements IDisposable. If the reference is replaced
    ''' without calling Dispose, that memory is released only when the finalizer runs.
    ''' </summary>
    Private picimage As Bitmap
    Private x As Integer
    Private Main_image_id As Integer
    Private x1 As Integer
    Private y1 As Integer
    Private x2 As Integer
    Private y2 As Integer
    Private wd As Integer
    Private ht1 As Integer
    Private scansettingid As String
    ''' <summary>
    ''' A started Thread runs independently of this reference. Form controls may only be touched
    ''' from the UI thread, so any work on this thread must marshal back through Invoke or
    ''' BeginInvoke.
    ''' </summary>
    Private thrpostscan As System.Threading.Thread
    Private showThumbnail As DisplayThumb
    Private strscanmode As String
    Private strdpi As String
    Private strfileformat As String
    Private strpapersize As String
    Private strscanfrom As String
    Private strfilling_profile As String
    Private strscanfrom_folderpath As String
    Private blndelsrcfile As Boolean
    Private blnnewdocperfile As Boolean
    Private blnedgefillup As Boolean
    Private blnpost_autodeskew As Boolean
    Private blnScanUI As Boolean
    Private edgefillup_setting As String
    Private strLastScannedDoc As String
    ''' <summary>
    ''' An enum field holds the member whose underlying value is 0 until it is assigned.
    ''' </summary>
    Private PAPERSIZE As GdPicture10.TwainPaperSize
    Private strNotes As String
    Private strDesciption As String
    ''' <summary>
    ''' PDFXEdit instance interfaces are COM objects, so their lifetime follows COM reference
    ''' counting and not only .NET garbage collection.
    ''' </summary>
    Private m_Inst As PDFXEdit.PXV_Inst
    Private m_pxcInst As PDFXEdit.IPXC_Inst
    Private ixcInst As PDFXEdit.IIXC_Inst
    ''' <summary>
    ''' This is the only Public field in the declaration, so code outside the class can read it and
    ''' also replace it.
    ''' </summary>
    Public IAUX_Inst As PDFXEdit.IAUX_Inst
    Private strlocation As String
    Private scan_man_tree_ht As Integer
    Private scan_man_tree_wd As Integer
    Private scan_man_prof_ht As Integer
    Private scan_man_prof_wd As Integer
    Private scan_man_filedet_ht As Integer
    Private scan_man_filedet_wd As Integer
    Private scan_auto_prof_ht As Integer
    Private scan_auto_prof_wd As Integer
    Private blnhighlight As Boolean
    Private tmp_main_image_id As Integer

    ''' <summary>
    ''' Reads an ICONINFO structure at the given pointer and returns a new icon handle, or
    ''' IntPtr.Zero on failure. The caller owns the returned handle.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="CreateIconIndirect")> _
    Private Shared Function CreateIconIndirect(ByVal iconInfo As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Frees an icon handle made by CreateIconIndirect. CharSet only affects string marshalling, so
    ''' Auto changes nothing for a signature that takes a single handle.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="DestroyIcon", CharSet:=CharSet.Auto)> _
    Private Shared Function DestroyIcon(ByVal handle As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Frees a GDI object, such as an HBITMAP from Bitmap.GetHbitmap. CreateIconIndirect copies the
    ''' bitmaps named in its ICONINFO rather than taking ownership, so those bitmaps still need
    ''' deleting here.
    ''' </summary>
    <DllImport("gdi32.dll", EntryPoint:="DeleteObject")> _
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

End Class
