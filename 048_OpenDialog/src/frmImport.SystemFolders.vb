' Builds an Explorer-like browser inside the import dialog, with folders in the tree trvDir and
' their contents in FileListView. InitSystem fills the tree once: a Desktop root with My Computer
' and its drives, Network, My Documents and the desktop subfolders. Each tree node keeps a code or
' path in Tag and a path or shell identifier in Item(1). The list fillers (DesktopFolder,
' Childfolder, fillmycomputer) clear the list, collect rows in the shared itemcol, add columns
' through CreateColumnHeaders and then add all rows in one AddRange. btnOk_Click reads the row
' tags into strPath and the focused node into strNewDefaultLoc. Most methods log errors with
' WriteLog and restore the cursor in Finally.
Imports System.IO
Imports System.ComponentModel
Imports DevExpress.XtraTreeList.Nodes
Imports System.Drawing.Color
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Runtime.InteropServices
Imports System.Management
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain
Imports Shell32

Partial Public Class frmImport
    Inherits XtraForm

    ''' <summary>
    ''' Does nothing unless a row is selected. Each selected row adds one entry to strPath, and
    ''' DialogResult is set only after the loop finishes. Finally restores the cursor even on the
    ''' early Return below.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Try
            If FileListView.SelectedItems.Count > 0 Then
                WaitCursor()
                Dim strSelected As String
                For i As Integer = 0 To FileListView.SelectedItems.Count - 1
                    ' A freshly created folder, whose tag equals strNewFolderName, gets strdrname
                    ' prefixed to form its path. The flag is cleared, so only the first matching
                    ' row is handled this way.
                    If blnNewFolderCreated And Not blnEditLable And strNewFolderName = FileListView.SelectedItems(i).Tag.ToString Then
                        blnNewFolderCreated = False
                        strSelected = strdrname & FileListView.SelectedItems(i).Tag.ToString
                    ElseIf blnEditLable Then
                        ' After a label edit the tag is used unchanged and the edit flag is reset
                        ' for later clicks.
                        blnEditLable = False
                        strSelected = FileListView.SelectedItems(i).Tag.ToString
                    Else
                        strSelected = FileListView.SelectedItems(i).Tag.ToString
                    End If

                    'check that the floppy drive is ready
                    Try
                        ' Only "A:\" is probed, since listing it throws when no disk is present.
                        ' That shows message "A2" and leaves without setting DialogResult. Paths
                        ' added in earlier iterations stay in strPath.
                        If strSelected = "A:\" Then
                            Directory.GetDirectories(strSelected)
                        End If
                    Catch ex As Exception
                        XtraMessageBox.Show(mainModule.Message("A2"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        DefaultCursorSB()
                        Return
                    End Try

                    ' The My Documents row has the code "MD" as its tag. Its real path is sub-item
                    ' 4 (text, "", "System Folder", "", path, as built in DesktopFolder). Other
                    ' code tags such as "MC" or "MN" pass through unchanged.
                    If strSelected = "MD" Then
                        strSelected = FileListView.SelectedItems(i).SubItems(4).Text
                    End If
                    strPath.Add(strSelected)
                Next

                'remember the focused folder as new default location
                If trvDir.FocusedNode.Item(2) IsNot Nothing Then
                    ' Nodes marked "Shell" in column 2 map to the Desktop path. Every other node
                    ' uses the path in column 1, which for My Computer or Network is a shell
                    ' identifier string.
                    If trvDir.FocusedNode.Item(2).ToString = "Shell" Then
                        strNewDefaultLoc = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                    Else
                        strNewDefaultLoc = trvDir.FocusedNode.Item(1).ToString
                    End If
                Else
                    strNewDefaultLoc = trvDir.FocusedNode.Item(1).ToString
                End If
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            ' Errors are logged, and shown only when show_error is True. The dialog result stays
            ' unset, so the form remains open.
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
        Finally
            Call DefaultCursorSB() : Call OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Records PrevItemNo for the row under the pointer. A non-zero ItemNo is copied over.
    ''' Otherwise the row index is stored only if the tag has text after its last separator:
    ''' "C:\Data\a.txt" gives "a.txt" and is stored, while "C:\" gives "" and is not.
    ''' </summary>
    Private Sub FileListView_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles FileListView.MouseDown
        Try
            If FileListView.GetItemAt(e.X, e.Y) IsNot Nothing Then
                If ItemNo <> 0 Then
                    PrevItemNo = ItemNo
                ElseIf Len(FileListView.GetItemAt(e.X, e.Y).Tag.ToString.Substring(FileListView.GetItemAt(e.X, e.Y).Tag.ToString.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)) > 0 Then
                    PrevItemNo = CShort(FileListView.GetItemAt(e.X, e.Y).Index)
                End If
            End If

            'system folders can not be selected
            If trvDir.FocusedNode.Tag = "MN" Or trvDir.FocusedNode.Tag = "MC" Or trvDir.FocusedNode.Tag = "MWN" Or trvDir.FocusedNode.Tag = "EN" Then
                btnOk.Enabled = False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Hides the directory tree when the path box is clicked; the file-type lookup does the same
    ''' below.
    ''' </summary>
    Private Sub txtPath_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txtPath.Click
        trvDir.Visible = False
    End Sub

    Private Sub lkupFileType_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lkupFileType.Click
        trvDir.Visible = False
    End Sub

#Region " System Folder "


    ''' <summary>
    ''' Display the Deskop Forder Structure in RefTreeview control Like Windows Explorer
    ''' </summary>
    Private Sub InitSystem()
        ' Must run before any list filler that depends on the tree. It also sets the Desktop node
        ' as the focused default.
        Try
            WaitCursor()

            ' All nodes are appended between BeginUnboundLoad and EndUnboundLoad, so the tree is
            ' refreshed once.
            trvDir.BeginUnboundLoad()

            'creating node Desktop Folder
            _iconIndex = GetIconIDX("DT", "")
            ' Parent id -1 makes Desktop a root node. Column 0 holds the display text, the icon
            ' index is passed last, and Item(1) stores the path that other methods read.
            Node = trvDir.AppendNode(New Object() {My.Resources.Windows_Desktop}, -1, -1, -1, _iconIndex)
            Node.Tag = "DT"
            ' HasChildren shows an expand button before any child is loaded.
            Node.HasChildren = True
            Node.Item(1) = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

            'default location
            trvDir.SetFocusedNode(Node)

            'creating node My Computer
            _iconIndex = idx
            _iconIndex = GetIconIDX("MC", "")
            Dim ndc As TreeListNode
            ndc = trvDir.AppendNode(New Object() {My.Resources.Windows_MyComputer}, Node.Id, -1, -1, _iconIndex)
            ndc.Tag = "MC"
            ndc.HasChildren = True
            ' Item(1) here is a shell identifier string rather than a file-system path.
            ndc.Item(1) = "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}"
            ' Drives are appended at once. ndMyComp keeps the node so other form code can reach
            ' it.
            InitMycomputer(ndc)
            ndMyComp = ndc

            'Creating node My Network Place
            _iconIndex = idx
            _iconIndex = GetIconIDX("MN", "")
            ndc = trvDir.AppendNode(New Object() {My.Resources.Windows_Places}, Node.Id, -1, -1, _iconIndex)
            ndc.Tag = "MN"
            ndc.HasChildren = True
            ' As with My Computer, this node stores a shell identifier, not a directory.
            ndc.Item(1) = "::{208D2C60-3AEA-1069-A2D7-08002B30309D}"
            ndMyNetwork = ndc

            'Creating Node My Documents
            _iconIndex = idx
            _iconIndex = GetIconIDX("MD", "")
            If Environment.OSVersion.ToString = "Microsoft Windows NT 6.0.6000.0" Then
                Dim temp As String
                temp = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                temp = temp.Substring(0, temp.LastIndexOf("\"))
                ndc = trvDir.AppendNode(New Object() {temp.Substring(temp.LastIndexOf("\") + 1)}, Node.Id, -1, -1, _iconIndex)
                ndc.Item(1) = temp
            Else
                ndc = trvDir.AppendNode(New Object() {My.Resources.Windows_MyDocument}, Node.Id, -1, -1, _iconIndex)
                ndc.Item(1) = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            End If

            ndc.Tag = "MD"
            ndc.HasChildren = True
            ' Node is the Desktop root (level 0), so its subfolders are read from Item(1). They
            ' are appended after the three system nodes.
            IntiDesktopFolder(Node)

            ndMyDoc = ndc

            trvDir.EndUnboundLoad()
        Catch ex As Exception
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
        Finally
            Call DefaultCursorSB() : Call OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Display largue Icon to list the media view in Desktop Folder
    ''' </summary>
    Private Sub DesktopFolder()
        ' Builds the desktop view: the My Documents, My Computer and Network rows first, then the
        ' desktop folders, then the files accepted by FilterExtension.
        Dim strItem As List(Of String), strFiles As List(Of String), strDesktopPath As String, Strtype As String, FileSize As Integer
        strItem = New List(Of String)
        strFiles = New List(Of String)
        Dim separator As String = ""  'for My Documents
        Dim itm_, itmComp, itmNetwork As ListViewItem
        Try
            WaitCursor()

            ' ListView.Clear also removes the columns, so CreateColumnHeaders must be called again
            ' before rows are shown.
            FileListView.Clear()
            FileListView.BeginUpdate()
            itemcol.Clear()

            'create "My Documents" item
            If Environment.OSVersion.ToString = "Microsoft Windows NT 6.0.6000.0" Then
                separator = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                separator = separator.Substring(0, separator.LastIndexOf("\"))
                itm_ = New ListViewItem(separator.Substring(separator.LastIndexOf("\") + 1))
            Else
                itm_ = New ListViewItem(My.Resources.Windows_MyDocument)
            End If

            _iconIndex = GetIconIDX("MD", "")
            itm_.ImageIndex = _iconIndex
            itm_.Tag = "MD"
            ' The sub-items follow the "FD" column order: Size, Type, Modified. The extra fifth
            ' sub-item holds the path that btnOk_Click reads for "MD".
            itm_.SubItems.Add(("")) : itm_.SubItems.Add(("System Folder"))
            itm_.SubItems.Add(("")) : 'setting for last write time
            If Environment.OSVersion.ToString = "Microsoft Windows NT 6.0.6000.0" Then
                itm_.SubItems.Add(separator)
            Else
                itm_.SubItems.Add(Environment.GetFolderPath(Environment.SpecialFolder.Personal))
            End If
            itemcol.Add(itm_)

            'create "My Computer" item
            _iconIndex = GetIconIDX("MC", "")
            itmComp = New ListViewItem(My.Resources.Windows_MyComputer)
            itmComp.ImageIndex = _iconIndex
            itmComp.Tag = "MC"
            itmComp.SubItems.Add(("")) : itmComp.SubItems.Add(("System Folder"))
            ' The My Computer row gets four sub-items, the same count as the My Documents row.
            itmComp.SubItems.Add(("")) : itmComp.SubItems.Add(("")) : 'setting free,total size & last write time
            itemcol.Add(itmComp)

            'create "My Network Place" item
            _iconIndex = GetIconIDX("MN", "")
            itmNetwork = New ListViewItem(My.Resources.Windows_Places)
            itmNetwork.ImageIndex = _iconIndex
            itmNetwork.Tag = "MN"
            itmNetwork.SubItems.Add(("")) : itmNetwork.SubItems.Add(("System Folder"))
            itmNetwork.SubItems.Add(("")) 'setting size & last write time
            itemcol.Add(itmNetwork)

            'get deskop folder path
            strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

            ' Directories are read before files, so folders are listed first. If the desktop
            ' cannot be read, the Catch below logs the error and the list stays cleared.
            strItem.AddRange(Directory.GetDirectories(strDesktopPath))
            strFiles.AddRange(Directory.GetFiles(strDesktopPath))
            Dim itm As ListViewItem, strname As String, strDesktopname As String, flSize As FileInfo
            'get icon for folder
            _iconIndex = GetIconIDX("FD", "")
            ' The folder icon is looked up once before the loop and shared by every folder row.
            For Each strDesktopname In strItem
                itm = New ListViewItem(strDesktopname.Substring(strDesktopname.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1))
                itm.Tag = strDesktopname
                itm.SubItems.Add("") : itm.SubItems.Add("File Folder")  'setting type herw 
                itm.SubItems.Add(Directory.GetCreationTime(strDesktopname).ToString)
                itm.ImageIndex = _iconIndex

                itemcol.Add(itm)
            Next

            For Each strflname As String In strFiles
                strname = strflname.Substring(strflname.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)

                ' Only files are filtered by FilterExtension; every desktop folder is shown.
                If FilterExtension(strname) = True Then
                    itm = New ListViewItem(strname)
                    itm.Tag = strflname
                    flSize = New FileInfo(strflname)
                    ' Divides by 1024 and lets CInt round to even. 1536 bytes gives 1.5, shown as
                    ' 2 KB. 512 bytes gives 0.5, which rounds to 0 and is then raised to 1 KB, as
                    ' is a zero-byte file.
                    FileSize = CInt(flSize.Length / 1024)
                    If FileSize = 0 Then FileSize = 1
                    itm.SubItems.Add(FileSize.ToString & " KB")
                    'get file extension
                    If strflname.LastIndexOf(".") > strflname.LastIndexOf(IO.Path.DirectorySeparatorChar) Then
                        Strtype = GetExtensionInfo(strflname.Substring(strflname.LastIndexOf(".")))
                        itm.SubItems.Add(Strtype)
                    Else
                        itm.SubItems.Add("File")
                    End If
                    itm.SubItems.Add(flSize.CreationTime.ToString) 'CreationTime 
                    ' FillIconItem assigns the icon from the file's full path, unlike folders,
                    ' which share one icon.
                    FillIconItem(itm, flSize.FullName)
                    itemcol.Add(itm)
                End If
            Next


            Dim imgls As New ImageList
            CreateColumnHeaders("FD")
            ' All rows are added in one AddRange inside BeginUpdate/EndUpdate.
            FileListView.Items.AddRange(itemcol.ToArray)
            FileListView.EndUpdate()
        Catch ex As Exception
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
        Finally
            Call DefaultCursorSB() : Call OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' To Display the File and Folder item in List view control Like windows Explorer
    ''' </summary>
    Private Sub Childfolder(ByVal strflname As String)
        ' Lists one directory in the "FD" layout and returns at once if passed the My Computer
        ' caption. Both directory reads happen before the list is cleared, so a read failure
        ' leaves the previous listing on screen.
        Dim strItem As ArrayList = New ArrayList
        Dim strFiles As ArrayList = New ArrayList
        Dim Strtype As String, FileSize As Integer
        Try
            'if check Mycomputer then return Sub
            If strflname = My.Resources.Windows_MyComputer Then Return
            strItem.AddRange(Directory.GetDirectories(strflname))
            strFiles.AddRange(Directory.GetFiles(strflname))
            FileListView.Clear()
            FileListView.BeginUpdate()
            itemcol.Clear()
            WaitCursor()
            Dim itm As ListViewItem
            _iconIndex = GetIconIDX("FD", "")
            ' The folder icon is fetched once and reused for every row in this directory.
            For Each strname As String In strItem

                'sometime read only.hidden folder create security problem rise run time error
                If GetAttr(strname) <> (FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.Directory) _
                    And GetAttr(strname) <> (FileAttribute.Hidden Or FileAttribute.System Or FileAttribute.Directory) _
                    And GetAttr(strname) <> (FileAttribute.Hidden Or FileAttribute.Directory) Then
                    itm = New ListViewItem(strname.Substring(strname.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1))
                    itm.ImageIndex = _iconIndex
                    itm.Tag = strname
                    itm.SubItems.Add("") : itm.SubItems.Add("File Folder")  'setting type herw 
                    itm.SubItems.Add(Directory.GetCreationTime(strname).ToString)
                    itemcol.Add(itm)
                End If
            Next

            For Each strflname1 As String In strFiles
                ' Only files whose attributes are exactly System are skipped; System|Archive is
                ' still listed.
                If GetAttr(strflname1) = FileAttribute.System Then Continue For
                ' Strtype first holds the file name, then is reused for the type text.
                Strtype = strflname1.Substring(strflname1.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                If FilterExtension(Strtype) = True Then
                    itm = New ListViewItem(Strtype)
                    itm.Tag = strflname1
                    Dim ff As New FileInfo(strflname1)
                    FileSize = CInt(ff.Length / 1024)
                    If FileSize = 0 Then FileSize = 1
                    itm.SubItems.Add(FileSize.ToString & " KB")
                    'get file extension
                    If strflname1.LastIndexOf(".") > strflname1.LastIndexOf(IO.Path.DirectorySeparatorChar) Then
                        Strtype = GetExtensionInfo(strflname1.Substring(strflname1.LastIndexOf(".")))
                        itm.SubItems.Add(Strtype)
                    Else
                        itm.SubItems.Add("File")
                    End If
                    itm.SubItems.Add(ff.CreationTime.ToString) 'CreationTime
                    FillIconItem(itm, ff.FullName)
                    itemcol.Add(itm)
                End If
            Next

            CreateColumnHeaders("FD")
            FileListView.Items.AddRange(itemcol.ToArray)
            FileListView.EndUpdate()

        Catch ex As Exception
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
            ' Any failure, not only a missing disk, sets blnfloppy.
            blnfloppy = True
        Finally
            Call DefaultCursorSB() : Call OptimizeMemory()
        End Try
    End Sub

#End Region


#Region " My Computer "

    ''' <summary>
    ''' To display the Disk items of mycomputer in List View Control Like Windows Explorer 
    ''' </summary>
    Private Sub fillmycomputer()
        ' Shows one row per logical drive in the "DR" layout: name, type, total size and free
        ' space. Each drive is read from WMI.
        Dim strItem As String(), dsk As ManagementObject, dsktype As String

        Try
            WaitCursor()

            strItem = Directory.GetLogicalDrives()

            FileListView.Clear()
            FileListView.BeginUpdate()
            itemcol.Clear()

            Dim x As Short
            For x = 0 To strItem.Length - 1
                ' Substring(0, 2) turns "C:\" into the device id "C:" for the win32_logicaldisk
                ' query.
                dsk = New ManagementObject("win32_logicaldisk.deviceid='" & strItem(x).Substring(0, 2) & "'")
                dsk.Get()
                ' Values 2 to 6 map to the resource labels below. Any other value adds no type
                ' sub-item, so the size values that follow land one column earlier.
                dsktype = dsk("DriveType").ToString()
                Dim lstH As New ListViewItem(strItem(x))
                _iconIndex = GetIconIDX("DRV", "")
                'setting disk icon
                lstH.ImageIndex = _iconIndex
                'setting disk type
                If dsktype = 2 Then
                    lstH.SubItems.Add(My.Resources.Removable_Disk)
                ElseIf dsktype = 3 Then
                    lstH.SubItems.Add(My.Resources.Local_Disk)
                ElseIf dsktype = 4 Then
                    lstH.SubItems.Add(My.Resources.Network_Drive)
                ElseIf dsktype = 5 Then
                    lstH.SubItems.Add(My.Resources.Compact_Disk)
                ElseIf dsktype = 6 Then
                    lstH.SubItems.Add(My.Resources.RAM_Disk)
                End If
                'setting diskname & path of disk
                lstH.Tag = strItem(x)

                'setting total size of drive
                lstH.SubItems.Add(Math.Round(CLng(CULng(dsk("SIZE")).ToString) / (1024 ^ 3), 2).ToString & "  GB")
                lstH.SubItems.Add(Math.Round(CLng(CULng(dsk("FREESPACE")).ToString) / (1024 ^ 3), 2).ToString & "  GB")

                ' Each management object is disposed inside the loop, after its values have been
                ' read.
                dsk.Dispose()
                itemcol.Add(lstH)
            Next

            ' The "DR" columns match the sub-item order: Name, Type, Total, Free.
            CreateColumnHeaders("DR")
            FileListView.Items.AddRange(itemcol.ToArray)
            FileListView.EndUpdate()

        Catch ex As Exception
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
        Finally
            Call DefaultCursorSB() : Call OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Purpose is to create blank Column header for Refgroup and List view FD for Folder 
    ''' </summary>
    Private Sub CreateColumnHeaders(ByVal strFlag As String)
        ' Only appends columns and never removes existing ones, so callers clear the list first.
        ' "FD" adds four columns, "EN" one and "DR" four. An unknown flag adds none.
        Try
            Select Case strFlag
                Case "FD"
                    FileListView.Columns.Add(My.Resources.Col_Name, 200, (HorizontalAlignment.Left))
                    FileListView.Columns.Add(My.Resources.Col_Size, 75, (HorizontalAlignment.Right))
                    FileListView.Columns.Add(My.Resources.Col_Type, 100, (HorizontalAlignment.Left))
                    FileListView.Columns.Add(My.Resources.Col_Modified, 150, (HorizontalAlignment.Left))

                Case "EN"
                    FileListView.Columns.Add(My.Resources.Col_Name, 200, (HorizontalAlignment.Left))

                Case "DR"
                    FileListView.Columns.Add(My.Resources.Col_Name, 200, (HorizontalAlignment.Left))
                    FileListView.Columns.Add(My.Resources.Col_Type, 100, (HorizontalAlignment.Left))
                    FileListView.Columns.Add(My.Resources.Col_TotalSize, 100, (HorizontalAlignment.Left))
                    FileListView.Columns.Add(My.Resources.Col_FreeSize, 100, (HorizontalAlignment.Left))
            End Select
        Catch ex As Exception
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

#End Region


#Region " Windows And MyComputer "

    ''' <summary>
    ''' purpose of this function is to display file and folder information in My Computer Forder. if it is disk drive then return
    ''' </summary>
    Private Sub fillMycomputerFolder(ByVal strpath As String)
        ' Lists directories, then files, of strpath, with the full path as text, tag and sub-item.
        ' Rows are added one at a time and no columns are created here.
        Dim strItem As ArrayList = New ArrayList
        Try
            strItem.AddRange(Directory.GetDirectories(strpath))
            strItem.AddRange(Directory.GetFiles(strpath))
            FileListView.Clear()
            WaitCursor()

            For Each strname As String In strItem
                Dim itm As ListViewItem
                itm = New ListViewItem(strname)
                itm.Tag = strname
                itm.SubItems.Add(strname)
                FileListView.Items.Add(itm)
            Next
        Catch ex As Exception
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
        Finally
            Call DefaultCursorSB() : Call OptimizeMemory()
        End Try
    End Sub

#End Region

#Region " TreeView Directory Structure "

    ''' <summary>
    ''' To add Folder in tvwRef control for Desktop Structure
    ''' </summary>
    Public Sub IntiDesktopFolder(ByVal dtfnode As TreeListNode)
        ' A level 1 node lists the Desktop directory. Any other node lists the path in its
        ' Item(1). Children keep their full path in both Tag and Item(1), and HasChildren is not
        ' set on them.
        Try
            Dim subFolders As String()
            If dtfnode.Level = 1 Then
                subFolders = Directory.GetDirectories(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
            Else
                subFolders = Directory.GetDirectories(dtfnode.Item(1))
            End If

            trvDir.BeginUnboundLoad()
            WaitCursor()
            _iconIndex = GetIconIDX("FD", "")
            ' Each child shows only the last path segment; "C:\Desk\Work" appears as "Work".
            For Each strname As String In subFolders
                Dim nd As TreeListNode
                nd = trvDir.AppendNode(New Object() {strname.Substring(strname.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)}, dtfnode.Id, -1, -1, _iconIndex)
                nd.Tag = strname
                nd.Item(1) = strname
            Next
            trvDir.EndUnboundLoad()
        Catch ex As Exception
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
        Finally
            Call DefaultCursorSB() : Call OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' To add Disk Drive inside My Computer Folder with RefTreeview Control
    ''' </summary>
    Public Sub InitMycomputer(ByVal mcnode As TreeListNode)
        ' Adds one node per logical drive under mcnode, with the root path in Item(1), such as
        ' "C:\". Each drive is tagged "MC" like its parent, so Tag alone does not tell a drive
        ' from My Computer.
        Dim drives As String()
        Dim index As Integer
        Try
            trvDir.BeginUnboundLoad()
            WaitCursor()
            drives = Directory.GetLogicalDrives()
            For Each drivename In drives
                _iconIndex = GetIconIDX("DRV", "")
                Dim nd As TreeListNode
                nd = trvDir.AppendNode(New Object() {drivename}, mcnode.Id, -1, -1, _iconIndex)
                ' Drives get an expand button before any folder under them is loaded.
                nd.HasChildren = True
                nd.Tag = "MC"
                nd.Item(1) = drivename
                index += 1
            Next
            trvDir.EndUnboundLoad()
        Catch ex As Exception
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
        Finally
            Call DefaultCursorSB() : Call OptimizeMemory()
        End Try
    End Sub

#End Region


End Class
