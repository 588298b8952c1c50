' Sets up the scanner form from the caller's target path, folder id, append flag and section, and
' when appending builds a local file path under the user's default local folder. It then restores
' the window from MainModule.ScannerSize, a comma-separated string whose fields are read as width,
' height, X, Y and a fifth value that forces maximizing, keeping the saved position only if it
' fits the screens.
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


    Dim scanfile As String
    Dim strFormid As String



    Dim blntabview3 As Boolean
    Dim blntab2btn As Boolean
    Dim retry As Integer
    Dim strfldpath As String




    Public Sub New(ByVal strFullId As String, ByVal strSaveToPath As String, ByVal apndflg As Boolean, ByVal strsection As String, ByRef objdb As DBOperation.clsSQLDBOperation)
        InitializeComponent()
        tbstBlbkPg.EditValue = My.Resources.Scan_PageSkipMsg
        strsaveto = strSaveToPath
        strfolderid = strFullId
        blnApndFlg = apndflg
        section = strsection.Trim()
        Dim arrSize() As String
        Dim strParentFolder, strRelativePath As String
        If blnApndFlg Then
            strParentFolder = System.IO.Path.GetDirectoryName(strFullId)
            ' Keeps only the last folder name, so for strFullId "A\B\C" the parent "A\B" becomes
            ' "B" and the relative path becomes "B\" plus the file name of strsaveto.
            If strParentFolder.Contains("\") Then strParentFolder = System.IO.Path.GetFileName(strParentFolder)
            strRelativePath = strParentFolder & "\" & System.IO.Path.GetFileName(strsaveto)
            strfladrs = CStr(MainModule.objUserDefaults.GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.DefaultLocalFolder, Nothing))
            strfladrs = strfladrs & "\" & strRelativePath
        End If
        ' An empty setting becomes all zeros, which opens the form maximized at point (0,0).
        If MainModule.ScannerSize = "" Then MainModule.ScannerSize = "0,0,0,0,0"
        InitPDFControl()
        Dim strSkin As String = MainModule.strSkinName
        SKINSETTINGS(strSkin, DefaultLookAndFeel_Skins)
        arrSize = MainModule.ScannerSize.Split(New Char() {","c})
        ' And binds tighter than OrElse, so the form is maximized when the fifth field is 1 or
        ' when both width and height are zero.
        If CDbl(arrSize(4)) = 1 OrElse CDbl(arrSize(0)) = 0 And CDbl(arrSize(1)) = 0 Then
            Me.WindowState = FormWindowState.Maximized
            Dim ptLocation As New Point(CInt(arrSize(2)), CInt(arrSize(3)))
            Dim iTotalWidth As Integer = 0
            For iScreen As Integer = 0 To Screen.AllScreens.Length - 1
                iTotalWidth = iTotalWidth + Screen.AllScreens(iScreen).Bounds.Width
            Next
            ' X is checked against the summed width of all screens but Y only against the primary
            ' screen's height; any overflow or negative coordinate resets the location to (0,0).
            If ptLocation.X + Me.Width > iTotalWidth Or ptLocation.Y + Me.Height > Screen.PrimaryScreen.Bounds.Height Or ptLocation.X < 0 Or ptLocation.Y < 0 Then ptLocation = New Point(0, 0)
            Me.Location = ptLocation
        Else
            Me.WindowState = FormWindowState.Normal
            ' CInt throws if a stored field is not numeric.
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
