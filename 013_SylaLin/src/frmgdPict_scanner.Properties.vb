' Holds the constructor and the shared state of a DevExpress scanner form. This state includes
' mode flags, datasets and tables for profiles, scan settings and change tracking, grid and
' tree-list editors, and GdPicture imaging and PDF objects that the rest of the class reads and
' updates. On construction the field initializers run first, then InitializeComponent, then the
' blank-page text is set, then InitPDFControl. Several initializers read
' MainModule.objUserDefaults, so that object must be set before the form is created.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Windows.Forms
Imports JalraVex
Imports DevExpress.XtraTreeList.Columns
Imports ADR.Utils
Imports DevExpress.XtraEditors
Imports DevExpress
Imports dvFilenameTemplateListing
Imports System.IO
Imports GdPicture10
Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Field initializers run right after MyBase.New and before InitializeComponent. So at that
    ''' point the paths and objects below exist, but the designer controls do not yet.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' This must come after InitializeComponent because tbstBlbkPg is created there.
        ' InitPDFControl is called last, when every designer control is already in place.
        tbstBlbkPg.EditValue = My.Resources.Scan_PageSkipMsg
        InitPDFControl()
    End Sub

    Property blnredact As Boolean = False
    Property blnuseraddedname As Boolean = False
    Property blndonotpromptclosingmsg As Boolean = False
    Property DefaultIconCount As Integer = 0
    Property blnisminimisedbyme As Boolean = False
    Property blnupdatingTracker As Boolean = False
    Property blnSkipBarcodeSeparator As Boolean = False
    Property blnSepOnBrcdValChange As Boolean = False
    Property blnPasteEnable As Boolean = False
    Property blnscanstart As Boolean = False
    Property ADRPercent As Double = 80.0
    Property erasersize As Single = 25.0F
    Property blnfillPage As Boolean = False
    Property blnerase As Boolean = False
    Property blnselectionerase As Boolean = False
    Property blnZoneOCR As Boolean = False
    Property blnsetdvscan As Boolean = False
    Property blncustomname As Boolean = False
    Property blnmrufilename As Boolean = False
    Property blnIntializeDone As Boolean = False
    Property blnupdating As Boolean = False

    Property arrDest As New ArrayList

    Dim dssimProfile As New DataSet
    Dim dsbatprofile As New DataSet
    Dim dsScanFiles As New DataSet
    Property blnscanProf As Boolean = False
    Dim arrAdrTmplt As New ArrayList
    ''' <summary>
    ''' These tree-list columns are created in code rather than by the designer. They are declared
    ''' WithEvents so that handlers marked with Handles can bind to them.
    ''' </summary>
    Friend WithEvents Folder As New TreeListColumn
    Friend WithEvents Path As New TreeListColumn
    Friend WithEvents Notes As New TreeListColumn
    Friend WithEvents SEID As New TreeListColumn
    Friend WithEvents OWNERID As New TreeListColumn
    Friend WithEvents ICONID As New TreeListColumn

    Private collProDS As New Collection

    ''' <summary>
    ''' Field initializers run when the form is constructed, so MainModule.objUserDefaults must
    ''' already be set before a scanner form is created. No separator is added, so DVPath must end
    ''' with a backslash. For example, "C:\Data\" gives "C:\Data\Melranex\Scanner\". This path ends
    ''' with a backslash, so file names can be appended directly.
    ''' </summary>
    Property strScanFolderName As String = MainModule.objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.DVPath, Nothing) & IO.Path.Combine("Melranex", "Scanner") & IO.Path.DirectorySeparatorChar
    ''' <summary>
    ''' Unlike strScanFolderName, this path gets no trailing separator and has a hard-coded
    ''' backslash. For example, "C:\Data\" gives "C:\Data\Melranex\ADR", so callers must add a
    ''' separator before a file name.
    ''' </summary>
    Property strAdrFoldername As String = MainModule.objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.DVPath, Nothing) & "Melranex\ADR"
    Dim dtADR As New DataTable
    Dim iCurrtentPageID As Integer = -1
    Property pkChangeid As Integer = 0
    Dim dslkp As New DataSet
    Property dsScan_Setting As New DataSet
    Property blndonescanning As Boolean = False
    Property dsscan As New DataSet
    Property dtMaster As New DataTable
    Property dtChild As New DataTable
    Property dtChanges As New DataTable

    Property GridLevelNode1 As New GridLevelNode
    Property pic As New RepositoryItemPictureEdit
    Property downhitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = Nothing
    Property downHitView As DevExpress.XtraGrid.Views.Base.BaseView = Nothing
    Dim oGdPictureImaging As New GdPicture10.GdPictureImaging
    Property blnresponse As Boolean = False
    ''' <summary>
    ''' No As clause is given, so the property's declared type is Object, holding a new ArrayList.
    ''' Member access on it is therefore late-bound.
    ''' </summary>
    Property arr = New ArrayList
    Property blnmousedown As Boolean = False
    Property repspnedit As New RepositoryItemSpinEdit
    Property repDateedit As New RepositoryItemDateEdit
    Property repcmbedit As New RepositoryItemComboBox
    Property repchkedit As New RepositoryItemCheckEdit
    ''' <summary>
    ''' These picture editors are declared WithEvents so that event handlers marked with Handles can
    ''' attach to them.
    ''' </summary>
    Friend WithEvents repbtn_Add_Sim As New RepositoryItemPictureEdit
    Friend WithEvents repbtn_Add_bat As New RepositoryItemPictureEdit
    Property repLkpupEdit As New RepositoryItemLookUpEdit
    Property pg_sep As Separator = Separator.NONE
    ''' <summary>
    ''' This is a String, not a Boolean. Any test against it compares text, so "True" and "true"
    ''' differ under a case-sensitive comparison.
    ''' </summary>
    Property strfilling_manual As String = "True"
    Dim gdPicPdf As New GdPicture10.GdPicturePDF

    Private m_aFiles As New List(Of String)()

    Private m_nID As Int32 = 0
    Private m_nID1 As Int32 = 0
    Private m_nSavedFilesCount As Integer = 0
    Property strfilter As ArrayList = New ArrayList()
    Dim blnsetflnm As Boolean = False



    ''' <summary>
    ''' Entries are uppercase and start with a dot, so lookups must normalise the extension first.
    ''' For example, Path.GetExtension("a.tif") gives ".tif", which only matches once it is
    ''' uppercased to ".TIF".
    ''' </summary>
    Property STRIMAGELIST As String() = {".WMF", ".TIF", ".TIFF", ".JPEG", ".JPG", ".BMP", ".GIF",
                                         ".PNG", ".JBIG2", ".EXR", ".J2K", ".JP2", ".PBM", ".TGA",
                                         ".WBMP", ".WMF", ".XMP", ".ICO", ".JPE", ".JFIF", ".JB2", ".DCM"}

    Property blngridisediting As Boolean = False
    Property blntrvfilling As Boolean = False

End Class
