' Handles the browsing part of the import dialog. A tree of locations (trvDir) pops up from the
' directory combo box, and a list view (FileListView) shows the contents of the focused location.
' Nodes and list items carry a Tag such as "DT", "MC", "MD", "MN", "MWN", "EN" or a path, and most
' handlers branch on that tag to choose which filler repopulates the list: DesktopFolder,
' fillmycomputer, Childfolder, mynetwork, FillNetworkList or EntireNetwork. Selection state is
' shared through form fields such as strdfid, strdfname, ItemNo, PrevItemNo and arrSelectedItems,
' and the click handlers switch btnOk on and off according to what is selected. Most handlers log
' exceptions with WriteLog and show them only when show_error is set.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports GalbeRio
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.Environment
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Partial Public Class frmImport
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Up, Down or Space opens the tree fully expanded and moves focus into it, so the arrow keys
    ''' then move through nodes. Escape hides the tree again.
    ''' </summary>
    Private Sub DirectoryImageComboBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DirectoryImageComboBox.KeyUp
        Try
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Space Or e.KeyCode = Keys.Down Then
                trvDir.Visible = True
                trvDir.ExpandAll()
                trvDir.Focus()
            End If
            If e.KeyCode = Keys.Escape Then
                trvDir.Visible = False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Enter in the tree acts like a click by calling trvdir_Click, passing the KeyEventArgs as its
    ''' EventArgs.
    ''' </summary>
    Private Sub trvdir_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles trvDir.KeyUp
        Try
            If e.KeyCode = Keys.Enter Then
                trvdir_Click(sender, e)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the form body hides the pop-up tree, so it closes like a drop-down.
    ''' </summary>
    Private Sub frmImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        trvDir.Visible = False
    End Sub

    ''' <summary>
    ''' Changing the list selection also hides the pop-up tree.
    ''' </summary>
    Private Sub FileListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FileListView.SelectedIndexChanged
        trvDir.Visible = False
    End Sub

    ''' <summary>
    ''' List and Details are toggled as a pair: the button for the current view is disabled, so only
    ''' the other mode can be picked. BeginUpdate and EndUpdate keep the list from redrawing during
    ''' the switch.
    ''' </summary>
    Private Sub btnList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnList.Click
        Try
            FileListView.BeginUpdate()
            FileListView.View = View.List
            FileListView.EndUpdate()
            btnList.Enabled = False
            btnDetails.Enabled = True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub btnDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDetails.Click
        Try
            FileListView.BeginUpdate()
            FileListView.View = View.Details
            FileListView.EndUpdate()
            btnList.Enabled = True
            btnDetails.Enabled = False
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Only the first selected item's Tag and Text are stored in strdfid and strdfname, even when
    ''' several items are selected. With no selection, OK is disabled and both fields keep their
    ''' previous values.
    ''' </summary>
    Private Sub FileListView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileListView.Click
        Try
            trvDir.Visible = False
            If (FileListView.SelectedItems.Count > 0) Then
                btnOk.Enabled = True
                strdfid = FileListView.SelectedItems.Item(0).Tag
                strdfname = FileListView.SelectedItems.Item(0).Text
            Else
                btnOk.Enabled = False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' After SetFolders descends, the Ctrl-click list and the item indexes are reset, so they don't
    ''' point at rows of the folder that was left.
    ''' </summary>
    Private Sub FileListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileListView.DoubleClick
        Try
            SetFolders()
            arrSelectedItems = Nothing
            PrevItemNo = 0
            ItemNo = 0
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes btnOk and the manual selection bookkeeping after each mouse release. ItemNo
    ''' becomes the index under the cursor, PrevItemNo marks a highlight to clear, and
    ''' arrSelectedItems collects Ctrl-clicked indexes. Several Exit Sub paths leave btnOk as it was
    ''' set earlier in this call.
    ''' </summary>
    Private Sub FileListView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FileListView.MouseUp
        Try
            If FileListView.Items.Count = 0 Then
                Exit Sub
            End If
            ' A right click first disables OK and copies the selected Tags into ar. For a single
            ' item, the special tags are replaced by a fixed string or by the Personal folder
            ' path.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim ar() As String
                Dim j As Short = 0
                btnOk.Enabled = False
                If FileListView.SelectedItems.Count = 1 Then
                    ReDim ar(0)
                    ar(0) = FileListView.SelectedItems(0).Tag.ToString
                    ' Example: a single selected item tagged "MD" gives ar(0) equal to the
                    ' Personal folder path. Any other single tag is kept unchanged.
                    Select Case ar(0)
                        Case "MC"
                            ar(0) = "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}"
                        Case "MN"
                            ar(0) = "::{208D2C60-3AEA-1069-A2D7-08002B30309D}"
                        Case "MD"
                            ar(0) = GetFolderPath(SpecialFolder.Personal)
                    End Select
                ElseIf FileListView.SelectedItems.Count > 1 Then
                    ReDim ar(FileListView.SelectedItems.Count - 1)
                    For i As Short = 0 To (FileListView.SelectedItems.Count - 1)
                        ar(j) = FileListView.SelectedItems(i).Tag.ToString
                        j = j + 1
                    Next
                End If
            End If


            ' When the focused node is tagged MN, MWN or EN, or the combo shows the My Computer
            ' caption, OK is disabled at this point. The loop below applies its own checks.
            If ((trvDir.FocusedNode.Tag = "MN" Or _
             DirectoryImageComboBox.Text = My.Resources.Windows_MyComputer Or _
             trvDir.FocusedNode.Tag = "MWN") Or trvDir.FocusedNode.Tag = "EN") Then
                btnOk.Enabled = False
            End If
            ' While the combo shows My Computer, items can be picked only one at a time.
            If DirectoryImageComboBox.Text = My.Resources.Windows_MyComputer Then
                FileListView.MultiSelect = False
            Else
                FileListView.MultiSelect = True
            End If
            If FileListView.GetItemAt(e.X, e.Y) IsNot Nothing Then ItemNo = CShort(FileListView.GetItemAt(e.X, e.Y).Index)
            ' If the release is over empty space and Ctrl-clicks have been recorded,
            ' SetDefaultColor runs and the handler stops before btnOk is recomputed.
            If FileListView.GetItemAt(e.X, e.Y) Is Nothing Then
                If Not (arrSelectedItems Is Nothing) Then
                    If arrSelectedItems.Count >= 1 Then
                        SetDefaultColor()
                        Exit Sub
                    End If
                End If
            ElseIf (FileListView.GetItemAt(e.X, e.Y).Selected = True And blnCtrlKeyPresed = True) Then
                If arrSelectedItems Is Nothing Then
                    arrSelectedItems = New ArrayList()
                End If
                arrSelectedItems.Add(FileListView.GetItemAt(e.X, e.Y).Index)
                Exit Sub
            End If
            ' A plain click on a different item removes the selection and white-background
            ' highlight from item PrevItemNo. A PrevItemNo of 0 skips this step.
            If PrevItemNo <> 0 And blnCtrlKeyPresed = False And blnShiftKeyPressed = False Then
                If Not (ItemNo = PrevItemNo) Then
                    FileListView.Items(PrevItemNo).BackColor = Color.White
                    FileListView.Items(PrevItemNo).Selected = False
                End If
            End If
            ' In a one-item list, any ItemNo above 0 is deselected, and the handler returns
            ' without recomputing btnOk.
            If FileListView.Items.Count = 1 Then
                If ItemNo > 0 Then
                    FileListView.Items(ItemNo).Selected = False
                    FileListView.Items(ItemNo).BackColor = Color.White
                End If
                Exit Sub
            End If
            ' OK starts enabled whenever something is selected; the loop below can still turn it
            ' off.
            If (FileListView.SelectedItems.Count > 0) Then
                btnOk.Enabled = True
            Else
                btnOk.Enabled = False
            End If
            If (FileListView.SelectedItems.Count > 0) Then
                For i As Integer = 0 To FileListView.SelectedItems.Count - 1
                    ' The focused-node test doesn't depend on i, so it decides on the first pass.
                    ' The first item that fails any rule disables OK and ends the loop.
                    If ((trvDir.FocusedNode.Item(0).ToString() = My.Resources.Windows_MyComputer Or _
                         trvDir.FocusedNode.Tag = "MN") Or trvDir.FocusedNode.Tag = "EN") Then
                        btnOk.Enabled = False
                        Exit For
                    Else
                        btnOk.Enabled = True
                        ' Only rows with at least five sub-items are checked. Example: a
                        ' five-column row whose third column is empty disables OK, while a
                        ' four-column row skips this rule.
                        If FileListView.SelectedItems(i).SubItems.Count > 4 AndAlso (FileListView.SelectedItems(i).SubItems(2).Text = My.Resources.Windows_Shortcut Or FileListView.SelectedItems(i).SubItems(2).Text = "") Then
                            btnOk.Enabled = False
                            Exit For
                        End If
                        ' Items named My Computer or Places can't be confirmed.
                        If FileListView.SelectedItems(i).Text = My.Resources.Windows_MyComputer Or _
                        FileListView.SelectedItems(i).Text = My.Resources.Windows_Places Then
                            btnOk.Enabled = False
                            Exit For
                        End If
                    End If
                Next
            End If
            ' The Shift flag is consumed by this click, so the next plain click can clear the
            ' previous highlight again.
            blnShiftKeyPressed = False
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
            ' Finally also runs on the early Exit Sub paths above, so OptimizeMemory follows every
            ' release.
            OptimizeMemory()

        End Try
    End Sub

    ''' <summary>
    ''' Refills the view for a location tag. DT rebuilds the tree from scratch and enables New. MC
    ''' refills the drives, then lists drvCurr. MD lists the Personal folder. MN and MWN change
    ''' nothing.
    ''' </summary>
    Private Sub lvrefresh(ByVal strntag As String)
        Try
            Select Case strntag
                Case "DT"
                    trvDir.ClearNodes()
                    InitSystem()
                    DesktopFolder()
                    btnNew.Enabled = True
                    Exit Select
                Case "MC"
                    fillmycomputer()
                    Childfolder(drvCurr)
                    Exit Select
                Case "MN", "MWN"
                    Exit Select
                Case "MD"
                    Childfolder(GetFolderPath(SpecialFolder.Personal))
                    Exit Select
                Case Else
                    ' For any other tag, the focused node decides the route. If its first column
                    ' is the Entire caption, EntireNetwork runs. If its third column reads
                    ' "Shell", mynetwork gets the node's Tag. Otherwise strntag is listed as a
                    ' folder path.
                    If (trvDir.FocusedNode.GetDisplayText(0) = My.Resources.Windows_Entire) Then
                        EntireNetwork()
                    ElseIf (trvDir.FocusedNode.GetDisplayText(2) = "Shell") Then
                        mynetwork(trvDir.FocusedNode.Tag)
                    Else
                        Childfolder(strntag)
                    End If
                    Exit Select
            End Select
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
            OptimizeMemory()

        End Try
    End Sub

    ''' <summary>
    ''' The sort direction is kept in the header text itself, with "&gt; " marking ascending and
    ''' "&lt; " descending. Clicking the same column flips the direction, and a different column
    ''' starts ascending. Example: "Name" becomes "&gt; Name", then "&lt; Name", then "&gt; Name"
    ''' again.
    ''' </summary>
    Private Sub FileListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles FileListView.ColumnClick
        Dim clickedCol As ColumnHeader = Me.FileListView.Columns(e.Column)
        Dim newSortingOrder As System.Windows.Forms.SortOrder

        If Me.m_SortingColumn Is Nothing Then
            newSortingOrder = SortOrder.Ascending
        Else
            If clickedCol.Equals(m_SortingColumn) Then
                If Me.m_SortingColumn.Text.StartsWith("> ") Then
                    newSortingOrder = SortOrder.Descending
                Else
                    newSortingOrder = SortOrder.Ascending
                End If
            Else
                newSortingOrder = SortOrder.Ascending
            End If
            ' Substring(2) strips the old marker, so only one header ever carries one. This relies
            ' on m_SortingColumn still holding the prefix added on the previous click.
            Me.m_SortingColumn.Text = Me.m_SortingColumn.Text.Substring(2)
        End If

        Me.m_SortingColumn = clickedCol

        If newSortingOrder = SortOrder.Ascending Then
            Me.m_SortingColumn.Text = "> " & Me.m_SortingColumn.Text
        Else
            Me.m_SortingColumn.Text = "< " & Me.m_SortingColumn.Text
        End If
        ' The comparer receives the column index and the chosen order, and Sort applies it at
        ' once.
        Me.FileListView.ListViewItemSorter = New ListViewComparer(e.Column, newSortingOrder)
        Me.FileListView.Sort()
    End Sub

    ''' <summary>
    ''' listarr is a flat list: each entry without a leading "\\" is a group, followed by its "\\"
    ''' members. With blnGroupsOnly True, only the groups are listed. Otherwise, the members of the group
    ''' named by the selected item, or by the focused node, are listed. Example: {"WG", "\\PC1",
    ''' "\\PC2", "HOME", "\\PC3"} with str "WG" gives PC1 and PC2.
    ''' </summary>
    Private Sub FillNetworkList(ByVal listarr As ArrayList, ByVal blnGroupsOnly As Boolean)
        Try
            Dim str, strn As String
            ' The group to expand is the selected list item's text if there is one, otherwise the
            ' focused node's first column.
            If FileListView.SelectedItems.Count > 0 Then
                str = FileListView.SelectedItems.Item(0).Text
            Else
                str = trvDir.FocusedNode.GetDisplayText(0)
            End If

            Dim netItem As System.Windows.Forms.ListViewItem
            Dim j As Short
            ' ListView.Clear removes the columns as well as the items, which is why
            ' CreateColumnHeaders("EN") runs before the items are added back.
            FileListView.Clear()
            FileListView.BeginUpdate()
            itemcol.Clear()
            WaitCursor()
            For i As Short = 0 To (listarr.Count - 1)
                ' Group rows get tag "MWN" and image 11, which lets btnUp_Click and lvrefresh
                ' recognise them by tag.
                If blnGroupsOnly = True Then
                    If Not listarr(i).ToString.StartsWith("\\") Then
                        netItem = New System.Windows.Forms.ListViewItem(listarr(i).ToString)
                        netItem.Tag = "MWN"
                        netItem.SubItems.Add("MWN1")
                        netItem.ImageIndex = 11

                        itemcol.Add(netItem)
                    End If
                Else
                    If listarr(i).ToString = str Then
                        For j = (i + 1) To (listarr.Count - 1)
                            If Not listarr(j).ToString.StartsWith("\\") Then
                                Exit For
                            Else
                                ' A member is shown without its "\\" prefix but keeps the full
                                ' name as its Tag, so "\\PC1" shows PC1 with Tag "\\PC1". The four
                                ' sub-items put "Shell" in the fifth column.
                                strn = listarr(j).ToString.Substring(2)
                                netItem = New System.Windows.Forms.ListViewItem(strn)
                                netItem.Tag = listarr(j).ToString
                                netItem.SubItems.Add("")
                                netItem.SubItems.Add("")
                                netItem.SubItems.Add("")
                                netItem.SubItems.Add("Shell")
                                netItem.ImageIndex = 5

                                itemcol.Add(netItem)
                            End If
                        Next
                    End If
                End If
            Next
            ' All rows are collected in itemcol first and added with one AddRange, inside
            ' BeginUpdate and EndUpdate.
            CreateColumnHeaders("EN")
            FileListView.Items.AddRange(itemcol.ToArray)

            FileListView.EndUpdate()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
            DefaultCursorSB()
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Trims the first level of children below each top-level node, working from the first tree
    ''' node. Under My Computer, the first child of every drive node is removed. Any other node with
    ''' children loses only its first child.
    ''' </summary>
    Private Sub DelNodes()

        Dim i As Long
        Dim j As Long
        Try
            WaitCursor()
            ' Focusing the first node makes FocusedNode.Nodes below refer to its direct children.
            trvDir.SetFocusedNode(trvDir.MoveFirst())
            Dim ndrive As Short = IO.Directory.GetLogicalDrives.Length
            For i = 0 To trvDir.FocusedNode.Nodes.Count - 1
                If trvDir.FocusedNode.Nodes.Item(i).Tag = "MC" Then
                    If trvDir.FocusedNode.Nodes(i).HasChildren Then
                        ' The loop assumes the MC node has at least one child per current logical
                        ' drive. If it has fewer, Nodes(j) fails, and the Catch logs the error.
                        For j = 0 To ndrive - 1
                            If trvDir.FocusedNode.Nodes(i).Nodes(j).HasChildren Then
                                If (trvDir.FocusedNode.Nodes(i).Nodes(j).Nodes.Count > 0) Then
                                    trvDir.DeleteNode(trvDir.FocusedNode.Nodes(i).Nodes(j).Nodes.Item(0))
                                End If
                            End If
                        Next
                    End If
                ElseIf trvDir.FocusedNode.Nodes(i).HasChildren Then
                    If (trvDir.FocusedNode.Nodes(i).Nodes.Count > 0) Then
                        trvDir.DeleteNode(trvDir.FocusedNode.Nodes(i).Nodes.Item(0))
                    End If
                    ' A non-"MC" node that has children loses at most one child, then the next
                    ' sibling is visited.
                    Continue For
                End If
                If Not trvDir.FocusedNode.Nodes.Item(i).Tag = "MN" Then Continue For

                If trvDir.FocusedNode.Nodes(i).HasChildren Then
                    If (trvDir.FocusedNode.Nodes(i).Nodes.Count > 0) Then
                        trvDir.DeleteNode(trvDir.FocusedNode.Nodes(i).Nodes.Item(0))
                    End If
                End If
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
            DefaultCursorSB()

            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Moves up one level. Focus goes to the parent node, the list is refilled according to the
    ''' parent's tag, the node just left is deleted, and setimage updates the combo's caption and
    ''' icon. Up is disabled at the desktop, and New is disabled in the My Computer list and in the
    ''' network views.
    ''' </summary>
    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.Click
        trvDir.Visible = False
        Try
            WaitCursor()
            strNewFolderPath = ""

            Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode
            ' node keeps the child being left, so it can be deleted after the parent has been
            ' listed.
            node = trvDir.FocusedNode
            ' The desktop has no parent, so the handler returns; the cursor is still reset in
            ' Finally.
            If trvDir.FocusedNode.Tag = "DT" Then
                Exit Sub
            End If
            trvDir.SetFocusedNode(trvDir.FocusedNode.ParentNode)


            Select Case trvDir.FocusedNode.Tag.ToString
                Case "DT"
                    _iconIndex = GetIconIDX("DT", "")
                    setimage(My.Resources.Windows_Desktop, _iconIndex)
                    DesktopFolder()
                    btnUp.Enabled = False
                    btnNew.Enabled = True
                    Exit Select
                Case "MC"
                    ' At level 2, the parent's second column is both the path to list and the new
                    ' strnamepath.
                    If (trvDir.FocusedNode.Level = 2) Then
                        Childfolder(trvDir.FocusedNode.Item(1).ToString())
                        trvDir.DeleteNode(node)
                        ' When blnfloppy is set, the flag is cleared, and focus jumps to prvnode,
                        ' or to the root if prvnode is Nothing. The handler then returns without
                        ' the setimage update.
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
                        setimage(trvDir.FocusedNode.Item(1).ToString, trvDir.FocusedNode.StateImageIndex)
                        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                        strnamepath = trvDir.FocusedNode.Item(1).ToString
                    Else
                        _iconIndex = GetIconIDX("MC", "")
                        setimage(My.Resources.Windows_MyComputer, _iconIndex)
                        fillmycomputer()
                        strnamepath = trvDir.FocusedNode.Tag.ToString
                        btnUp.Enabled = True
                        btnNew.Enabled = False
                    End If
                    Exit Select
                Case "MD"
                    _iconIndex = GetIconIDX("MD", "")
                    ' Only when OSVersion's text equals this exact string, the parent of the
                    ' Personal folder is listed, with its last segment as the caption. Example:
                    ' "C:\A\B\Docs" lists "C:\A\B" with the caption "B".
                    If OSVersion.ToString = "Microsoft Windows NT 6.0.6000.0" Then
                        Dim strpath As String = GetFolderPath(SpecialFolder.Personal)
                        strpath = strpath.Substring(0, strpath.LastIndexOf("\"))
                        setimage(strpath.Substring(strpath.LastIndexOf("\") + 1), _iconIndex)
                        Childfolder(strpath)
                    Else
                        setimage(My.Resources.Windows_MyDocument, _iconIndex)
                        Childfolder(GetFolderPath(SpecialFolder.Personal))
                    End If

                    trvDir.DeleteNode(node)
                    strnamepath = trvDir.FocusedNode.Tag.ToString
                    btnUp.Enabled = True
                    btnNew.Enabled = True
                    Exit Select
                Case "MN"
                    ' Node1 is set to the parent before mynetwork("") fills the list.
                    Node1 = trvDir.FocusedNode
                    mynetwork("")
                    trvDir.DeleteNode(node)
                    btnUp.Enabled = True
                    btnNew.Enabled = False
                    _iconIndex = GetIconIDX("MN", "")
                    setimage(My.Resources.Windows_Places, _iconIndex)
                    Exit Select
                Case "MWN"
                    btnNew.Enabled = False
                    btnUp.Enabled = True
                    TempNode1 = trvDir.FocusedNode
                    ' Below the top network caption, the members of the focused group are listed
                    ' from gridList. At the top caption, only the groups are listed.
                    If trvDir.FocusedNode.GetDisplayText(0) <> My.Resources.Windows_Network Then
                        FillNetworkList(gridList, False)
                        trvDir.DeleteNode(node)
                        _iconIndex = GetIconIDX("MN", "")
                        setimage(trvDir.FocusedNode.GetDisplayText(0), _iconIndex)
                    Else
                        btnNew.Enabled = False
                        btnUp.Enabled = True
                        FillNetworkList(gridList, True)
                        trvDir.DeleteNode(node)
                        _iconIndex = GetIconIDX("MN", "")
                        setimage(My.Resources.Windows_Network, _iconIndex)
                    End If
                    Exit Select
                Case Else
                    If (trvDir.FocusedNode.GetDisplayText(0) = My.Resources.Windows_Entire) Then
                        EntireNetwork()
                        trvDir.DeleteNode(node)

                        _iconIndex = GetIconIDX("MN", "")
                        setimage(My.Resources.Windows_Entire, _iconIndex)
                        btnNew.Enabled = False
                        btnUp.Enabled = True
                        Exit Select
                    ElseIf (trvDir.FocusedNode.GetDisplayText(2) = "Shell") Then
                        mynetwork(trvDir.FocusedNode.Tag)
                        trvDir.DeleteNode(node)
                        setimage(trvDir.FocusedNode.GetDisplayText(0), trvDir.FocusedNode.StateImageIndex)
                        btnNew.Enabled = True
                        btnUp.Enabled = True
                        Exit Select
                    End If
                    btnNew.Enabled = True
                    ' If the parent's Tag exactly equals one of the logical drive roots returned
                    ' by GetLogicalDrives, the drive is listed with the drive icon and the handler
                    ' returns early; Finally still runs.
                    Dim drives As String() = IO.Directory.GetLogicalDrives
                    Dim Path As String

                    _iconIndex = GetIconIDX("DRV", "")
                    For Each drv As String In drives
                        If drv = trvDir.FocusedNode.Tag.ToString Then
                            setimage(trvDir.FocusedNode.Tag.ToString, _iconIndex)
                            Childfolder(trvDir.FocusedNode.Tag.ToString)
                            trvDir.DeleteNode(node)
                            DefaultCursorSB()
                            Node1 = trvDir.FocusedNode
                            Return
                        End If
                    Next
                    ' Otherwise the Tag is a folder path, and its last segment becomes the
                    ' caption. Example: "D:\Data\Reports" shows "Reports".
                    Path = trvDir.FocusedNode.Tag.ToString
                    Path = Path.Substring(Path.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                    _iconIndex = GetIconIDX("FD", "")
                    setimage(Path, _iconIndex)
                    Childfolder(trvDir.FocusedNode.Tag.ToString)
                    trvDir.DeleteNode(node)
                    Exit Select
            End Select
            ' Node1 is updated to the new focused node on every path except the early exits at the
            ' desktop and in the blnfloppy branch. The drive branch updates Node1 itself before
            ' returning.
            Node1 = trvDir.FocusedNode
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
            DefaultCursorSB()

            OptimizeMemory()
        End Try
    End Sub

End Class
