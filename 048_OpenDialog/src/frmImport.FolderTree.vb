' Builds the folder-navigation side of the import form. A file-type lookup supplies a
' comma-separated pattern list that drives extension filtering. A drop-down tree dispatches on
' each node's Tag code to fill FileListView, and list items get their icons from a cache. Clicking
' a tree node, or changing the file type (which replays that click), refreshes the list first and
' then updates the location combo, the Up and New buttons and the tree's child nodes. Mouse
' movement moves tree focus to the hovered node, and the methods share form state such as
' StrFilterExt, prvnode, blnfocus, _iconIndex and the icon lists, each catching, logging and
' optionally showing its own errors.
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Management
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors.Repository
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports Shell32
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Security.AccessControl
Imports System.Windows.Forms.ListView
Imports GalbeRio

Partial Public Class frmImport
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Variables"

#End Region

#Region "Function & Sub"
    ''' <summary>
    ''' Builds the two-column table behind lkupFileType. colExt holds a comma-separated pattern list
    ''' used as the lookup's value, and colName holds the localized label shown to the user. The
    ''' chosen row's value becomes StrFilterExt, which FilterExtension splits on commas, so new rows
    ''' must keep the same '*.ext,*.ext' form.
    ''' </summary>
    Private Sub FillDefaultFilterType()
        Dim dtab As New DataTable
        Dim dr As DataRow
        Dim dcExt, dcName As DataColumn
        Try
            dtab.Clear()
            dtab.Columns.Clear()
            dcExt = New DataColumn
            dcName = New DataColumn
            dcExt.ColumnName = "colExt"
            dcName.ColumnName = "colName"
            dtab.Columns.Add(dcExt)
            dtab.Columns.Add(dcName)

            dr = dtab.NewRow
            dr(0) = "*.*"
            dr(1) = My.Resources.Filter_AllFiles
            dtab.Rows.Add(dr)

            dr = dtab.NewRow
            dr(0) = "*.txt"
            dr(1) = My.Resources.Filter_Text
            dtab.Rows.Add(dr)

            dr = dtab.NewRow
            dr(0) = "*.Pdf"
            dr(1) = My.Resources.Filter_PDF
            dtab.Rows.Add(dr)

            dr = dtab.NewRow
            dr(0) = "*.bmp,*.gif,*.jpg,*.jpeg,*.png,*.ico,*.tif,*.tiff"
            dr(1) = My.Resources.Filter_Image
            dtab.Rows.Add(dr)

            dr = dtab.NewRow
            dr(0) = "*.doc,*.xls,*.ppt,*.rtf,*.docx,*.xlsx,*.pptx"
            dr(1) = My.Resources.Fillter_Document
            dtab.Rows.Add(dr)

            dr = dtab.NewRow
            ' The trailing space after *.eml does no harm because FilterExtension trims each
            ' pattern before comparing.
            dr(0) = "*.msg,*.eml "
            dr(1) = My.Resources.Filter_Email
            dtab.Rows.Add(dr)


            dr = dtab.NewRow
            dr(0) = "*.htm,*.html,*.mht,*.mhtml"
            dr(1) = My.Resources.Filter_WebPage
            dtab.Rows.Add(dr)


            lkupFileType.Properties.DataSource = dtab
            lkupFileType.Properties.DisplayMember = dtab.Columns(1).ToString
            lkupFileType.Properties.ValueMember = dtab.Columns(0).ToString
            lkupFileType.Properties.ShowHeader = False
            lkupFileType.Properties.ShowFooter = False
            ' Hiding the text editor means the user can only choose a listed row, not type a
            ' pattern.
            lkupFileType.Properties.TextEditStyle = TextEditStyles.HideTextEditor
            ' Sizing the drop-down to the row count shows all seven entries at once, and added
            ' rows grow it automatically.
            lkupFileType.Properties.DropDownRows = dtab.Rows.Count

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Expands parentNode and focuses the first child whose column-0 text equals strPath, both
    ''' compared in upper case via Cl_En. For example, a child shown as 'docs' matches strPath
    ''' 'DOCS'. If no child matches, tree focus stays where it was.
    ''' </summary>
    Private Sub SetNode(ByVal parentNode As TreeListNode, ByVal strPath As String)
        Try
            Dim childNodes As TreeListNodes
            parentNode.Expanded = True
            childNodes = parentNode.Nodes
            For Each child As TreeListNode In childNodes
                If StrComp(child.GetDisplayText(0).ToString.ToUpper(Cl_En), strPath.ToUpper(Cl_En)) = 0 Then
                    trvDir.SetFocusedNode(child)
                    Exit For
                End If
            Next child
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Picks the list item's icon from a cache where IconArrayMain holds the keys and
    ''' ImageListIcons the images, so a key's position is also used as its image index. .exe and
    ''' .ico files are keyed by full file name because each can carry its own icon, while other
    ''' types share one entry per extension.
    ''' </summary>
    Private Sub FillIconItem(ByRef listitem As ListViewItem, ByVal filename As String)
        Try
            Dim Ext As String
            Ext = Path.GetExtension(filename)
            ' Files with no extension share the "Norvatro" key.
            If Ext = "" Or Ext Is Nothing Then
                Ext = "Norvatro"
            End If

            If (Ext.ToUpper(Cl_En) = ".EXE") Or (Ext.ToUpper(Cl_En) = ".ICO") Then
                _iconIndex = IconArrayMain.IndexOf(filename)
            ElseIf Ext = ".lnk" Then
                _iconIndex = IconArrayMain.IndexOf(filename)
            Else
                _iconIndex = IconArrayMain.IndexOf(Ext)
            End If

            ' On a cache miss the icon is fetched, added to both image lists and its key appended,
            ' keeping key list and image list in step. A change here must append to all three, or
            ' later indexes will point at the wrong image.
            If _iconIndex = -1 Then
                If (Ext.ToUpper(Cl_En) = ".EXE") Or (Ext.ToUpper(Cl_En) = ".ICO") Or (Ext.ToUpper(Cl_En) = ".LNK") Then
                    Dim objimg As Image
                    objimg = GetDefaultIcon(filename)
                    ImageListIcons.Images.Add(objimg)
                    imgMainCol_used.Images.Add(objimg)
                    IconArrayMain.Add(filename)
                    _iconIndex = IconArrayMain.IndexOf(filename)
                Else
                    Dim objimg As Image
                    objimg = GetDefaultIcon(Ext)
                    ImageListIcons.Images.Add(objimg)
                    imgMainCol_used.Images.Add(objimg)
                    IconArrayMain.Add(Ext)
                    _iconIndex = IconArrayMain.IndexOf(Ext)
                    objimg.Dispose()
                End If
            End If
            listitem.ImageIndex = _iconIndex
            _iconIndex = idx

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Rewrites the second entry of the location combo with the given text and image index, then
    ''' selects it. The new item is appended after RemoveAt(1), so it lands at index 1 only when the
    ''' combo held exactly two items beforehand, which SelectedIndex = 1 depends on.
    ''' </summary>
    Private Sub setimage(ByVal strname As String, ByVal intic As Short)
        Try
            DirectoryImageComboBox.Properties.Items.RemoveAt(1)
            DirectoryImageComboBox.Properties.Items.AddRange(New Object() {New ImageComboBoxItem(strname, strname, intic)})
            DirectoryImageComboBox.SelectedIndex = 1
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Registers every image of ImageListIcons by calling fillIconCollection for each index. It
    ''' also adds a blank-text combo item whose value and image index are both that index, so combo
    ''' position, value and image match one to one.
    ''' </summary>
    Private Sub FillDefaultIcon()
        Try
            For i As Short = 0 To Me.ImageListIcons.Images.Count - 1
                fillIconCollection(i)
                iconCombo.Items.AddRange(New Object() {New ImageComboBoxItem("", i, i)})
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the list with a single entry tagged 'MWN', the same Tag the tree click handler
    ''' dispatches on, then lets CreateColumnHeaders set the columns for the 'EN' view.
    ''' </summary>
    Private Sub EntireNetwork()
        Try
            ' ListView.Clear removes columns as well as items, which is why the headers are
            ' rebuilt below.
            FileListView.Clear()
            Dim itm As New ListViewItem(My.Resources.Windows_Network)
            itm.Tag = "MWN"
            FileListView.Items.Add(itm)
            itm.ImageIndex = 9

            CreateColumnHeaders("EN")
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Lists a shell namespace in FileListView: the network root when strnet is empty, otherwise
    ''' the folder at strnet. Items are gathered in itemcol and added in one AddRange between
    ''' BeginUpdate and EndUpdate. Folders are collected in a first pass and files in a second, so
    ''' folders always come first.
    ''' </summary>
    Private Sub mynetwork(Optional ByVal strnet As String = "")
        Dim objShellApp As New Shell32.Shell()
        Dim objFiles As Shell32.Folder
        Dim blnfdr As Boolean
        Dim objMapFiles As Object = Activator.CreateInstance(System.Type.GetTypeFromProgID("Shell.Application"))
        Dim flsize As Integer
        Dim objFil As Shell32.FolderItem
        Dim itm As ListViewItem
        Try

            ' Clear also drops the columns, and the code below re-adds them only when at least one
            ' item was found.
            FileListView.Clear()
            FileListView.BeginUpdate()
            itemcol.Clear()
            WaitCursor()
            If strnet = "" Then
                objFiles = objMapFiles.NameSpace(ShellSpecialFolderConstants.ssfNETWORK)
            Else
                objFiles = objShellApp.NameSpace(strnet)
            End If
            ' An unresolvable namespace shows a message naming the focused node's column 1 value
            ' and leaves the list empty. EndUpdate is called here because the early exit skips the
            ' one at the end of the Try.
            If objFiles Is Nothing Then
                XtraMessageBox.Show(Message("A1") & "' " & trvDir.FocusedNode(1) & "'.", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                FileListView.EndUpdate()
                DefaultCursorSB()
                Exit Sub
            End If
            For Each objFil In objFiles.Items
                If objFil.IsFolder = True Then
                    ' Items whose path contains '::' are left out in both passes.
                    If InStr(objFil.Path, "::", CompareMethod.Text) = 0 Then
                        itm = New ListViewItem(objFil.Name)
                        If objFil.Name = My.Resources.Windows_Entire Then
                            itm.Tag = "EN"
                            _iconIndex = GetIconIDX("EN", "")
                            itm.ImageIndex = _iconIndex
                        ElseIf objFil.Name = My.Resources.Windows_NearMe Then
                            itm.Tag = objFil.Path
                            _iconIndex = idx
                            _iconIndex = GetIconIDX("CMe", "")
                            itm.ImageIndex = _iconIndex
                        Else
                            itm.Tag = objFil.Path
                            ' For folders other than the named entries, the icon depends on where
                            ' the focused tree node sits: its own text, or the node just above it
                            ' in visible order.
                            If trvDir.FocusedNode.GetDisplayText(0) = My.Resources.Windows_NearMe Then
                                itm.ImageIndex = 5
                            ElseIf trvDir.FocusedNode.PrevVisibleNode Is Nothing Then
                                itm.ImageIndex = 16
                            ElseIf trvDir.FocusedNode.PrevVisibleNode.GetDisplayText(0) = My.Resources.Windows_NearMe Then
                                itm.ImageIndex = GetIconIDX("CMe", "")
                            ElseIf trvDir.FocusedNode.PrevVisibleNode.Tag = "MWN" Then
                                itm.ImageIndex = 16
                            ElseIf trvDir.FocusedNode.GetDisplayText(0) = My.Resources.Windows_Places Then
                                itm.ImageIndex = GetIconIDX("MN", "")
                            Else
                                itm.ImageIndex = 0
                            End If
                        End If
                        ' A folder with an empty Type sets blnfdr, which later suppresses the
                        ' Size, Type and Modified columns even though every row still carries
                        ' those sub-items.
                        If objFil.Type = "" Then blnfdr = True
                        ' Every row gets four sub-items in the same order as the file rows below,
                        ' so column positions line up whichever pass added the row.
                        itm.SubItems.Add("")
                        itm.SubItems.Add(objFil.Type)
                        itm.SubItems.Add(objFil.ModifyDate)
                        itm.SubItems.Add("Shell")
                        itemcol.Add(itm)
                    End If
                End If
            Next
            For Each objFil In objFiles.Items
                If objFil.IsFolder = False Then
                    If InStr(objFil.Path, "::", CompareMethod.Text) = 0 Then
                        itm = New ListViewItem(Path.GetFileName(objFil.Path))
                        itm.Tag = objFil.Path
                        ' Size is divided by 1024 and stored in an Integer, so it is rounded, with
                        ' ties going to the even value. For example, 1536 bytes shows as 2 KB and
                        ' 512 bytes as 0 KB.
                        flsize = objFil.Size / 1024
                        itm.SubItems.Add(flsize.ToString & " KB")
                        itm.SubItems.Add(objFil.Type)
                        itm.SubItems.Add(objFil.ModifyDate)
                        itm.SubItems.Add("Shell")
                        FillIconItem(itm, Path.GetFileName(objFil.Path))
                        itemcol.Add(itm)
                    End If
                End If
            Next
            If itemcol.Count > 0 Then
                Me.FileListView.Columns.Add("Name", 200, HorizontalAlignment.Left)
                ' Name is added for any non-empty result, but the other three columns only when no
                ' folder had an empty Type.
                If blnfdr = False Then
                    blnfdr = True
                    Me.FileListView.Columns.Add("Size", 75, HorizontalAlignment.Right)
                    Me.FileListView.Columns.Add("Type", 100, HorizontalAlignment.Left)
                    FileListView.Columns.Add("Modified", 150, HorizontalAlignment.Left)
                End If
            End If
            FileListView.Items.AddRange(itemcol.ToArray)
            FileListView.EndUpdate()
        Catch ex As Exception
            FileListView.EndUpdate()
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        Finally
            ' The Finally restores the cursor and runs OptimizeMemory on every path, including the
            ' early exit.
            DefaultCursorSB()
            OptimizeMemory()
        End Try
    End Sub
    ''' <summary>
    ''' Fills the file list for the focused node, chosen by its Tag code, then adjusts the location
    ''' combo, the Up and New buttons and the tree. Each branch refreshes the list before touching
    ''' the tree. Branches that call DelNodes first move focus to the first node and afterwards
    ''' restore the saved node, so DelNodes runs from the top while the user's selection is kept.
    ''' </summary>
    Private Sub trvdir_Click(sender As System.Object, e As System.EventArgs) Handles trvDir.Click
        Dim spath As String
        Dim itm As TreeListNode
        Try
            ' Hiding the tree closes the drop-down as soon as a node is chosen;
            ' DirectoryImageComboBox_Click shows it again.
            trvDir.Visible = False
            strnamepath = trvDir.FocusedNode.Tag.ToString
            itm = trvDir.FocusedNode
            ' prvnode remembers the last chosen node whose column 1 is not 'A:\', so the level-2
            ' branch below has somewhere to return focus when Childfolder sets blnfloppy.
            If Not trvDir.FocusedNode Is prvnode Then
                If Not trvDir.FocusedNode(1) = "A:\" Then prvnode = trvDir.FocusedNode
            End If


            WaitCursor()
            btnOk.Enabled = False

            Select Case trvDir.FocusedNode.Tag.ToString()
                Case "DT"

                    DesktopFolder()
                    _iconIndex = GetIconIDX("DT", "")
                    setimage(My.Resources.Windows_Desktop, _iconIndex)
                    Dim itm1 As TreeListNode
                    itm1 = trvDir.FocusedNode
                    Dim x As Integer
                    ' Among the children not tagged 'MC', only the first one that has children
                    ' loses its first child node, and the loop stops there.
                    For x = 0 To trvDir.FocusedNode.Nodes.Count - 1
                        If trvDir.FocusedNode.Nodes(x).Tag <> "MC" Then
                            If trvDir.FocusedNode.Nodes(x).HasChildren = True Then
                                If trvDir.FocusedNode.Nodes(x).Nodes.Count > 0 Then
                                    trvDir.DeleteNode(trvDir.FocusedNode.Nodes(x).Nodes(0))
                                End If
                                Exit For
                            End If
                        End If
                    Next
                    trvDir.SetFocusedNode(itm1)

                    btnUp.Enabled = False
                    btnNew.Enabled = True

                Case "MC"
                    If trvDir.FocusedNode.Level = 1 Then
                        fillmycomputer()
                        btnUp.Enabled = True
                        btnNew.Enabled = False

                        _iconIndex = GetIconIDX("MC", "")
                        setimage(My.Resources.Windows_MyComputer, _iconIndex)

                        trvDir.SetFocusedNode(trvDir.MoveFirst)
                        DelNodes()
                        trvDir.SetFocusedNode(itm)
                    ElseIf trvDir.FocusedNode.Level = 2 Then
                        Childfolder(trvDir.FocusedNode(1).ToString)
                        ' When Childfolder sets blnfloppy, the listing is abandoned. Focus returns
                        ' to prvnode, or to the root if none was stored, and the buttons and combo
                        ' keep their previous state.
                        If blnfloppy = True Then
                            blnfloppy = False
                            If prvnode Is Nothing Then
                                trvDir.SetFocusedNode(trvDir.FocusedNode.RootNode)
                            Else
                                trvDir.SetFocusedNode(prvnode)
                            End If
                            DefaultCursorSB()
                            Exit Sub
                        End If
                        btnUp.Enabled = True
                        btnNew.Enabled = True

                        _iconIndex = GetIconIDX("DRV", "")
                        setimage(trvDir.FocusedNode(1).ToString, _iconIndex)
                        trvDir.SetFocusedNode(trvDir.MoveFirst)
                        DelNodes()
                        trvDir.SetFocusedNode(itm)
                        ' For a drive, strnamepath is replaced by its column 1 text instead of the
                        ' Tag stored at the start.
                        strnamepath = trvDir.FocusedNode(1).ToString
                    End If
                Case "MN" 'mynetwork
                    mynetwork("")
                    btnUp.Enabled = True
                    btnNew.Enabled = False
                    _iconIndex = GetIconIDX("MN", "")
                    setimage(My.Resources.Windows_Places, _iconIndex)

                    If trvDir.FocusedNode.HasChildren = True Then
                        If trvDir.FocusedNode.Nodes.Count > 0 Then
                            trvDir.DeleteNode(trvDir.FocusedNode.Nodes(0))
                        End If
                    End If
                    itm = trvDir.FocusedNode
                    DelNodes()
                    trvDir.SetFocusedNode(itm)
                Case "MWN" 'Microsoft Network
                    If trvDir.FocusedNode.GetDisplayText(0) = My.Resources.Windows_Network Then
                        btnNew.Enabled = False
                        btnUp.Enabled = True
                        ' FillNetworkList gets True only for the node whose text is the network
                        ' title, and False for other 'MWN' nodes; both show combo image 16.
                        FillNetworkList(gridList, True)
                        setimage(My.Resources.Windows_Network, 16)
                        If trvDir.FocusedNode.HasChildren = True Then
                            If trvDir.FocusedNode.Nodes.Count > 0 Then
                                trvDir.DeleteNode(trvDir.FocusedNode.Nodes(0))
                            End If
                        End If
                    Else
                        FillNetworkList(gridList, False)
                        setimage(trvDir.FocusedNode.GetDisplayText(0), 16)
                        If trvDir.FocusedNode.HasChildren = True Then
                            If trvDir.FocusedNode.Nodes.Count > 0 Then
                                trvDir.DeleteNode(trvDir.FocusedNode.Nodes(0))
                            End If
                        End If
                        btnNew.Enabled = False
                        btnUp.Enabled = True
                    End If
                Case "MD"
                    Childfolder(trvDir.FocusedNode(1).ToString)

                    btnUp.Enabled = True
                    btnNew.Enabled = True
                    _iconIndex = GetIconIDX("MD", "")
                    setimage(trvDir.FocusedNode.GetValue(0), _iconIndex)
                    If trvDir.FocusedNode.HasChildren = True Then
                        If trvDir.FocusedNode.Nodes.Count > 0 Then
                            trvDir.DeleteNode(trvDir.FocusedNode.Nodes(0))
                        End If
                    End If
                    itm = trvDir.FocusedNode
                    DelNodes()
                    trvDir.SetFocusedNode(itm)
                Case Else
                    If trvDir.FocusedNode.GetDisplayText(0) = My.Resources.Windows_Entire Then

                        EntireNetwork()
                        If trvDir.FocusedNode.HasChildren = True Then
                            If trvDir.FocusedNode.Nodes.Count > 0 Then
                                trvDir.DeleteNode(trvDir.FocusedNode.Nodes(0))
                            End If
                        End If
                        setimage(My.Resources.Windows_Entire, 8)

                        btnNew.Enabled = False
                        btnUp.Enabled = True

                    ElseIf trvDir.FocusedNode.GetDisplayText(2) = "Shell" Then
                        mynetwork(trvDir.FocusedNode.Tag)
                        setimage(trvDir.FocusedNode.GetDisplayText(0), trvDir.FocusedNode.StateImageIndex)
                        If trvDir.FocusedNode.HasChildren = True Then
                            If trvDir.FocusedNode.Nodes.Count > 0 Then
                                trvDir.DeleteNode(trvDir.FocusedNode.Nodes(0))
                            End If
                        End If

                        btnNew.Enabled = True
                        btnUp.Enabled = True
                    Else
                        Dim itmx As TreeListNode
                        itmx = trvDir.FocusedNode

                        ' Ordinary folders drop their existing child nodes before being listed
                        ' again.
                        itmx.Nodes.Clear()
                        trvDir.SetFocusedNode(itmx)
                        spath = trvDir.FocusedNode.Tag.ToString
                        ' The combo shows the last path segment, so Tag 'C:\Data\Reports' gives
                        ' 'Reports'. A Tag ending in a separator, such as 'D:\', gives an empty
                        ' string, and the node's column 0 value is used instead.
                        spath = spath.Substring(spath.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                        _iconIndex = GetIconIDX("FD", "")
                        If spath = "" Then
                            setimage(trvDir.FocusedNode.GetValue(0), _iconIndex)
                        Else
                            setimage(spath, _iconIndex)
                        End If
                        Childfolder(trvDir.FocusedNode(1).ToString)

                        btnUp.Enabled = True
                    End If

            End Select

            ' blnfocus is set by mouse movement over the tree, so Node1 records the clicked node
            ' only when the click followed hovering.
            If blnfocus = True Then
                blnfocus = False
                Node1 = trvDir.FocusedNode

            End If
            trvDir.TopVisibleNodeIndex = 1

            ' A new comparer on column 0, ascending, is installed after every refresh, so the list
            ' is re-sorted by name each time.
            FileListView.ListViewItemSorter = New ListViewComparer(0, SortOrder.Ascending)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        Finally
            DefaultCursorSB()
            OptimizeMemory()
        End Try
    End Sub
    ''' <summary>
    ''' Moves tree focus to whichever node is under the pointer and sets blnfocus, ignoring
    ''' positions over no node. The click handler reads FocusedNode, so this hover tracking decides
    ''' which node a click acts on. strNewFolderPath is cleared on every move, even when no node is
    ''' hit.
    ''' </summary>
    Private Sub trvDir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trvDir.MouseMove
        Try
            strNewFolderPath = ""
            If (trvDir.CalcHitInfo(New Point(e.X, e.Y)).Node Is Nothing) Then Return
            trvDir.FocusedNode = trvDir.CalcHitInfo(New Point(e.X, e.Y)).Node
            blnfocus = True

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Toggles the tree drop-down and expands all its nodes each time, whether it is being shown or
    ''' hidden.
    ''' </summary>
    Private Sub DirectoryImageComboBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DirectoryImageComboBox.Click
        Try
            If trvDir.Visible = False Then
                trvDir.Visible = True
            Else
                trvDir.Visible = False
            End If
            trvDir.ExpandAll()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when fname's extension appears in the comma-separated StrFilterExt, and False
    ''' for 'lnk' extensions or no match. The extension is everything after the last dot. A name
    ''' with no dot yields the whole name, which matches only if the filter is '*.*' or the name
    ''' equals a listed extension.
    ''' </summary>
    Private Function FilterExtension(ByVal fname As String) As Boolean

        Dim ext As String
        Try
            ext = fname.Substring(fname.LastIndexOf(".") + 1)
            If ext = "lnk" Then
                Return False
            End If
            ' A filter whose last pattern ends in '*' forces ext to '*'. With StrFilterExt '*.*'
            ' the last segment is '*', so '*.*' is compared with '*.*' and every name not ending
            ' in 'lnk' passes.
            If StrFilterExt.Substring(StrFilterExt.LastIndexOf(".") + 1).ToUpper(Cl_En) = "*" Then ext = "*"

            ' Matching is a case-insensitive comparison against each pattern in the comma list. For
            ' example, "report.PDF" gives "PDF", which matches "*.Pdf", so the file passes.
            For Each pattern As String In StrFilterExt.Split(","c)
                If pattern.Trim().ToUpper(Cl_En) = ("*." & ext).ToUpper(Cl_En) Then Return True
            Next
            Return False
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try


    End Function
    Private Sub FillFileType()
        Dim fileTypeMarked() As String = {My.Resources.Filter_AllFiles, My.Resources.Filter_Image}
    End Sub
    ''' <summary>
    ''' Stores the chosen row's pattern list in StrFilterExt and replays the tree click, so the
    ''' focused folder is listed again under the new filter. Before any node is focused, only the
    ''' filter is stored.
    ''' </summary>
    Private Sub lkupFileType_EditValueChanged(sender As Object, e As EventArgs) Handles lkupFileType.EditValueChanged
        Try
            Dim dro As DataRowView

            dro = lkupFileType.Properties.GetDataSourceRowByKeyValue(Me.lkupFileType.EditValue)
            StrFilterExt = dro.Item(0).ToString

            If Not trvDir.FocusedNode Is Nothing Then
                trvdir_Click(sender, e)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region


End Class
