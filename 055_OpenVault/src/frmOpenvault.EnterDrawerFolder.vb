' Opens the item selected in the lvdrfl list, branching on the item's Tag text to load what it
' contains. Before branching, the routine re-aligns trvDir's focused node with strnamepath or
' node1. Tags starting with "0" go to FillDrawer, the MW-prefixed kinds go to
' FillDrawerFoldersMyWorkSpace or FillRecentDocument, and any other non-file Tag goes to
' FillDrawerFolders. Each loading branch replaces the location entry in imgcmbDir and focuses the
' matching child node in the tree. After the branch, txtPath, mruSrchFldr and btnNew are set from
' the focused node, and the form fields strnamepath, strfolid, node1, myNode and blndra carry
' state to and from the fill methods.
Imports DevExpress.XtraTreeList.Nodes
Imports JalraVex.clsRecentDocs
Imports DevExpress.XtraEditors
Imports GalbeRio
Imports JalraVex
Imports DevExpress.XtraEditors.Controls

Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Only the first selected item is used, and nothing happens when the selection is empty. Any
    ''' exception is logged by the Catch block and ends the routine, including a null FocusedNode
    ''' reached later on.
    ''' </summary>
    Private Sub OnEnterDrawerFolder()
        Try
            trvDir.Visible = False
            If Me.lvdrfl.SelectedItems.Count > 0 Then
                btnOk.Enabled = True
                Dim intCount As Integer
                Dim shrtimgindex As Short
                Dim strobjecttype As String
                Dim strobjectname As String
                ' The Tag text is the object-kind code that chooses the branch below. SubItems 4
                ' and 5 supply the owner and group that are passed on to the fill methods.
                strobjecttype = CStr(lvdrfl.SelectedItems(0).Tag)
                strobjectname = lvdrfl.SelectedItems(0).Text
                shrtimgindex = CShort(lvdrfl.SelectedItems(0).ImageIndex)
                Dim strowner As String = lvdrfl.SelectedItems(0).SubItems(4).Text
                Dim strgroup As String = lvdrfl.SelectedItems(0).SubItems(5).Text

                ' Before the tree is walked, its focus must point at the node the list was filled
                ' from. The focused node's display text is compared with the last segment of
                ' strnamepath: "Root\A\B" gives "B", and a path without any backslash is compared
                ' whole because LastIndexOf returns -1 and the +1 turns it into 0. On a mismatch
                ' the focus moves to node1, and if node1 is empty it falls back to the first node
                ' in the tree.
                If strnamepath <> Nothing Then
                    If trvDir.FocusedNode Is Nothing Then
                        trvDir.FocusedNode = trvDir.GetNodeList()(0)
                    End If
                    If trvDir.FocusedNode.GetDisplayText(0).ToString <> strnamepath.Substring(strnamepath.LastIndexOf("\") + 1) Then
                        trvDir.FocusedNode = node1
                        If trvDir.FocusedNode Is Nothing Then
                            trvDir.FocusedNode = trvDir.GetNodeList()(0)
                        End If
                    End If
                Else
                    ' With no stored path, node1 is the only reference to the current folder, and
                    ' it is used only when it has been set.
                    If node1 IsNot Nothing Then
                        trvDir.FocusedNode = node1
                    End If
                End If
                ' Tags starting with "FL" need a focused node for the checks further down, so the
                ' first tree node is used when nothing is focused.
                If strobjecttype.StartsWith("FL") Then
                    If trvDir.FocusedNode Is Nothing Then
                        trvDir.FocusedNode = trvDir.GetNodeList()(0)
                    End If
                End If
                btnUp.Enabled = True
                If strobjecttype.StartsWith("0") Then
                    'drawer 
                    imgcmbDir.Properties.Items.RemoveAt(1)

                    ' RemoveAt(1) drops the current-location entry and AddRange appends the new
                    ' one. The new entry lands back at index 1, where SelectedIndex points, only
                    ' when the combo held exactly two entries beforehand.
                    imgcmbDir.Properties.Items.AddRange(New Object() {New ImageComboBoxItem(strobjectname, strobjectname, shrtimgindex)})
                    imgcmbDir.SelectedIndex = 1
                    ' The tree focus moves to the child whose display text equals the item's name.
                    ' This makes later FocusedNode reads refer to the opened object, and the
                    ' search stops at the first match, so a duplicate name always resolves to the
                    ' earlier child.
                    For intCount = 0 To trvDir.FocusedNode.Nodes.Count - 1
                        If strobjectname = CStr(trvDir.FocusedNode.Nodes(intCount).GetDisplayText(0)) Then
                            trvDir.SetFocusedNode(trvDir.FocusedNode.Nodes(intCount))
                            Exit For
                        End If
                    Next
                    FillDrawer()
                    btnNew.Enabled = True
                    ' After a drawer is opened, strnamepath is reset to mainNodeName rather than
                    ' extended with the drawer name.
                    strnamepath = mainNodeName
                Else
                    ' For a file there is nothing to open, so the routine returns early and skips
                    ' the txtPath and button updates at the end.
                    If strobjecttype.StartsWith("1") Then
                        ' file 
                        If strOpenFor = "SCAN" Then
                            btnOk.Enabled = True
                        End If
                        Return
                    Else
                        'folder
                        If strobjecttype = "MWFD" Then
                            For intCount = 0 To trvDir.FocusedNode.Nodes.Count - 1
                                If strobjectname = CStr(trvDir.FocusedNode.Nodes(intCount).GetDisplayText(0)) Then
                                    trvDir.SetFocusedNode(trvDir.FocusedNode.Nodes(intCount))
                                    Exit For
                                End If
                            Next
                            ' The workspace branches share one pattern: focus the matching child,
                            ' replace the combo entry, then call the fill method with a per-kind
                            ' number (10, 11, 5, 12, 13 or 14) or FillRecentDocument.
                            imgcmbDir.Properties.Items.RemoveAt(1)

                            imgcmbDir.Properties.Items.AddRange(New Object() {New ImageComboBoxItem(strobjectname, strobjectname, shrtimgindex)})
                            imgcmbDir.SelectedIndex = 1

                            ' blndra is held False only for the duration of the fill call and set
                            ' back to True once it returns.
                            blndra = False
                            FillDrawerFoldersMyWorkSpace(strobjecttype, strobjectname, 10, strobjecttype, strowner, strgroup)
                            blndra = True
                            btnNew.Enabled = True

                        ElseIf strobjecttype = "MWFL" Then
                            ' This guard, which repeats in every later workspace branch, allows
                            ' the remaining workspace kinds only when blnIsNewFile is True.
                            ' Otherwise it shows message A13 and returns without changing the
                            ' combo or the tree focus.
                            If blnIsNewFile = False Then
                                XtraMessageBox.Show(Me, Message("A13"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Return
                            End If
                            For intCount = 0 To trvDir.FocusedNode.Nodes.Count - 1
                                If strobjectname = CStr(trvDir.FocusedNode.Nodes(intCount).GetDisplayText(0)) Then
                                    trvDir.SetFocusedNode(trvDir.FocusedNode.Nodes(intCount))
                                    Exit For
                                End If
                            Next
                            imgcmbDir.Properties.Items.RemoveAt(1)

                            imgcmbDir.Properties.Items.AddRange(New Object() {New ImageComboBoxItem(strobjectname, strobjectname, shrtimgindex)})
                            imgcmbDir.SelectedIndex = 1

                            blndra = False
                            FillDrawerFoldersMyWorkSpace(strobjecttype, strobjectname, 11, strobjecttype, strowner, strgroup)
                            blndra = True
                            btnNew.Enabled = True

                        ElseIf strobjecttype = "MWRA" Then
                            If blnIsNewFile = False Then
                                XtraMessageBox.Show(Me, Message("A13"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Return
                            End If
                            For intCount = 0 To trvDir.FocusedNode.Nodes.Count - 1
                                If strobjectname = CStr(trvDir.FocusedNode.Nodes(intCount).GetDisplayText(0)) Then
                                    trvDir.SetFocusedNode(trvDir.FocusedNode.Nodes(intCount))
                                    Exit For
                                End If
                            Next
                            imgcmbDir.Properties.Items.RemoveAt(1)

                            imgcmbDir.Properties.Items.AddRange(New Object() {New ImageComboBoxItem(strobjectname, strobjectname, shrtimgindex)})
                            imgcmbDir.SelectedIndex = 1

                            blndra = False
                            ' Recent documents are listed through FillRecentDocument, which
                            ' receives only the type and name, not the owner and group.
                            FillRecentDocument(strobjecttype, strobjectname)
                            blndra = True
                            btnNew.Enabled = True

                        ElseIf strobjecttype = "MWCO" Then
                            If blnIsNewFile = False Then
                                XtraMessageBox.Show(Me, Message("A13"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Return
                            End If
                            For intCount = 0 To trvDir.FocusedNode.Nodes.Count - 1
                                If strobjectname = CStr(trvDir.FocusedNode.Nodes(intCount).GetDisplayText(0)) Then
                                    trvDir.SetFocusedNode(trvDir.FocusedNode.Nodes(intCount))
                                    Exit For
                                End If
                            Next
                            imgcmbDir.Properties.Items.RemoveAt(1)

                            imgcmbDir.Properties.Items.AddRange(New Object() {New ImageComboBoxItem(strobjectname, strobjectname, shrtimgindex)})
                            imgcmbDir.SelectedIndex = 1

                            blndra = False
                            FillDrawerFoldersMyWorkSpace(strobjecttype, strobjectname, 5, strobjecttype, strowner, strgroup)
                            blndra = True
                            btnNew.Enabled = True
                        ElseIf strobjecttype = "MWRAC" Then
                            If blnIsNewFile = False Then
                                XtraMessageBox.Show(Me, Message("A13"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Return
                            End If
                            For intCount = 0 To trvDir.FocusedNode.Nodes.Count - 1
                                If strobjectname = CStr(trvDir.FocusedNode.Nodes(intCount).GetDisplayText(0)) Then
                                    trvDir.SetFocusedNode(trvDir.FocusedNode.Nodes(intCount))
                                    Exit For
                                End If
                            Next
                            imgcmbDir.Properties.Items.RemoveAt(1)

                            imgcmbDir.Properties.Items.AddRange(New Object() {New ImageComboBoxItem(strobjectname, strobjectname, shrtimgindex)})
                            imgcmbDir.SelectedIndex = 1

                            blndra = False
                            FillDrawerFoldersMyWorkSpace(strobjecttype, strobjectname, 12, strobjecttype, strowner, strgroup)
                            blndra = True
                            btnNew.Enabled = True
                        ElseIf strobjecttype = "MWRAA" Then
                            If blnIsNewFile = False Then
                                XtraMessageBox.Show(Me, Message("A13"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Return
                            End If
                            For intCount = 0 To trvDir.FocusedNode.Nodes.Count - 1
                                If strobjectname = CStr(trvDir.FocusedNode.Nodes(intCount).GetDisplayText(0)) Then
                                    trvDir.SetFocusedNode(trvDir.FocusedNode.Nodes(intCount))
                                    Exit For
                                End If
                            Next
                            imgcmbDir.Properties.Items.RemoveAt(1)

                            imgcmbDir.Properties.Items.AddRange(New Object() {New ImageComboBoxItem(strobjectname, strobjectname, shrtimgindex)})
                            imgcmbDir.SelectedIndex = 1

                            blndra = False
                            FillDrawerFoldersMyWorkSpace(strobjecttype, strobjectname, 13, strobjecttype, strowner, strgroup)
                            blndra = True
                            btnNew.Enabled = True

                        ElseIf strobjecttype = "MWRAN" Then
                            If blnIsNewFile = False Then
                                XtraMessageBox.Show(Me, Message("A13"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Return
                            End If
                            For intCount = 0 To trvDir.FocusedNode.Nodes.Count - 1
                                If strobjectname = CStr(trvDir.FocusedNode.Nodes(intCount).GetDisplayText(0)) Then
                                    trvDir.SetFocusedNode(trvDir.FocusedNode.Nodes(intCount))
                                    Exit For
                                End If
                            Next
                            imgcmbDir.Properties.Items.RemoveAt(1)

                            imgcmbDir.Properties.Items.AddRange(New Object() {New ImageComboBoxItem(strobjectname, strobjectname, shrtimgindex)})
                            imgcmbDir.SelectedIndex = 1

                            blndra = False
                            FillDrawerFoldersMyWorkSpace(strobjecttype, strobjectname, 14, strobjecttype, strowner, strgroup)
                            blndra = True
                            btnNew.Enabled = True
                        Else
                            ' When the tree root is a workspace node, the tree is cleared and
                            ' refilled. The chain of folders leading to this object is then
                            ' rebuilt beneath the focused node.
                            If trvDir.FocusedNode.RootNode.Tag.ToString.StartsWith("MW") Then
                                'workspace case to populate workspace folders
                                trvDir.ClearNodes()
                                FillDocsvauttOnTree()
                                strnamepath = mainNodeName

                                ' The scalar result is expected to contain at least five
                                ' ">"-separated fields. Each field holds a "\"-separated list, and
                                ' the lists run in parallel: folder ids, names, owner groups,
                                ' owner names and access types. Single quotes in the type are
                                ' doubled before the value goes into the SQL text.
                                Dim strPathPublic As String = objDB.cmdExecuteScalar("SELECT DBO.ABSOLUTESECURTYOWNERID('" & strobjecttype.Replace("'", "''") & "','X')", False)
                                Dim strfolidpublic() As String = strPathPublic.Split(">")(0).Split("\")
                                Dim strnamepathpublic() As String = strPathPublic.Split(">")(1).Split("\")
                                Dim strownergroup() As String = strPathPublic.Split(">")(2).Split("\")
                                Dim strOwnerName() As String = strPathPublic.Split(">")(3).Split("\")
                                Dim strAccessType() As String = strPathPublic.Split(">")(4).Split("\")
                                Dim row1 As TreeListNode
                                ' The loop stops one element short of the id list's length, so its
                                ' last element is never turned into a node. For example, three
                                ' split elements create nodes only for indexes 0 and 1.
                                For i = 0 To strfolidpublic.Length - 2
                                    trvDir.BeginUnboundLoad()
                                    ' Each new node is appended under the focused node and then
                                    ' focused itself, so successive folders nest into one chain
                                    ' instead of becoming siblings.
                                    row1 = trvDir.AppendNode(New Object() {strnamepathpublic(i).ToString()}, trvDir.FocusedNode)
                                    row1.Tag = strfolidpublic(i)
                                    ' Column 1 holds the id field cut off ten characters past the
                                    ' last occurrence of this folder's id, prefixed with "\".
                                    ' Column 2 holds mainNodeName plus the name field up to and
                                    ' including this folder's name. strfolid and strnamepath
                                    ' receive the same two values, so after the loop they describe
                                    ' the deepest folder.
                                    row1(1) = "\" & strPathPublic.Split(">")(0).ToString.Substring(0, strPathPublic.Split(">")(0).ToString.LastIndexOf(strfolidpublic(i)) + 10)
                                    row1(2) = mainNodeName & "\" & strPathPublic.Split(">")(1).ToString.Substring(0, strPathPublic.Split(">")(1).ToString.LastIndexOf(strnamepathpublic(i)) + strnamepathpublic(i).Length)

                                    strnamepath = mainNodeName & "\" & strPathPublic.Split(">")(1).ToString.Substring(0, strPathPublic.Split(">")(1).ToString.LastIndexOf(strnamepathpublic(i)) + strnamepathpublic(i).Length)
                                    strfolid = "\" & strPathPublic.Split(">")(0).ToString.Substring(0, strPathPublic.Split(">")(0).ToString.LastIndexOf(strfolidpublic(i)) + 10)
                                    ' The state icon comes from IconArrayMain by the key "AUM"
                                    ' followed by the access-type code. If the key is missing,
                                    ' IndexOf returns -1.
                                    row1.StateImageIndex = IconArrayMain.IndexOf("AUM" & strAccessType(i).ToString)
                                    row1.SelectImageIndex = shrtimgindex

                                    If strownergroup(i).ToString() IsNot Nothing Then
                                        row1(4) = strownergroup(i).ToString()
                                        row1(5) = strOwnerName(i).ToString()
                                    End If
                                    trvDir.EndUnboundLoad()

                                    ' node1 and myNode keep the last appended node, and the next
                                    ' entry into this routine uses it through node1.
                                    trvDir.SetFocusedNode(row1)
                                    Me.trvDir.Select()
                                    myNode = row1
                                    node1 = row1
                                Next
                            End If
                            For intCount = 0 To trvDir.FocusedNode.Nodes.Count - 1
                                If strobjectname = CStr(trvDir.FocusedNode.Nodes(intCount).GetDisplayText(0)) Then
                                    trvDir.SetFocusedNode(trvDir.FocusedNode.Nodes(intCount))
                                    Exit For
                                End If
                            Next
                            imgcmbDir.Properties.Items.RemoveAt(1)

                            imgcmbDir.Properties.Items.AddRange(New Object() {New ImageComboBoxItem(strobjectname, strobjectname, shrtimgindex)})
                            imgcmbDir.SelectedIndex = 1

                            blndra = False
                            ' The general folder branch uses FillDrawerFolders with the fixed
                            ' argument 3. For retention callers, btnNew stays disabled.
                            FillDrawerFolders(strobjecttype, strobjectname, strobjecttype, strowner, strgroup, 3)
                            blndra = True

                            If intCallFrom = OpenVaultCallFrom.Retention_Client OrElse intCallFrom = OpenVaultCallFrom.Retention_Server Then
                                btnNew.Enabled = False
                            Else
                                btnNew.Enabled = True
                            End If
                        End If
                    End If
                End If
                ' txtPath is built one of three ways. A workspace node that is itself focused
                ' shows the Workspace resource name, with the second root name inserted for MWRAC,
                ' MWRAA and MWRAN, followed by the node's first column. A plain folder under a
                ' workspace root shows the database name path. Everything else shows strnamepath.
                If trvDir.FocusedNode.RootNode.Tag.ToString.StartsWith("MW") Then
                    If trvDir.FocusedNode.Tag.ToString.StartsWith("MW") Then


                        If strobjecttype = "MWRAC" Or strobjecttype = "MWRAA" Or strobjecttype = "MWRAN" Then
                            txtPath.Text = My.Resources.imgcmbDir_RootNode_Workspace & "\" & My.Resources.clsTree_DVRootNode4 & "\" & trvDir.FocusedNode(0).ToString
                        Else
                            txtPath.Text = My.Resources.imgcmbDir_RootNode_Workspace & "\" & trvDir.FocusedNode(0).ToString
                        End If
                    Else
                        Dim strfolname As String
                        ' The last segment of strfolid becomes the folder key: "\A\B" gives "B"
                        ' through GetFileName, and "\A\B\" is first trimmed so that it also gives
                        ' "B".
                        If strfolid.EndsWith("\") = False Then
                            strfolname = System.IO.Path.GetFileName(strfolid)
                        Else
                            strfolname = strfolid.TrimEnd("\"c).Split("\").Last
                        End If
                        ' NAMEPATH is looked up for that key with the 'N' argument, and the result
                        ' is prefixed with mainNodeName.
                        Me.txtPath.Text = mainNodeName & "\" & objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH('" & strfolname.Replace("'", "''") & "','N')", False)
                    End If
                Else
                    Me.txtPath.Text = strnamepath
                End If
                ' Workspace nodes keep the search list and the New button off and clear the search
                ' text. This overrides any btnNew value set earlier in the routine.
                If trvDir.FocusedNode.Tag.ToString.StartsWith("MW") Then
                    mruSrchFldr.Enabled = False
                    btnNew.Enabled = False
                    mruSrchFldr.Text = ""
                Else
                    ' Non-workspace folders turn searching and New back on, except for the two
                    ' retention callers, which keep their current button state.
                    If intCallFrom <> OpenVaultCallFrom.Retention_Client AndAlso intCallFrom <> OpenVaultCallFrom.Retention_Server Then
                        mruSrchFldr.Enabled = True
                        btnNew.Enabled = True
                    End If
                End If
            End If
        Catch ex As Exception
            ' The full exception text is always logged, and it is shown in a message box only when
            ' show_error is True.
            WriteLog(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            Return
        End Try
    End Sub
End Class
