' Shared helpers for the vault client, built around module-level state: the current user, the
' admin flag, cached security rows, the database object and the icon lists. Access-right checks,
' path lookup, icon indexing and form skinning all read this state. Rights are read from in-memory
' security rows first, and from the FILEFOLDERRIGHT stored procedure when no rows apply.
' SkinSettings must run before LoadApplicationIcon, because it loads the icon that
' LoadApplicationIcon assigns. Failures are mostly caught, logged with WriteLog and shown only
' when show_error is set, so the function returns its default value.
Imports System.Runtime.InteropServices
Imports JalraVex.MelranexUserSettings
Imports DBOperation
Imports DevExpress.XtraEditors
Imports GalbeRio
Imports System.Globalization


Module modOpenvault

    ''' <summary>
    ''' Called by OptimizeMemory with -1 for both limits, which asks Windows to trim as much of the
    ''' process working set as it can.
    ''' </summary>
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Function SetProcessWorkingSetSize(ByVal procHandle As IntPtr, ByVal min As IntPtr, ByVal max As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Shared parameter lists for the database-backed FileFolderRight. Each call replaces them, so
    ''' concurrent callers would overwrite each other. GetPath declares locals of the same names
    ''' instead.
    ''' </summary>
    Public arrParam As System.Collections.ArrayList
    Public arrValue As System.Collections.ArrayList
    Public msgForm As DevExpress.XtraEditors.XtraMessageBox

    Public strUserId As String
    Public LocRM As Resources.ResourceManager
    ''' <summary>
    ''' Extension keys kept in step with the image list passed to GetIconIDX. A key's position here
    ''' is used as its image index, so the two lists must start aligned and only grow together.
    ''' </summary>
    Public IconArrayMain As ArrayList
    Public iconList As New ImageList
    Public iconCombo As New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Public newImage As Icon
    ''' <summary>
    ''' Used for every ToUpper call so that case folding does not depend on the user's current
    ''' culture.
    ''' </summary>
    Public Cl_En As CultureInfo = New CultureInfo("en-US", True)
    ''' <summary>
    ''' When set, both FileFolderRight overloads grant every right without looking at security rows
    ''' or the database.
    ''' </summary>
    Public blnIsAdmin As Boolean
    Public objUserDefaults As UserSettings
    ''' <summary>
    ''' Table 0 holds SECURITYID, USERID and URIGHTS rows, with the same columns that
    ''' SecurityTableSchema builds. The row-based FileFolderRight filters it by security id.
    ''' </summary>
    Public dsSecurityRight As DataSet
    Public objDB As clsSQLDBOperation
    Private nIndex As Integer = 0

    ''' <summary>
    ''' Upper-cases the extension and delegates to ModMain.GetDefaultIcon. On an exception it
    ''' returns Nothing, which GetIconIDX treats as "no icon".
    ''' </summary>
    Public Function GetDefaultIcon(ByVal extension As String, ByVal flgMode As Short, Optional ByVal UseSmallIcon As Boolean = True) As Image
        Try
            extension = extension.ToUpper(Cl_En)
            Return ModMain.GetDefaultIcon(extension)
        Catch ex As Exception
            If (show_error) Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function


    ''' <summary>
    ''' Builds a ResourceManager for the OpenVault.messages resources on each call and returns the
    ''' string for the tag. An unknown tag gives Nothing.
    ''' </summary>
    Public Function Message(ByVal tag As String) As String
        Try
            LocRM = New Resources.ResourceManager("OpenVault.messages", GetType(modOpenvault).Assembly)
            Return LocRM.GetString(tag)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If (show_error = True) Then
                MsgBox(ex.ToString)
            End If

        End Try
    End Function

    ''' <summary>
    ''' Asks the ABSOLUTENAMEPATH procedure for the full path of a file or folder, with STATE
    ''' defaulting to "N". An empty result or any exception gives "False&gt;False".
    ''' </summary>
    Public Function GetPath(ByVal filefolderid As String, Optional ByVal stateDelete As String = "N") As String
        Dim arrParam, arrValue, arrDirection, arrType, arrLength, arroutValue As ArrayList
        Dim strResult As String = ""
        Try
            arrParam = New ArrayList()
            arrValue = New ArrayList()
            arrDirection = New ArrayList()
            arroutValue = New ArrayList()
            arrType = New ArrayList()
            arrLength = New ArrayList()
            arrParam.Add("ID")
            ' The ID parameter is Char(10), so longer ids keep only their last ten characters. For
            ' example, "ABCDE0123456789" becomes "0123456789". The double reverse takes the tail
            ' of the string.
            If filefolderid.Count >= 10 Then
                Dim temp As String = StrReverse(filefolderid)
                arrValue.Add(StrReverse(temp.Substring(0, 10)))
            Else
                arrValue.Add(filefolderid)
            End If
            arrDirection.Add(1)
            arrType.Add(SqlDbType.Char)
            arrLength.Add(10)
            arrParam.Add("STATE")
            arrValue.Add(stateDelete)
            arrDirection.Add(1)
            arrType.Add(SqlDbType.Char)
            arrLength.Add(1)
            strResult = objDB.storeProcedureScalar("DBO.[ABSOLUTENAMEPATH]", arrParam, arrValue, arrDirection, arroutValue, arrType, arrLength)
            If strResult <> "" Then
                Return strResult
            ElseIf GetPath = "" Then
                Return "False>False"
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            GetPath = "False>False"
            If (show_error) Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
            ' Runs on success and on failure, disposing the command that the shared objDB used for
            ' this call.
            objDB.sqlcmd.Dispose()
            arrParam = Nothing
            arrValue = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Called after skinning and icon loading to shrink the working set. A failed call is only
    ''' logged.
    ''' </summary>
    Public Sub OptimizeMemory()
        Try
            SetProcessWorkingSetSize(Process.GetCurrentProcess().Handle, New IntPtr(-1), New IntPtr(-1))
        Catch ex As Exception
            WriteLog(ex.ToString)
            If (show_error = True) Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Public Sub SkinSettings(ByVal frm As XtraForm, ByVal strskinname As String)
        Try
            frm.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Skin
            ' An empty skin name falls back to "Modern", which the branch below maps to the WXI
            ' skin.
            If strskinname = "" Then
                strskinname = "Modern"
            End If
            ' Maps the stored names "Default Classic", "Default Dark Classic" and "Modern" to
            ' DevExpress skin names, comparing case-insensitively. Any other name is used as the
            ' skin name unchanged.
            If strskinname.ToUpper(Cl_En) = "DEFAULT CLASSIC" Then
                frm.LookAndFeel.SkinName = "DevExpress Style"
            ElseIf strskinname.ToUpper(Cl_En) = "DEFAULT DARK CLASSIC" Then
                frm.LookAndFeel.SkinName = "DevExpress Dark Style"
            ElseIf strskinname.ToUpper(Cl_En) = "MODERN" Then
                frm.LookAndFeel.SkinName = "WXI"
            Else
                frm.LookAndFeel.SkinName = strskinname
            End If
            frm.LookAndFeel.UseDefaultLookAndFeel = False
            frm.LookAndFeel.UseWindowsXPTheme = False
            ' Loads the embedded AppIcon.ico into the shared newImage, which LoadApplicationIcon
            ' later assigns to forms.
            newImage = New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(modOpenvault), "AppIcon.ico"))
            OptimizeMemory()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If (show_error) Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when StrValue contains any character of Pattern, by wrapping Pattern in a regex
    ''' character class. For example, Pattern "&lt;&gt;" becomes "([&lt;&gt;])", and "a&lt;b"
    ''' matches.
    ''' </summary>
    Public Function Checkstring(ByVal StrValue As String, ByVal Pattern As String) As Boolean
        Try
            ' "]" and "+" are removed from the class below, so a shared "]" or "+" is decided here
            ' before the class is built.
            If (InStr(StrValue, "]") > 0 And InStr(Pattern, "]") > 0) Or (InStr(StrValue, "+") > 0 And InStr(Pattern, "+") > 0) Then Return True
            Pattern = Pattern.Replace("]", "")
            ' Escapes the backslash and caret so they stay literal and a leading "^" cannot negate
            ' the class. Doubled brackets and quotes only repeat characters already in the class.
            Pattern = Pattern.Replace("\", "\\")
            Pattern = Pattern.Replace(")", "))")
            Pattern = Pattern.Replace("(", "((")
            Pattern = Pattern.Replace("{", "{{")
            Pattern = Pattern.Replace("}", "}}")
            Pattern = Pattern.Replace("^", "\^")
            Pattern = Pattern.Replace("+", "")
            Pattern = Pattern.Replace("""", """""")
            Pattern = "([" & Pattern & "])"
            If System.Text.RegularExpressions.Regex.Match(StrValue, Pattern).Success Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If (show_error) Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Adds a combo item whose image index and value are both the last index in iconList. It should
    ''' run just after an image has been appended.
    ''' </summary>
    Private Sub ADDICONE()
        iconCombo.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", iconList.Images.Count - 1, iconList.Images.Count - 1)})

    End Sub
    ''' <summary>
    ''' Returns the image index for an extension and adds the icon on first use. A null or blank
    ''' extension is looked up as "Dirgh".
    ''' </summary>
    Public Function GetIconIDX(ByRef imgMain As System.Windows.Forms.ImageList, ByVal ext As String) As Integer
        Try
            If IsNothing(ext) Then
                ext = "Dirgh"
            End If
            If ext.Trim() = "" Then
                ext = "Dirgh"
            End If
            Dim index As Integer = IconArrayMain.IndexOf(ext)

            If index = -1 Then
                Dim Img As Image = GetDefaultIcon(ext, 0)
                If Not Img Is Nothing Then
                    imgMain.Images.Add(Img)

                    ' ADDICONE runs here, on the caller's thread, after the image is added.
                    ADDICONE()

                    ' The extension key is appended right after its image, so the key's position
                    ' matches the image's index in imgMain.
                    IconArrayMain.Add(ext)
                    index = IconArrayMain.IndexOf(ext)
                Else
                    ' Without a default icon, the index registered for "Dirgh" is used. This is -1
                    ' if "Dirgh" was never added.
                    index = IconArrayMain.IndexOf("Dirgh")
                End If
            End If
            Return index

        Catch ex As Exception
            WriteLog(ex.ToString)
            If (show_error) Then
                ' Exceptions are rethrown only when show_error is set. Otherwise the function
                ' returns 0.
                Throw ex
            End If
        End Try
    End Function

    Public Sub LoadApplicationIcon(ByVal frm As Form)
        Try

            frm.Icon = newImage
            OptimizeMemory()
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try
    End Sub

    Public Enum LookInFor
        EVERYWHERE
        CURRENTFOLDER
    End Enum

    Public Enum SearchFor
        FILESANDFOLDER
        FILES
        FOLDER
    End Enum

    ''' <summary>
    ''' Each value is the 1-based position of that right's Y/N flag in a URIGHTS string.
    ''' </summary>
    Public Enum RIGHT
        LIST = 1
        PREVIEW = 2
        READ = 3
        NEWFILE = 4
        CREATEVERSION = 5
        UNDOCHECKOUT = 6
        OVERWRITEANDDELETE = 7
        CHANGESECURITY = 8
        CHANGEOWNER = 9
        NEWFOLDER = 10
        EXPORT = 11
        SETAVAILABLEPROFILE = 12
    End Enum

    Public Enum OpenVaultCallFrom
        Client
        Server
        Retention_Client
        Retention_Server
    End Enum

    Public IntCallFrom As OpenVaultCallFrom

    ''' <summary>
    ''' Decides a right from security rows. Admins and the owner always pass. An empty security id
    ''' goes to the database overload, and so do ids without rows when a file id is given.
    ''' </summary>
    Public Function FileFolderRight(ByVal Secuid As String, ByVal OwnId As String, ByVal FR As RIGHT, Optional ByVal strFileiD As String = Nothing, Optional ByVal drsecTable() As DataRow = Nothing) As Boolean
        Dim Availability As Integer
        Dim j As Integer
        Try
            If blnIsAdmin = True Then
                Return True
            End If
            If Secuid = "" Or Secuid = Nothing Then
                Return FileFolderRight(strFileiD, FR)
            End If
            If strUserId = OwnId Then
                Return True
            Else
                ' j is the flag position. For READ, j=3, so Substring(2,1) reads the third
                ' character of URIGHTS.
                Select Case FR
                    Case RIGHT.LIST
                        j = 1
                    Case RIGHT.PREVIEW
                        j = 2
                    Case RIGHT.READ
                        j = 3
                    Case RIGHT.NEWFILE
                        j = 4
                    Case RIGHT.CREATEVERSION
                        j = 5
                    Case RIGHT.UNDOCHECKOUT
                        j = 6
                    Case RIGHT.OVERWRITEANDDELETE
                        j = 7
                    Case RIGHT.CHANGESECURITY
                        j = 8
                    Case RIGHT.CHANGEOWNER
                        j = 9
                    Case RIGHT.NEWFOLDER
                        j = 10
                    Case RIGHT.EXPORT
                        j = 11
                    Case RIGHT.SETAVAILABLEPROFILE
                        j = 12
                End Select
                If drsecTable Is Nothing Then
                    If Not dsSecurityRight Is Nothing Then
                        ' Uses the cached security rows only when the caller did not pass rows of
                        ' its own.
                        drsecTable = dsSecurityRight.Tables(0).Select("SECURITYID='" & Secuid & "'")
                    End If
                End If

                If drsecTable.Length = 0 Then
                    If strFileiD <> "" AndAlso Not strFileiD Is Nothing Then
                        Return FileFolderRight(strFileiD, FR)
                    End If
                End If
                For i As Integer = 0 To drsecTable.Length - 1
                    ' The first row whose USERID starts with "UR" decides the result on its own
                    ' flag. Other rows grant the right if any of them has "Y".
                    If drsecTable(i)("USERID").ToString.StartsWith("UR") Then
                        If drsecTable(i)("URIGHTS").ToString.Substring(j - 1, 1) = "Y" Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        If drsecTable(i)("URIGHTS").ToString.Substring(j - 1, 1) = "Y" Then
                            Availability = -1
                        End If
                    End If
                Next
                ' Availability is set to -1 by any granting non-"UR" row, so a nonzero value means
                ' at least one of those rows granted the right.
                If Availability <> 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If (show_error) Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Database check for one right. If a UID is given, membership in group GR0001 grants it at
    ''' once. Otherwise admins pass. The FILEFOLDERRIGHT procedure then decides, with a nonzero
    ''' result meaning granted.
    ''' </summary>
    Public Function FileFolderRight(ByVal fid As String, ByVal FR As RIGHT, Optional ByVal UID As String = Nothing) As Boolean
        Dim j As Integer
        Try
            If Not UID Is Nothing Then
                If objDB.cmdExecuteScalar("SELECT USERID FROM USERGROUP WHERE GROUPID='GR0001' AND USERID='" & UID.Replace("'", "''") & "'", False).ToString() = UID.ToString Then Return True
            ElseIf blnIsAdmin = True Then
                Return True
            End If
            ' A 15-character id is cut to its first ten characters, the length the procedure
            ' expects for FLFDID.
            If fid.Length = 15 Then fid = fid.Substring(0, 10)
            '.........Checking file/folder ......................
            Select Case FR
                Case RIGHT.LIST
                    j = 1
                Case RIGHT.PREVIEW
                    j = 2
                Case RIGHT.READ
                    j = 3
                Case RIGHT.NEWFILE
                    j = 4
                Case RIGHT.CREATEVERSION
                    j = 5
                Case RIGHT.UNDOCHECKOUT
                    j = 6
                Case RIGHT.OVERWRITEANDDELETE
                    j = 7
                Case RIGHT.CHANGESECURITY
                    j = 8
                Case RIGHT.CHANGEOWNER
                    j = 9
                Case RIGHT.NEWFOLDER
                    j = 10
                Case RIGHT.EXPORT
                    j = 11
                Case RIGHT.SETAVAILABLEPROFILE
                    j = 12
            End Select
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("FLFDID") : arrValue.Add(fid)
            arrParam.Add("UID")
            ' Without an explicit UID, the current user's id is checked.
            If UID Is Nothing Then
                arrValue.Add(strUserId)
            Else
                arrValue.Add(UID)
            End If
            arrParam.Add("SETEMPID") : arrValue.Add(DBNull.Value)
            arrParam.Add("RIGHTID") : arrValue.Add(j)
            If CInt(objDB.storeProcedureScalar("FILEFOLDERRIGHT", arrParam, arrValue, Nothing, Nothing, Nothing, Nothing)) <> 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If (show_error) Then
                MessageBox.Show(ex.ToString())
            End If
            ' Unlike the row-based overload, this one rethrows after logging. When the row-based
            ' overload calls it, that overload's own handler catches the error and returns False.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Builds an empty SECURITY table whose key is SECURITYID plus USERID, allowing one rights row
    ''' per user for each security id. Adding a duplicate pair raises a constraint error.
    ''' </summary>
    Public Function SecurityTableSchema() As DataTable
        Try
            Dim dtSecurity As New DataTable("SECURITY")
            dtSecurity.Columns.Add("SECURITYID")
            dtSecurity.Columns.Add("USERID")
            dtSecurity.Columns.Add("URIGHTS")
            dtSecurity.PrimaryKey = New DataColumn() {dtSecurity.Columns("SECURITYID"), dtSecurity.Columns("USERID")}
            Return dtSecurity
        Catch ex As Exception
            WriteLog(ex.ToString)
            If (show_error = True) Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Ensures the application's registry subkey under HKEY_CURRENT_USER holds an OpenVault value.
    ''' It creates the key and writes the value only when either one is missing.
    ''' </summary>
    Public Sub createRegistry()
        Try
            Using myReg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB")
                If myReg Is Nothing OrElse myReg.GetValue("OpenVault") Is Nothing Then
                    Using newReg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Melranex\DVSB", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
                        newReg.SetValue("OpenVault", "MelraNex")
                    End Using
                End If
            End Using
        Catch ex As Exception
            WriteLog(ex.ToString)
            If (show_error) Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
End Module
