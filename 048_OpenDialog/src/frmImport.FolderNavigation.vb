' Handles folder navigation in the import dialog, which has a list view of items, a tree (trvDir)
' of visited locations, a location combo and a nav bar of shortcuts. Opening an item goes through
' SetFolders. It reads the item's Tag, which is either a path or a short code for a special place,
' then appends or focuses a tree node, passes the label and icon to setimage, and refills the list
' through helpers such as Childfolder or mynetwork. GetIconIDX grows IconArrayMain, two image
' lists and the combo items in step, so a key's position doubles as its image index. The steps
' share form fields such as Node1, TempNode1, strnamepath and _iconIndex, and the tree node
' focused before an open becomes the parent of any node appended.
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports System.Diagnostics
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Shell32
Imports System.Management
Imports GalbeRio.ModMain
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.Utils
Imports DevExpress.XtraTreeList

Partial Public Class frmImport
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Opens the first selected list item. strdfid takes the text after the last separator of its
    ''' Tag: "Reports" for "C:\Data\Reports", and empty for a drive root "C:\". strnamepath is the
    ''' path to open; a pending strNewFolderPath wins unless it equals the Tag. Each branch sets the
    ''' Up and New buttons to suit the place opened.
    ''' </summary>
    Private Sub SetFolders()
        Dim attributes As FileAttributes
        Try
            trvDir.Visible = False
            If FileListView.SelectedItems.Count > 0 Then
                strdfid = FileListView.SelectedItems(0).Tag.ToString
                strdfid = strdfid.Substring(strdfid.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                If strNewFolderPath.Length <> 0 Then
                    If StrComp(FileListView.SelectedItems(0).Tag.ToString, strNewFolderPath) <> 0 Then
                        strnamepath = strNewFolderPath
                    Else
                        strnamepath = FileListView.SelectedItems(0).Tag
                    End If
                Else
                    strnamepath = FileListView.SelectedItems(0).Tag
                End If

                Dim strTag As String
                Dim imgIndex As Short
                imgIndex = CShort(FileListView.SelectedItems(0).ImageIndex)
                Dim j, i As Integer
                ' blnfocus asks for the tree focus to go back to Node1 first, because later
                ' branches append under whatever node is focused.
                If blnfocus Then
                    trvDir.FocusedNode = Node1
                    blnfocus = False
                End If
                WaitCursor()
                strTag = FileListView.SelectedItems(0).Tag.ToString
                Select Case strTag
                    Case "DT"
                        Node1 = trvDir.FocusedNode
                        DesktopFolder()
                        _iconIndex = GetIconIDX("DT")
                        setimage(My.Resources.Windows_Desktop, CShort(_iconIndex))
                        btnUp.Enabled = False
                        btnNew.Enabled = True
                    Case "MC"
                        fillmycomputer()
                        _iconIndex = GetIconIDX("MC")
                        setimage(My.Resources.Windows_MyComputer, CShort(_iconIndex))
                        btnUp.Enabled = True
                        btnNew.Enabled = False
                        ' MoveFirst gives the first root node, and its children are searched for
                        ' the node tagged "MC", so Node1 and the tree focus end on My Computer
                        ' rather than on the root.
                        trvDir.SetFocusedNode(trvDir.MoveFirst)
                        For j = 0 To trvDir.FocusedNode.Nodes.Count
                            If trvDir.FocusedNode.Nodes(j).Tag = "MC" Then
                                trvDir.SetFocusedNode(trvDir.FocusedNode.Nodes(j))
                                Node1 = trvDir.FocusedNode
                                Exit For
                            End If
                        Next
                    Case "MN" 'Microsoft Network Double click
                        Node1 = trvDir.FocusedNode
                        mynetwork("")
                        _iconIndex = GetIconIDX("MN")
                        setimage(My.Resources.Windows_Places, CShort(_iconIndex))
                        trvDir.SetFocusedNode(trvDir.MoveFirst)
                        For j = 0 To trvDir.FocusedNode.Nodes.Count
                            If trvDir.FocusedNode.Nodes(j).Tag = "MN" Then
                                trvDir.SetFocusedNode(trvDir.FocusedNode.Nodes(j))
                                Node1 = trvDir.FocusedNode
                                Exit For
                            End If
                        Next
                        btnUp.Enabled = True
                        btnNew.Enabled = False
                    Case "MD" 'My Documents
                        Dim dcpath As String
                        If Environment.OSVersion.ToString = "Microsoft Windows NT 6.0.6000.0" Then
                            dcpath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                            dcpath = dcpath.Substring(0, dcpath.LastIndexOf("\"))
                            Childfolder(dcpath)
                            btnUp.Enabled = True
                            _iconIndex = GetIconIDX("MD")
                            setimage(dcpath.Substring(dcpath.LastIndexOf("\") + 1), CShort(_iconIndex))
                            trvDir.SetFocusedNode(trvDir.MoveFirst)
                            For j = 0 To trvDir.FocusedNode.Nodes.Count
                                If trvDir.FocusedNode.Nodes(j).Tag = "MD" Then
                                    trvDir.SetFocusedNode(trvDir.FocusedNode.Nodes(j))
                                    Node1 = trvDir.FocusedNode
                                    Exit For
                                End If
                            Next
                        Else
                            Childfolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
                            btnUp.Enabled = True
                            _iconIndex = GetIconIDX("MD")
                            setimage(My.Resources.Windows_MyDocument, CShort(_iconIndex))
                            trvDir.SetFocusedNode(trvDir.MoveFirst)
                            For j = 0 To trvDir.FocusedNode.Nodes.Count
                                If trvDir.FocusedNode.Nodes(j).Tag = "MD" Then
                                    trvDir.SetFocusedNode(trvDir.FocusedNode.Nodes(j))
                                    Node1 = trvDir.FocusedNode
                                    Exit For
                                End If
                            Next
                        End If
                    Case "MWN" 'Microsoft Windows Network
                        ' TempNode1 keeps the node that was focused before the open; it becomes
                        ' the parent of the node appended below.
                        TempNode1 = trvDir.FocusedNode
                        ' More than one subitem marks an entry inside a network listing: its node
                        ' is labelled with the item text and the list is refilled from the
                        ' gridList already held. Otherwise the whole network is enumerated afresh
                        ' into a new gridList.
                        If FileListView.SelectedItems(0).SubItems.Count > 1 Then
                            btnNew.Enabled = False
                            btnUp.Enabled = True
                            _iconIndex = GetIconIDX("MN")
                            setimage(trvDir.FocusedNode.GetDisplayText(0), CShort(_iconIndex))
                            trvDir.FocusedNode = trvDir.AppendNode(New Object() {FileListView.SelectedItems(0).Text}, TempNode1.Id, -1, -1, _iconIndex)
                            trvDir.FocusedNode.HasChildren = True
                            trvDir.FocusedNode.Tag = strnamepath
                            ' Column 1 holds the path, so later searches such as the drive lookup
                            ' below can match nodes by path rather than by display text.
                            trvDir.FocusedNode.Item(1) = strnamepath
                            Node1 = trvDir.FocusedNode
                            FillNetworkList(gridList, False)
                        Else
                            btnNew.Enabled = False
                            btnUp.Enabled = True
                            _iconIndex = GetIconIDX("MN")
                            setimage(My.Resources.Windows_Network, CShort(_iconIndex))
                            trvDir.FocusedNode = trvDir.AppendNode(New Object() {My.Resources.Windows_Network}, TempNode1.Id, -1, -1, _iconIndex)
                            trvDir.FocusedNode.HasChildren = True
                            trvDir.FocusedNode.Tag = strnamepath
                            trvDir.FocusedNode.Item(1) = strnamepath
                            Node1 = trvDir.FocusedNode
                            Dim netWork As New clsEntireNetwork(True)
                            gridList = New ArrayList()
                            gridList = netWork.EntireNetwork(My.Resources.Windows_Network)
                            FillNetworkList(gridList, True)
                        End If
                    Case Else
                        btnNew.Enabled = True
                        TempNode1 = trvDir.FocusedNode
                        ' Items with more than four subitems come from network or shell listings.
                        ' They are handled here and jump to exit1, skipping the directory code
                        ' below.
                        If FileListView.SelectedItems(0).SubItems.Count > 4 Then
                            ' "EN" has no Case of its own in the Select above, so such items
                            ' arrive here.
                            If FileListView.SelectedItems(0).Tag = "EN" Then
                                btnNew.Enabled = False
                                btnUp.Enabled = True
                                _iconIndex = GetIconIDX("MN")
                                setimage(My.Resources.Windows_Entire, CShort(_iconIndex))
                                trvDir.FocusedNode = trvDir.AppendNode(New Object() {My.Resources.Windows_Entire}, TempNode1.Id, -1, -1, _iconIndex)
                                trvDir.FocusedNode.HasChildren = True
                                trvDir.FocusedNode.Tag = strnamepath
                                trvDir.FocusedNode.Item(1) = strnamepath
                                Node1 = trvDir.FocusedNode
                                EntireNetwork()
                                GoTo exit1
                            ElseIf FileListView.SelectedItems(0).SubItems(4).Text = "Shell" Then
                                Try
                                    ' If the attributes can't be read, attributes stays zero,
                                    ' which passes the test below.
                                    attributes = File.GetAttributes(FileListView.SelectedItems(0).Tag)
                                Catch ex As Exception
                                End Try
                                ' Only an item whose attributes are exactly Archive counts as a
                                ' file. Anything else is opened as a shell folder, with "Shell"
                                ' stored in column 2 and its content listed by mynetwork.
                                If attributes <> FileAttributes.Archive Then
                                    WaitCursor()
                                    setimage(strdfid, CShort(FileListView.SelectedItems(0).ImageIndex))
                                    trvDir.FocusedNode = trvDir.AppendNode(New Object() {strdfid}, TempNode1.Id, -1, FileListView.SelectedItems(0).ImageIndex, FileListView.SelectedItems(0).ImageIndex)
                                    trvDir.FocusedNode.HasChildren = True
                                    trvDir.FocusedNode.Tag = strnamepath
                                    trvDir.FocusedNode.Item(1) = strnamepath
                                    trvDir.FocusedNode.Item(2) = "Shell"
                                    Node1 = trvDir.FocusedNode
                                    mynetwork(FileListView.SelectedItems(0).Tag)
                                    DefaultCursorSB()
                                    GoTo exit1
                                End If
                            End If
                        End If

                        Try
                            ' Listing the floppy root works as a probe: when no disk is readable,
                            ' GetDirectories throws and the user gets message A2 instead of an
                            ' empty folder.
                            If strnamepath.ToUpper(Cl_En) = "A:\" Then
                                Dim dir_dc() As String
                                dir_dc = Directory.GetDirectories(strnamepath)
                            End If
                        Catch ex As Exception
                            XtraMessageBox.Show(Message("A2"), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            DefaultCursorSB()
                            Exit Sub
                        End Try

                        ' A:\ is let through even when Directory.Exists says False, because the
                        ' probe above has already passed.
                        If (Directory.Exists(strnamepath) Or strnamepath = "A:\") Then
                            ' First looks for the path among the children of the first root node,
                            ' skipping My Computer; i counts a match.
                            trvDir.SetFocusedNode(trvDir.MoveFirst)
                            For j = 0 To trvDir.FocusedNode.Nodes.Count - 1
                                If trvDir.FocusedNode.Nodes(j).Tag <> "MC" Then
                                    If trvDir.FocusedNode.Nodes(j).Item(1) = strnamepath Then
                                        trvDir.SetFocusedNode(trvDir.FocusedNode.Nodes(j))
                                        Node1 = trvDir.FocusedNode
                                        i += 1
                                        Exit For
                                    End If
                                End If
                            Next
                            ' A root-level match is reused as is and no node is appended. A
                            ' drive-root Tag gets the drive string as its label; any other path
                            ' gets strdfid.
                            If i > 0 Then
                                Dim str_dr() As String
                                str_dr = Directory.GetLogicalDrives()
                                _iconIndex = GetIconIDX("DR")
                                For Each strnam As String In str_dr
                                    If strnam = FileListView.SelectedItems(0).Tag.ToString Then
                                        setimage(strnam, CShort(_iconIndex))
                                        Childfolder(strnamepath)
                                        DefaultCursorSB()
                                        Exit Sub
                                    End If
                                Next

                                _iconIndex = GetIconIDX("DR")
                                setimage(strdfid, CShort(_iconIndex))
                                Childfolder(strnamepath)
                            Else
                                Dim str_dr() As String
                                str_dr = Directory.GetLogicalDrives()
                                ' Gives the stored folder index, or 0 if "FD" was never
                                ' registered; no image is added either way.
                                _iconIndex = GetIconIDX("FD")
                                For Each strnam As String In str_dr
                                    ' A drive root already present under the previous node is
                                    ' refocused rather than appended a second time.
                                    If strnam = FileListView.SelectedItems(0).Tag.ToString Then
                                        trvDir.SetFocusedNode(TempNode1)
                                        If trvDir.FocusedNode.HasChildren Then
                                            For j = 0 To trvDir.FocusedNode.Nodes.Count - 1
                                                If trvDir.FocusedNode.Nodes(j).Item(1).ToString = strnam Then
                                                    trvDir.SetFocusedNode(trvDir.FocusedNode.Nodes(j))
                                                    Node1 = trvDir.FocusedNode
                                                    ' imgIndex is the list item's icon index, read before the
                                                    ' list is refilled.
                                                    setimage(strnam, imgIndex)
                                                    Childfolder(strnamepath)
                                                    DefaultCursorSB()
                                                    Exit Sub
                                                End If
                                            Next
                                        End If
                                    End If
                                Next

                                ' strdfid is empty for a drive root such as "C:\", because nothing
                                ' follows the last separator, so the full path is shown instead.
                                If strdfid = "" Then
                                    setimage(strnamepath, CShort(_iconIndex))
                                Else
                                    setimage(strdfid, CShort(_iconIndex))
                                End If
                                trvDir.SetFocusedNode(TempNode1)
                                ' The new node hangs under TempNode1 and is marked HasChildren so
                                ' that it can be expanded.
                                trvDir.FocusedNode = trvDir.AppendNode(New Object() {strdfid}, TempNode1.Id, -1, -1, _iconIndex)
                                trvDir.FocusedNode.HasChildren = True
                                trvDir.FocusedNode.Tag = strnamepath
                                trvDir.FocusedNode.Item(1) = strnamepath
                                Node1 = trvDir.FocusedNode
                                Childfolder(strnamepath)

                            End If
                            btnUp.Enabled = True
                        End If
                End Select
            End If
' Every route ends here, including the GoTo jumps. If strnamepath has attributes of exactly
' Archive, it is taken as a chosen file and btnOk_Click runs. If GetAttributes throws, attributes
' keeps the value it last held.
exit1:      Try
                attributes = File.GetAttributes(strnamepath)
            Catch
            End Try
            If attributes = FileAttributes.Archive Then
                Me.btnOk_Click(Nothing, Nothing)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then MessageBox.Show(ex.ToString())
        Finally
            ' Runs after each early Exit Sub as well, so the cursor is always restored.
            DefaultCursorSB()
            OptimizeMemory()
        End Try
    End Sub

    Private Sub FileListView_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileListView.Enter
        ' The tree is hidden whenever the list takes focus.
        trvDir.Visible = False
    End Sub

    '**********************************Drops down the DESKTOP icons
    Private Sub navDesktop_LinkClicked(ByVal sender As System.Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles navDesktop.LinkClicked
        ' Unlike the other shortcuts, the desktop link clears the list and rebuilds the tree from
        ' scratch through InitSystem before listing the desktop.
        Try
            FileListView.Clear()
            trvDir.ClearNodes()
            InitSystem()
            FileListView.Refresh()
            DesktopFolder()
            _iconIndex = GetIconIDX("DT")
            setimage(My.Resources.Windows_Desktop, CShort(_iconIndex))
            btnUp.Enabled = False
            btnNew.Enabled = True
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then MessageBox.Show(ex.ToString())
        End Try

    End Sub

    '**********************************Drops down the my computer icons
    Private Sub navMyComp_LinkClicked(ByVal sender As System.Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles navMyComp.LinkClicked
        ' Focuses the stored tree node and reuses the tree's click handler, so the shortcut
        ' behaves exactly like clicking that node.
        trvDir.FocusedNode = ndMyComp
        trvdir_Click(sender, e)
    End Sub

    '********************************* My Network drops down
    Private Sub navNetwork_LinkClicked(ByVal sender As System.Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles navNetwork.LinkClicked
        ' Same as the My Computer link, using the stored network node.
        trvDir.FocusedNode = ndMyNetwork
        trvdir_Click(sender, e)
    End Sub

    '*********************************** Drops down the My folders icon
    Private Sub navMyDoc_LinkClicked(ByVal sender As System.Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles navMyDoc.LinkClicked
        ' Same as the My Computer link, using the stored My Documents node.
        trvDir.FocusedNode = ndMyDoc
        trvdir_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Returns True when the file can be opened for reading under a read lock. On failure it
    ''' returns False. If the file exists, it is also launched with its associated program, and
    ''' the main window of the launched process is then asked to close.
    ''' </summary>
    Private Function CheckOpen(path As String) As Boolean
        ' FreeFile gives an unused file number. The open throws when the file is missing or can't
        ' be opened with this access and sharing, which sends control to the Catch.
        Try
            Dim fileNumber As Integer = FreeFile()
            FileOpen(fileNumber, path, OpenMode.Random, OpenAccess.Read, OpenShare.LockRead)
            FileClose(fileNumber)
            Return True
        Catch ex As Exception
            If File.Exists(path) Then
                ' Process.Start can return Nothing when no new process is started, hence the
                ' check. WaitForInputIdle throws for a process without a message loop, and the
                ' empty Catch absorbs that.
                Dim proc As Process = Process.Start(path)
                If proc IsNot Nothing Then
                    Try
                        proc.WaitForInputIdle()
                        proc.CloseMainWindow()
                    Catch
                    End Try
                End If
                ' Lets the form process pending messages after the external window was asked to
                ' close.
                Application.DoEvents()
            End If
        End Try
    End Function

    Private Sub NavBarControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavBarControl1.Click
        trvDir.Visible = False
        ' Clearing strNewFolderPath makes the next SetFolders open the selected item's own Tag.
        strNewFolderPath = ""
    End Sub

    ''' <summary>
    ''' Adds a key to IconArrayMain, whose positions GetIconIDX hands out as image indexes.
    ''' </summary>
    Private Sub Extension_ArrayList(ByVal ext As String)

        IconArrayMain.Add(ext)
    End Sub

    ''' <summary>
    ''' Returns a key's position in IconArrayMain, used as the image index in the tree and combo. An
    ''' unknown key gets its shell icon added to both image lists and a combo item, then is appended
    ''' to IconArrayMain, so its position matches the new image as long as the lists have grown in
    ''' step. "FD" is never added and falls back to 0. On error it logs and returns 0.
    ''' </summary>
    Private Function GetIconIDX(ByVal ext As String, Optional ByVal str As String = "") As Integer
        Try
            ' For "DR" the key looked up is str rather than ext.
            If ext = "DR" Then
                _iconIndex = IconArrayMain.IndexOf(str)
            Else
                _iconIndex = IconArrayMain.IndexOf(ext)
            End If
            If _iconIndex = -1 Then
                ' ADDICONE runs only after the image has been added, so Count - 1 in
                ' ADDICONE points at the new icon.
                Select Case ext
                    Case "DT"
                        ImageListIcons.Images.Add(GetSpecialIcon(SpecialIcon.Desktop))
                        imgMainCol_used.Images.Add(GetSpecialIcon(SpecialIcon.Desktop))
                    Case "MC"
                        ImageListIcons.Images.Add(GetSpecialIcon(SpecialIcon.MyComputer))
                        imgMainCol_used.Images.Add(GetSpecialIcon(SpecialIcon.MyComputer))
                    Case "MN"
                        ImageListIcons.Images.Add(GetSpecialIcon(SpecialIcon.Network))
                        imgMainCol_used.Images.Add(GetSpecialIcon(SpecialIcon.Network))
                    Case "MD"
                        ImageListIcons.Images.Add(GetSpecialIcon(SpecialIcon.MyDocuments))
                        imgMainCol_used.Images.Add(GetSpecialIcon(SpecialIcon.MyDocuments))
                    Case "FD"
                        Return 0
                    Case "EN"
                        ImageListIcons.Images.Add(GetSpecialIcon(SpecialIcon.NETHOOD))
                        imgMainCol_used.Images.Add(GetSpecialIcon(SpecialIcon.NETHOOD))
                    Case "CMe"
                        ImageListIcons.Images.Add(GetSpecialIcon(SpecialIcon.ComputerNearToMe))
                        imgMainCol_used.Images.Add(GetSpecialIcon(SpecialIcon.ComputerNearToMe))
                    Case "DRV"
                        ImageListIcons.Images.Add(GetSpecialIcon(SpecialIcon.Drives))
                        imgMainCol_used.Images.Add(GetSpecialIcon(SpecialIcon.Drives))
                End Select
                ADDICONE()
                IconArrayMain.Add(ext)
                _iconIndex = IconArrayMain.IndexOf(ext)
            End If
            Return _iconIndex
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then MessageBox.Show(ex.ToString())
        End Try
    End Function

    Private Sub ADDICONE()

        ' Each combo item has empty text and uses the image just added, so items added in order
        ' line up with image positions.
        iconCombo.Items.AddRange(New Object() {New ImageComboBoxItem("", imgMainCol_used.Images.Count - 1, imgMainCol_used.Images.Count - 1)})

    End Sub

    ''' <summary>
    ''' Clears the icon keys and combo items together, so their positions stay matched to each
    ''' other.
    ''' </summary>
    Private Sub frmImport_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        IconArrayMain.Clear()
        iconCombo.Items.Clear()
    End Sub

    Private Sub FileListView_KeyUp(sender As Object, e As KeyEventArgs) Handles FileListView.KeyUp
        Try
            ' blnCtrlKeyPresed is reset on every key release.
            blnCtrlKeyPresed = False
            ' Arrow keys end any custom selection highlight: SetDefaultColor runs and
            ' arrSelectedItems is dropped. This is skipped when the list is empty or its only item
            ' is already selected.
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Then
                If FileListView.Items.Count = 0 Then Exit Sub
                If FileListView.Items(0).Selected And FileListView.Items.Count = 1 Then Exit Sub
                SetDefaultColor()
                arrSelectedItems = Nothing
            End If

            ' Enter opens the item unless blnDelPress is set. The flag is cleared straight after,
            ' so it holds back only one Enter.
            If e.KeyCode = Keys.Enter And blnDelPress = False Then SetFolders()
            blnDelPress = False
            ' Ctrl+A selects items in order and enables OK. It stops at the first My Computer or
            ' My Network item and disables OK; items before that one stay selected.
            If e.Control And e.KeyCode = Keys.A Then
                Dim i As Short
                For i = 0 To FileListView.Items.Count - 1
                    If FileListView.Items(i).Tag = "MC" Or FileListView.Items(i).Tag = "MN" Then
                        btnOk.Enabled = False
                        Exit For
                    Else
                        FileListView.Items(i).Selected = True
                        btnOk.Enabled = True
                    End If
                Next
            End If
            ' The first selected item decides OK. OK is disabled for My Computer or My Network
            ' items, while the combo shows My Computer, or while the focused node is a network
            ' node.
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                Dim i As Integer
                For i = 0 To FileListView.Items.Count - 1
                    If FileListView.Items(i).Selected = True Then
                        If FileListView.Items(i).Tag = "MC" Or FileListView.Items(i).Tag = "MN" Or _
                                DirectoryImageComboBox.Text = My.Resources.Windows_MyComputer Or trvDir.FocusedNode.Tag = "MN" Or trvDir.FocusedNode.Tag = "EN" _
                                Or trvDir.FocusedNode.Tag = "MWN" Then
                            btnOk.Enabled = False
                            Exit For
                        Else
                            btnOk.Enabled = True
                            Exit For
                        End If
                    End If
                Next
            End If
            ' Backspace goes up one level, but only when the Up button is enabled.
            If e.KeyCode = Keys.Back Then
                If btnUp.Enabled = True Then
                    Call Me.btnUp_Click(sender, e)
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then MessageBox.Show(ex.ToString())
        End Try
    End Sub
End Class
