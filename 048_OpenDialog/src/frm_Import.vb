' Provides the file-import window's folder and list behaviour, plus shared helpers in a module. A
' new folder is made in two steps: btnNew_Click appends a placeholder item and starts a label
' edit, then FileListView_AfterLabelEdit checks the name and creates the directory. Those two
' handlers share form fields such as strnew, the proposed name, and strdrname, the path the parent
' folder is taken from. FileListView_LostFocus stores the selected indexes in arrSelectedItems and
' marks them silver, and SetDefaultColor later undoes this. ListViewComparer sorts folders ahead
' of files, and mainModule holds the registry, cursor, memory, validation, resource and XML
' settings helpers.
Imports System.Drawing
Imports OpenDialog.mainModule
Imports GalbeRio.ModMain
Imports System.Management
Imports System.Collections
Imports Microsoft.Win32
Imports System.Text
Imports System.IO
Imports System.Runtime.InteropServices
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports System.Data.SqlClient


Partial Public Class frmImport
    Inherits DevExpress.XtraEditors.XtraForm

    Private Delegate Sub DISPLAY()

    ''' <summary>
    ''' Handles the end of the label edit started by btnNew_Click, whose placeholder is always the
    ''' last item. A null label means the placeholder name strnew is kept; otherwise the typed name
    ''' is checked and, if valid, created as a directory. An invalid name cancels the edit and
    ''' reopens it, so the user stays in edit mode until the name is valid.
    ''' </summary>
    Private Sub FileListView_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles FileListView.AfterLabelEdit

        Try

            ' Drops the remembered selection so SetDefaultColor cannot later act on indexes that
            ' have changed.
            arrSelectedItems = Nothing

            Dim tempstr As String

            Dim itemIndex As Short

            If e.Label Is Nothing Then

                ' Stops at Count - 2 so the placeholder at the end is not compared with itself;
                ' the match ignores case using the en-US culture.
                For itemIndex = 0 To CShort(FileListView.Items.Count - 2)

                    If FileListView.Items(itemIndex).Text.ToUpper(Cl_En) = strnew.ToUpper(Cl_En) Then

                        Exit Sub

                    End If

                Next

                ' Keeps the directory part of strdrname, including the final separator, e.g.
                ' "C:\Data\a.txt" becomes "C:\Data\", so the new name can be appended directly.
                strdrname = strdrname.Substring(0, strdrname.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)

                Directory.CreateDirectory(strdrname + strnew)

                ' The path is stored on the edited item. When item 0 is not selected, it is
                ' selected only while the Tag is written.
                If Not FileListView.Items(0).Selected Then

                    FileListView.Items(0).Selected = True

                    FileListView.Items(e.Item).Tag = strdrname + strnew

                    FileListView.Items(0).Selected = False

                Else

                    FileListView.Items(e.Item).Tag = strdrname + strnew

                End If

                ' Turns label editing off again so other items cannot be renamed after the folder
                ' exists.
                FileListView.LabelEdit = False

                blnDelPress = True

                Exit Sub

            End If

            tempstr = e.Label.Trim()

            blnEditLable = True

            ' Checkstring returns True if the name contains any of these characters; the message
            ' shows the same set before the resource text.
            If Checkstring(tempstr, "\/:*?|<>""") = True Then

                XtraMessageBox.Show(Me, "\/:*?<>|"" " & Message("A5"),
                                    strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)

                e.CancelEdit = True

                FileListView.FocusedItem.BeginEdit()

                Exit Sub

            End If

            ' The same duplicate check as above, now on the typed name, again skipping the
            ' placeholder itself.
            For itemIndex = 0 To CShort(FileListView.Items.Count - 2)

                If FileListView.Items(itemIndex).Text.ToUpper(Cl_En) = tempstr.ToUpper(Cl_En) Then

                    XtraMessageBox.Show("Folder " & Message("A4") & Message("A7"),
                                        strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    ' Processes pending window messages after the message box closes and before
                    ' the edit is cancelled and restarted.
                    Application.DoEvents()

                    e.CancelEdit = True

                    FileListView.FocusedItem.BeginEdit()

                    Exit Sub

                End If

            Next

            ' A blank name restarts the edit without any message, so no directory with an empty
            ' name is attempted.
            If tempstr.Trim = "" Then

                Application.DoEvents()

                e.CancelEdit = True

                FileListView.FocusedItem.BeginEdit()

                Exit Sub

            End If

            strdrname = strdrname.Substring(0, strdrname.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)

            Directory.CreateDirectory(strdrname & tempstr)

            ' The Tag changes from the bare name to the full path; ListViewComparer reads the Tag
            ' as a path to decide folder versus file.
            FileListView.Items(e.Item).Tag = strdrname & tempstr

            FileListView.LabelEdit = False

            blnDelPress = True

        Catch ex As Exception

            WriteLog(ex.ToString)

            If show_error Then

                MessageBox.Show(ex.ToString())

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Appends a placeholder folder item and opens its label for editing. The directory itself is
    ''' created in FileListView_AfterLabelEdit.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click

        Dim vr_count As Integer

        Dim icounter As Integer = 0

        Try

            ' On a tree node tagged "MC", the first two characters of its first column form the
            ' WMI device id, e.g. "D:". A DriveType of 5 is a compact disc drive, so a folder
            ' cannot be created there and the method stops with a warning.
            If trvDir.FocusedNode.Tag = "MC" Then

                Dim strDrive As String = CStr(trvDir.FocusedNode(0))

                Dim drive As Label = New Label

                Dim disk = New ManagementObject("win32_logicaldisk.deviceid='" & strDrive.Substring(0, 2) & "'")

                disk.Get()

                If disk("DriveType").ToString() = 5 Then

                    drive.Text = My.Resources.CreateFolder & vbCrLf & vbCrLf & My.Resources.Access_denied
                    XtraMessageBox.Show(Message("A8"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return

                End If

            End If

            FileListView.Select()

            arrSelectedItems = Nothing

            FileListView.LabelEdit = True

            trvDir.Visible = False

            ' Counts names starting with the new-folder text to pick the first suffix. For
            ' example, with "New Folder" and "New Folder(1)" present, icounter is 2, so "New
            ' Folder(2)" is tried first.
            For vr_count = 0 To FileListView.Items.Count - 1

                If FileListView.Items(vr_count).Text.ToUpper(Cl_En).StartsWith(My.Resources.new_folder.ToUpper(Cl_En)) Then

                    icounter = icounter + 1

                End If

            Next

            If icounter > 0 Then

                strnew = My.Resources.new_folder & "(" & icounter & ")"

            Else

                strnew = My.Resources.new_folder

            End If

            ' Raises the suffix until the name is unused, since the count alone can land on a
            ' taken name. With "New Folder" and "New Folder(2)", it tries (2) and then settles on
            ' "New Folder(3)".
            Do While FolderNameExists(strnew)

                icounter = icounter + 1

                strnew = My.Resources.new_folder & "(" & icounter & ")"

            Loop

            ' Adds a separator only when the node path lacks one. "C:\Data" gives "C:\Data\New
            ' Folder", while a root such as "C:\" gets no second separator.
            If Not trvDir.FocusedNode(1).ToString().EndsWith(IO.Path.DirectorySeparatorChar) Then
                strNewFolderPath = trvDir.FocusedNode(1).ToString() & IO.Path.DirectorySeparatorChar & strnew
            Else
                strNewFolderPath = trvDir.FocusedNode(1).ToString() & strnew
            End If

            If Len(strnew) > 0 Then
                blnNewFolderCreated = True
                strNewFolderName = strnew
            End If

            ' Clears the white background and selection of the item recorded in ItemNo; a value of
            ' 0 leaves item 0 as it is.
            If ItemNo > 0 Then

                FileListView.Items(ItemNo).BackColor = Color.White

                FileListView.Items(ItemNo).Selected = False

            End If

            arrSelectedItems = Nothing

            ' The placeholder follows the column layout the comparer expects: name, empty size,
            ' type, and creation time in column 3. Its Tag holds only the bare name until
            ' AfterLabelEdit stores the full path.
            Dim lv As ListViewItem = New ListViewItem(strnew)

            lv.ImageIndex = 0

            lv.Tag = strnew

            lv.SubItems.Add("")

            lv.SubItems.Add("File Folder")

            lv.SubItems.Add(Now.ToString())

            FileListView.Items.Add(lv)

            If FileListView.Items.Count > 1 Then

                ' Takes the Tag of the item just before the placeholder, normally a full path;
                ' AfterLabelEdit cuts it back to its directory. With no other items, the tree's
                ' Node1 tag is used instead.
                strdrname = FileListView.Items(FileListView.Items.Count - 2).Tag

                FileListView.Items(FileListView.Items.Count - 1).BeginEdit()

                FileListView.Items(FileListView.Items.Count - 1).Text = strnew

            Else

                strdrname = Node1.Tag

                FileListView.Items(FileListView.Items.Count - 1).BeginEdit()

            End If

        Catch ex As Exception

            WriteLog(ex.ToString)

            If show_error Then

                MessageBox.Show(ex.ToString())

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Checks every item, placeholder included, ignoring case under the en-US culture; btnNew_Click
    ''' calls it before the placeholder is added.
    ''' </summary>
    Private Function FolderNameExists(ByVal name As String) As Boolean

        For Each item As ListViewItem In FileListView.Items

            If item.Text.ToUpper(Cl_En) = name.ToUpper(Cl_En) Then

                Return True

            End If

        Next

        Return False

    End Function

    ''' <summary>
    ''' Passes focus on to the desktop navigation bar, making it a tab stop first so it can receive
    ''' focus.
    ''' </summary>
    Private Sub NavBarControl1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavBarControl1.GotFocus

        navDesktop.NavBar.TabStop = True

        navDesktop.NavBar.Focus()

    End Sub

    ''' <summary>
    ''' Saves the indexes of the selected items and colours them silver so the selection stays
    ''' visible while the list is unfocused. If nothing is selected, the earlier arrSelectedItems is
    ''' kept.
    ''' </summary>
    Private Sub FileListView_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileListView.LostFocus

        Dim intcount As Integer

        Try

            If FileListView.SelectedItems.Count > 0 Then

                arrSelectedItems = Nothing

                arrSelectedItems = New ArrayList()

                For intcount = 0 To FileListView.SelectedItems.Count - 1

                    FileListView.SelectedItems(intcount).BackColor = Color.Silver

                    arrSelectedItems.Add(FileListView.SelectedItems(intcount).Index)

                Next

            End If

        Catch ex As Exception

            WriteLog(ex.ToString)

            If show_error Then

                MessageBox.Show(ex.ToString())

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Clears the silver highlight and selection set by FileListView_LostFocus. With a single item, the
    ''' current selection is used instead of the remembered indexes. Errors here are shown but not
    ''' logged.
    ''' </summary>
    Public Sub SetDefaultColor()

        Try

            If FileListView.Items.Count = 1 Then

                If FileListView.Items(0).Selected Then

                    FileListView.SelectedItems(0).BackColor = Color.White

                    FileListView.SelectedItems(0).Selected = False

                End If

            Else

                If Not arrSelectedItems Is Nothing Then

                    ' The stored values are indexes taken when the list last lost focus, so they
                    ' are valid only if items have not been removed or reordered since.
                    If arrSelectedItems.Count = 1 Then

                        FileListView.Items(arrSelectedItems(0)).BackColor = Color.White

                        FileListView.Items(arrSelectedItems(0)).Selected = False

                    Else

                        If arrSelectedItems.Count > 0 Then

                            Dim intcount As Long = 0

                            Dim lngVisited As Long = 0

                            ' Visits each remembered index once; lngVisited ends the loop after the
                            ' last one.
                            While arrSelectedItems.Count <> 0

                                FileListView.Items(arrSelectedItems(intcount)).BackColor = Color.White

                                FileListView.Items(arrSelectedItems(intcount)).Selected = False

                                intcount = intcount + 1

                                lngVisited = lngVisited + 1

                                If lngVisited = arrSelectedItems.Count Then

                                    Exit While

                                End If

                            End While

                        End If

                    End If

                End If

            End If

        Catch ex As Exception

            If show_error Then

                MessageBox.Show(ex.ToString())

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Only sets the Ctrl and Shift flags when those keys go down; this handler never clears them.
    ''' </summary>
    Private Sub FileListView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles FileListView.KeyDown

        Try

            If e.KeyCode = Keys.ControlKey Then

                blnCtrlKeyPresed = True

            End If

            If e.KeyCode = Keys.ShiftKey Then

                blnShiftKeyPressed = True

            End If

        Catch ex As Exception

            WriteLog(ex.ToString)

            If show_error Then

                MessageBox.Show(ex.Message)

            End If

        End Try

    End Sub

    ''' <summary>
    ''' The image index equals the enum value, so imgSpecialIcon16 must keep its first seven images
    ''' in enum order. Any other value, or an error (which is logged), returns Nothing.
    ''' </summary>
    Private Function GetSpecialIcon(ByVal CSID As SpecialIcon) As Image

        Try

            Select Case CSID

                Case SpecialIcon.MyComputer

                    Return imgSpecialIcon16.Images.Item(0)

                Case SpecialIcon.Desktop

                    Return imgSpecialIcon16.Images.Item(1)

                Case SpecialIcon.MyDocuments

                    Return imgSpecialIcon16.Images.Item(2)

                Case SpecialIcon.Network

                    Return imgSpecialIcon16.Images.Item(3)

                Case SpecialIcon.Drives

                    Return imgSpecialIcon16.Images.Item(4)

                Case SpecialIcon.NETHOOD

                    Return imgSpecialIcon16.Images.Item(5)

                Case SpecialIcon.ComputerNearToMe

                    Return imgSpecialIcon16.Images.Item(6)

            End Select

        Catch ex As Exception

            WriteLogError(LogLocation.Client, ex)

        End Try

    End Function

    Public Enum SpecialIcon As Integer

        MyComputer = 0

        Desktop = 1

        MyDocuments = 2

        Network = 3

        Drives = 4

        NETHOOD = 5

        ComputerNearToMe = 6

    End Enum

    ''' <summary>
    ''' Sorts list items by one column while keeping folders ahead of files in both directions. It
    ''' adds a "b_" or "c_" prefix to each key, depending on whether the item's Tag path is an
    ''' existing directory.
    ''' </summary>
    Public Class ListViewComparer
        Implements System.Collections.IComparer

        Private m_ColumnNumber As Integer

        Private m_SortOrder As SortOrder

        ' Prefix put before the sort key of files.
        Private fltag As String
        ' Prefix put before the sort key of folders.
        Private fdtag As String

        Private fi As System.IO.FileInfo

        ' Constructor.
        Public Sub New(ByVal column_number As Integer,
         ByVal sort_order As SortOrder)
            ' Save the column number.
            m_ColumnNumber = column_number

            ' Save the sort order.
            m_SortOrder = sort_order


            ' Ascending gives folders "b_" and files "c_". Descending swaps the prefixes but also
            ' reverses the comparison, so folders still come first.
            If (m_SortOrder = SortOrder.Ascending) Then
                fdtag = "b" & "_"
                fltag = "c" & "_"
            Else
                fdtag = "c" & "_"
                fltag = "b" & "_"
            End If


            ' The date column gets no prefixes because its text is converted to a Date for
            ' comparison.
            If m_ColumnNumber = 3 Then
                fdtag = ""
                fltag = ""
            End If


        End Sub

        ' Compare the items in column number ColumnNumber.
        Public Function Compare(ByVal x As Object, ByVal y As Object) _
         As Integer Implements System.Collections.IComparer.Compare
            ' Get the objects as ListViewItems.
            Dim item_x As ListViewItem = DirectCast(x, ListViewItem)
            Dim item_y As ListViewItem = DirectCast(y, ListViewItem)

            ' Get the corresponding sub-item values.
            ' If either item has fewer SubItems
            ' than we need, use an empty string.
            Dim string_x As String
            If item_x.SubItems.Count <= m_ColumnNumber Then
                string_x = ""
            Else
                string_x = item_x.SubItems(m_ColumnNumber).Text
            End If

            Dim string_y As String
            If item_y.SubItems.Count <= m_ColumnNumber Then
                string_y = ""
            Else
                string_y = item_y.SubItems(m_ColumnNumber).Text
            End If

            If InStr(string_x, "KB") > 0 Then
                string_x = item_x.SubItems(m_ColumnNumber).Text.Substring(0, item_x.SubItems(m_ColumnNumber).Text.Length - 3)
            End If

            If InStr(string_y, "KB") > 0 Then
                string_y = item_y.SubItems(m_ColumnNumber).Text.Substring(0, item_y.SubItems(m_ColumnNumber).Text.Length - 3)
            End If


            ' Compare them.
            fi = New System.IO.FileInfo(item_x.Tag.ToString())
            ' Any existing entry with the Directory attribute counts as a folder, whatever other
            ' attributes, such as Hidden or ReadOnly, it has.
            If fi.Attributes <> CType(-1, FileAttributes) AndAlso (fi.Attributes And FileAttributes.Directory) = FileAttributes.Directory Then
                string_x = fdtag + item_x.SubItems(m_ColumnNumber).Text
            Else
                string_x = fltag + item_x.SubItems(m_ColumnNumber).Text
            End If

            fi = New System.IO.FileInfo(item_y.Tag.ToString())
            If fi.Attributes <> CType(-1, FileAttributes) AndAlso (fi.Attributes And FileAttributes.Directory) = FileAttributes.Directory Then
                string_y = fdtag + item_y.SubItems(m_ColumnNumber).Text
            Else
                string_y = fltag + item_y.SubItems(m_ColumnNumber).Text
            End If

            If m_SortOrder = SortOrder.Ascending Then
                If m_ColumnNumber = 1 Then
                    ' The prefixes are removed and Val reads the leading number, so "12 KB"
                    ' compares as 12 against "3 KB" as 3. A folder's empty size reads as 0 and
                    ' sorts first.
                    string_x = string_x.Replace(fltag, "").Replace(fdtag, "")
                    string_y = string_y.Replace(fltag, "").Replace(fdtag, "")
                    Return Comparer.Default.Compare(Val(string_x), Val(string_y))
                ElseIf m_ColumnNumber = 3 Then

                    ' Both strings are converted to Date before comparing; text that cannot be
                    ' parsed raises an error in the sort.
                    Return Date.Compare(string_x, string_y)
                Else
                    Return String.Compare(string_x, string_y)
                End If
            Else
                If m_ColumnNumber = 1 Then
                    string_x = string_x.Replace(fltag, "").Replace(fdtag, "")
                    string_y = string_y.Replace(fltag, "").Replace(fdtag, "")

                    ' In descending order, a size of 0 or blank becomes 9999999999 so it sorts
                    ' first under the reversed comparison, just as it does in ascending order.
                    If Val(string_x) = 0 Then
                        string_x = 9999999999
                    End If

                    If Val(string_y) = 0 Then
                        string_y = 9999999999
                    End If

                    Return Comparer.Default.Compare(Val(string_y), Val(string_x))
                ElseIf m_ColumnNumber = 3 Then

                    Return Date.Compare(string_y, string_x)
                Else
                    Return String.Compare(string_y, string_x)
                End If
            End If

        End Function
    End Class

End Class

Module mainModule

    Public imgMainList As ImageList

    Public iconCombo As New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()

    Public IconArrayMain As New ArrayList()

    Public strPath As New ArrayList()

    Dim nIndex As Integer = 0

    ''' <summary>
    ''' Win32 call; passing -1 for both limits asks Windows to trim the process working set.
    ''' </summary>
    Private Declare Auto Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal procHandle As IntPtr, ByVal min As IntPtr, ByVal max As IntPtr) As Boolean

    ''' <summary>
    ''' A fixed en-US culture, with user overrides enabled, used for every case-insensitive name
    ''' comparison here.
    ''' </summary>
    Public Cl_En As New System.Globalization.CultureInfo("en-US", True)

    Public LocRM As System.Resources.ResourceManager

    Public msgForm As DevExpress.XtraEditors.XtraMessageBox

    Public newImage As Icon

    ''' <summary>
    ''' Looks up the file type description in HKEY_CLASSES_ROOT in two steps. The extension key
    ''' (e.g. ".txt") has a default value naming a class key, and that key's default value is the
    ''' description. An empty extension or an empty default value gives "File". A missing extension
    ''' key returns Nothing, and any exception is logged and returns "File".
    ''' </summary>
    Function GetExtensionInfo(ByVal [extension] As String) As String
        'function to open registry in classes root
        Try

            If [extension] = "" Then

                Return "File"

            End If

            Dim ClassKey As RegistryKey = Registry.ClassesRoot.OpenSubKey([extension])

            If Not ClassKey Is Nothing Then

                If Not ClassKey.GetValue("") Is Nothing Then 'if reg sub key it is not null

                    Dim SubRegistryKey As RegistryKey = Registry.ClassesRoot.OpenSubKey(ClassKey.GetValue(""))

                    Dim strTypeDescription As String = CStr(SubRegistryKey.GetValue(""))  'This value will return File Type Description

                    SubRegistryKey.Close()

                    ClassKey.Close()

                    Return strTypeDescription

                Else

                    ClassKey.Close()

                    Return "File"

                End If

            End If

        Catch ex As Exception

            WriteLog(ex.ToString)

            If show_error Then

                MessageBox.Show(ex.ToString())

            End If

            Return "File"

        End Try

    End Function

    Private curCursor As System.Windows.Forms.Cursor

    ''' <summary>
    ''' Saves the current cursor in curCursor before showing the wait cursor. DefaultCursorSB
    ''' restores it, so the two must be called as a pair, WaitCursor first.
    ''' </summary>
    Sub WaitCursor()

        Try

            curCursor = System.Windows.Forms.Cursor.Current

            System.Windows.Forms.Cursor.Current =
                System.Windows.Forms.Cursors.WaitCursor

        Catch ex As Exception

            WriteLog(ex.ToString)

            If show_error Then

                MessageBox.Show(ex.ToString())

            End If

        End Try

    End Sub

    Sub DefaultCursorSB()

        Try

            System.Windows.Forms.Cursor.Current = curCursor

        Catch ex As Exception

            WriteLog(ex.ToString)

            If show_error Then

                MessageBox.Show(ex.ToString())

            End If

        End Try

    End Sub

    Sub OptimizeMemory()

        Try

            Dim myProcess As System.Diagnostics.Process
            myProcess = System.Diagnostics.Process.GetCurrentProcess()
            ' Trims the working set of the current process; errors are logged, and shown only when
            ' show_error is set.
            SetProcessWorkingSetSize(myProcess.Handle, New IntPtr(-1), New IntPtr(-1))

        Catch ex As Exception

            WriteLog(ex.ToString)

            If show_error Then

                MessageBox.Show(ex.ToString())

            End If

        End Try

    End Sub

    Public Sub fillIconCollection(ByVal i As Int16)

        IconArrayMain.Add("")

    End Sub

    ''' <summary>
    ''' Returns True if StrValue contains any character from Pattern, by turning Pattern into a
    ''' regex character class. "]" and "+" are checked with InStr and removed before the class is
    ''' built. The backslash is escaped, and the other characters are doubled, which is harmless
    ''' inside a class. For example, "\/:*?|&lt;&gt;" becomes "([\\/:*?|&lt;&gt;])", so "a:b"
    ''' matches. An exception is logged and the result stays False.
    ''' </summary>
    Function Checkstring(ByVal StrValue As String, ByVal Pattern As String) As Boolean
        Try
            If (InStr(StrValue, "]") > 0 And InStr(Pattern, "]") > 0) Or (InStr(StrValue, "+") > 0 And InStr(Pattern, "+") > 0) Then
                Checkstring = True
            Else

                Pattern = Pattern.Replace("]", "")
                Pattern = Pattern.Replace("\", "\\")
                Pattern = Pattern.Replace(")", "))")
                Pattern = Pattern.Replace("(", "((")
                Pattern = Pattern.Replace("{", "{{")
                Pattern = Pattern.Replace("}", "}}")
                Pattern = Pattern.Replace("^", "^^")
                Pattern = Pattern.Replace("+", "")
                Pattern = Pattern.Replace("""", """""")
                Pattern = "([" + Pattern + "])"

                Dim oRegEx As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex(Pattern)
                Dim oRegExMatch As System.Text.RegularExpressions.Match = oRegEx.Match(StrValue)
                If oRegExMatch.Success Then
                    Checkstring = True
                Else
                    Checkstring = False
                End If
            End If
        Catch ex As Exception

            WriteLog(ex.ToString)

            If show_error Then

                MessageBox.Show(ex.ToString())

            End If

        End Try

    End Function

    ''' <summary>
    ''' Builds a ResourceManager for the "OpenDialog.messages" resources on each call and returns
    ''' the string for the key. A missing key gives Nothing, as does an exception, which is logged.
    ''' </summary>
    Public Function Message(ByVal tag As String) As String

        Try

            LocRM = New System.Resources.ResourceManager("OpenDialog.messages", GetType(mainModule).Assembly)

            Return LocRM.GetString(tag)

        Catch ex As Exception
            WriteLog(ex.ToString)

            If show_error Then

                MsgBox(ex.ToString())

            End If
        End Try


    End Function

    ''' <summary>
    ''' Reads the inner text of the first element whose name is the lowercased tag, from the
    ''' settings XML under the roaming application data folder. A missing file or element is logged
    ''' and returns Nothing.
    ''' </summary>
    Public Function getXml(ByVal tag As String) As String

        Dim xml_str As String
        Dim xmldoc As New Xml.XmlDocument
        Dim xmlnode As Xml.XmlNodeList

        Dim xml_path As String
        Try

            xml_path = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\MelranexSB.xml"
            xmldoc.Load(xml_path)


            xmlnode = xmldoc.GetElementsByTagName(tag.ToLower(Cl_En))
            xml_str = xmlnode.Item(0).InnerText

            Return xml_str

        Catch ex As Exception
            WriteLog(ex.ToString)

            If show_error Then

                MessageBox.Show(ex.ToString())

            End If
        End Try
    End Function

    ''' <summary>
    ''' Loads the same settings file, replaces the text of the first matching element, and saves the
    ''' file again. For "SHORTCUT" with blnAddremove set, the value is appended after an "@"
    ''' separator instead of replacing the old text.
    ''' </summary>
    Public Sub editXml(ByVal tagname As String, ByVal text As String, Optional ByVal blnAddremove As Boolean = False)

        Dim xmldoc As New Xml.XmlDocument
        Dim xmlnode As Xml.XmlNodeList
        Try

            xmldoc.Load(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\MelranexSB.xml")
            xmlnode = xmldoc.GetElementsByTagName(tagname.ToLower(Cl_En))

            If tagname.ToUpper(Cl_En) = "SHORTCUT" Then
                If blnAddremove = True Then
                    xmlnode.Item(0).InnerText = xmlnode.Item(0).InnerText & "@" & text
                Else
                    xmlnode.Item(0).InnerText = text
                End If
            Else
                xmlnode.Item(0).InnerText = text
            End If

            xmldoc.Save(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\MelranexSB.xml")

        Catch ex As Exception

            WriteLog(ex.ToString)

            If show_error Then

                MessageBox.Show(ex.ToString())

            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads the embedded AppIcon.ico, located by mainModule's namespace, and sets it as the form's
    ''' icon, then trims memory. Any failure is ignored silently.
    ''' </summary>
    Public Sub LoadApplicationIcon(ByVal frm As Form)

        Try
            newImage = New System.Drawing.Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(mainModule), "AppIcon.ico"))
            frm.Icon = newImage
            OptimizeMemory()
        Catch ex As Exception

        End Try

    End Sub

End Module
