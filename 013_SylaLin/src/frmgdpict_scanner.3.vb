Imports JalraVex
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors.Repository
Imports System.IO
Imports GdPicture10
Imports DevExpress.XtraEditors

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Field initializers run before the constructor body, so MainModule.objUserDefaults must be
    ''' ready before this form is created. The cache location is joined without adding a separator,
    ''' so it has to end with one.
    ''' </summary>
    Dim strScanFolderName As String = MainModule.objUserDefaults.GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.LocalCacheLocation, Nothing) & "Melranex\Scanner\"
    ''' <summary>
    ''' Unlike the scanner folder, this path has no trailing backslash, so anything joined to it
    ''' must add its own.
    ''' </summary>
    Dim strAdrFoldername As String = MainModule.objUserDefaults.GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.LocalCacheLocation, Nothing) & "Melranex\ADR"
    Dim dtADR As New Data.DataTable
    Dim pkChangeid As Integer = 0
    Dim dsScan_Setting As New DataSet
    Dim blndonescanning As Boolean = False
    Dim scanfile As String
    Dim strFormid As String
    Dim dsscan As New DataSet
    Dim dtMaster As New Data.DataTable
    Dim dtChild As New Data.DataTable
    Dim dtChanges As New Data.DataTable
    Dim GridLevelNode1 As New GridLevelNode


    Dim pic As New RepositoryItemPictureEdit

    Dim blnresponse As Boolean = False
    Dim arr As New ArrayList
    Dim blnmousedown As Boolean = False
    Dim repspnedit As New RepositoryItemSpinEdit
    Dim repDateedit As New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Dim repcmbedit As New RepositoryItemComboBox
    Dim repchkedit As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend repbtn_Add_Sim As New RepositoryItemPictureEdit
    Friend repbtn_Add_bat As New RepositoryItemPictureEdit
    Dim pg_sep As Separator = Separator.NONE
    Dim strfilling_manual As String = "True"
    Dim gdPicPdf As GdPicturePDF = New GdPicturePDF
    Dim m_aFiles As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)
    Dim m_nID As Integer = 0
    Dim m_nID1 As Integer = 0
    Dim strfilter As New ArrayList
    Dim blntabview3 As Boolean
    Dim blntab2btn As Boolean
    Dim retry As Integer
    Dim strfldpath As String

    Dim STRIMAGELIST() As String = {".WMF", ".TIF", ".TIFF", ".JPEG", ".JPG", ".BMP", ".GIF", ".PNG", ".JBIG2", ".EXR", ".J2K", ".JP2", ".PBM", ".TGA", ".WBMP", ".WMF", ".XMP", ".ICO", ".JPE", ".JFIF", ".JB2", ".DCM"}
    Dim blngridisediting As Boolean = False

    Dim blntrvfilling As Boolean = False


    ''' <summary>
    ''' Builds the scanner window for folder strFullId, saving into strSaveToPath. strsection must
    ''' not be Nothing, because it is trimmed.
    ''' </summary>
    Public Sub New(ByVal strFullId As String, ByVal strSaveToPath As String, ByVal apndflg As Boolean, ByVal strsection As String, ByRef objdb As DBOperation.clsSQLDBOperation)
        InitializeComponent()
        tbstBlbkPg.EditValue = My.Resources.Scan_PageSkipMsg
        strsaveto = strSaveToPath
        strfolderid = strFullId
        blnApndFlg = apndflg
        section = strsection.Trim()
        Dim arrSize() As String
        Dim strParentFolder, strRelativePath As String
        ' Only in append mode, strfladrs becomes DefaultLocalFolder, then the last folder name of
        ' strFullId's parent, then the file name of strsaveto. For example, strFullId "A\B\C" with
        ' save path "X\doc.pdf" gives "<default>\B\doc.pdf". When the parent is a single name such
        ' as "A", it is used as it is.
        If blnApndFlg Then
            strParentFolder = System.IO.Path.GetDirectoryName(strFullId)
            If strParentFolder.Contains("\") Then strParentFolder = System.IO.Path.GetFileName(strParentFolder)
            strRelativePath = strParentFolder & "\" & System.IO.Path.GetFileName(strsaveto)
            strfladrs = CStr(MainModule.objUserDefaults.GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.DefaultLocalFolder, Nothing))
            strfladrs = strfladrs & "\" & strRelativePath
        End If
        ' ScannerSize holds width,height,x,y,maximized. An empty value becomes five zeros so that
        ' Split yields all five fields, which then takes the maximized branch at (0,0). Fewer than
        ' five fields raise IndexOutOfRangeException, and a non-numeric field raises
        ' InvalidCastException.
        If MainModule.ScannerSize = "" Then MainModule.ScannerSize = "0,0,0,0,0"
        InitPDFControl()
        Dim strSkin As String = MainModule.strSkinName
        SKINSETTINGS(strSkin, DefaultLookAndFeel_Skins)
        arrSize = MainModule.ScannerSize.Split(New Char() {","c})
        ' And binds tighter than OrElse, so this maximizes when the flag is 1, or when width and
        ' height are both 0.
        If CDbl(arrSize(4)) = 1 OrElse CDbl(arrSize(0)) = 0 And CDbl(arrSize(1)) = 0 Then
            Me.WindowState = FormWindowState.Maximized
            ' Me.Size is not set in this branch, so the fit check below uses the size from the
            ' designer.
            Dim ptLocation As New Point(CInt(arrSize(2)), CInt(arrSize(3)))
            Dim iTotalWidth As Integer = 0
            For iScreen As Integer = 0 To Screen.AllScreens.Length - 1
                iTotalWidth = iTotalWidth + Screen.AllScreens(iScreen).Bounds.Width
            Next
            ' Width is checked against all screens placed side by side, but height only against
            ' the primary screen. Any overflow or negative coordinate moves the window to (0,0).
            ' For example, two screens 1920 wide give 3840, so a window 1000 wide at x 3000 ends
            ' at 4000 and is moved.
            If ptLocation.X + Me.Width > iTotalWidth Or ptLocation.Y + Me.Height > Screen.PrimaryScreen.Bounds.Height Or ptLocation.X < 0 Or ptLocation.Y < 0 Then ptLocation = New Point(0, 0)
            Me.Location = ptLocation
        Else
            Me.WindowState = FormWindowState.Normal
            ' Width and height come straight from the saved setting. Only the location is checked
            ' against the screens below.
            Me.Size = New Size(CInt(arrSize(0)), CInt(arrSize(1)))
            Dim ptLocation As New Point(CInt(arrSize(2)), CInt(arrSize(3)))
            Dim iTotalWidth As Integer = 0
            For iScreen As Integer = 0 To Screen.AllScreens.Length - 1
                iTotalWidth = iTotalWidth + Screen.AllScreens(iScreen).Bounds.Width
            Next
            If ptLocation.X + Me.Width > iTotalWidth Or ptLocation.Y + Me.Height > Screen.PrimaryScreen.Bounds.Height Or ptLocation.X < 0 Or ptLocation.Y < 0 Then ptLocation = New Point(0, 0)
            Me.Location = ptLocation
        End If
    End Sub

End Class
