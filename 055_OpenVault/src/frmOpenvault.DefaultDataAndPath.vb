' Loads folder and saved-search data into the form's grid, tree and combo box, and manages the
' link button and navigation-bar shortcuts. FillDefaultData and setPath both walk a
' backslash-separated chain of folder ids. For each level they append one tree node under the
' currently focused node and then focus it, so the deepest folder ends up focused and replaces the
' second item of imgcmbDir. The fields myNode, strnamepath and strfolid hold that position for the
' hover, tooltip and drawer-filling code. Every method catches all exceptions, logs them, and
' shows them only when show_error is set.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports GalbeRio

Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaration"

#End Region

#Region "Frequently Changing Methods"
    ''' <summary>
    ''' Fills gdSaveSearch with saved searches whose SSNO starts with "SS", excluding SS9999, sorted
    ''' by SSNAME. Non-admins only get rows with SECURITY '0' or rows they own, and quotes in
    ''' strUserId are doubled before it goes into the SQL. When blnIsNewFile is set, TYPEOFSEARCH 2
    ''' rows are also included.
    ''' </summary>
    Private Sub FillSaveSearchData()
        Try
            Dim dt As DataTable
            If blnIsAdmin = False Then
                If blnIsNewFile Then
                    dt = objDB.cmdDataTable("SELECT * FROM SAVESEARCH WHERE (SECURITY='0' OR SOWNER='" + Replace(strUserId, "'", "''") + "')  AND SUBSTRING(SSNO,1,2)='SS' AND ((TYPEOFSEARCH=1 AND SHOWCRITERIA='N')OR (TYPEOFSEARCH='2')) AND SSNO<>'SS9999' ORDER BY SSNAME")
                Else
                    dt = objDB.cmdDataTable("SELECT * FROM SAVESEARCH WHERE (SECURITY='0' OR SOWNER='" + Replace(strUserId, "'", "''") + "')  AND SUBSTRING(SSNO,1,2)='SS' AND (TYPEOFSEARCH=1 AND SHOWCRITERIA='N') AND SSNO<>'SS9999' ORDER BY SSNAME")
                End If
            Else
                If blnIsNewFile Then
                    dt = objDB.cmdDataTable("SELECT * FROM SAVESEARCH WHERE SUBSTRING(SSNO,1,2)='SS'  AND ((TYPEOFSEARCH=1 AND SHOWCRITERIA='N')OR (TYPEOFSEARCH='2')) AND SSNO<>'SS9999' ORDER BY SSNAME")
                Else
                    dt = objDB.cmdDataTable("SELECT * FROM SAVESEARCH WHERE SUBSTRING(SSNO,1,2)='SS'  AND (TYPEOFSEARCH=1 AND SHOWCRITERIA='N') AND SSNO<>'SS9999' ORDER BY SSNAME")
                End If

            End If
            ' The ICON column is added to the freshly queried table, so each call starts from a
            ' table without it. Every row gets its own Bitmap copy of image 7 from ImgSmall.
            Dim dc As New DataColumn("ICON", GetType(Object))
            dt.Columns.Add(dc)
            For Count As Integer = 0 To dt.Rows.Count - 1
                dt.Rows(Count)("ICON") = New Bitmap(Me.ImgSmall.Images(7))
            Next
            gdSaveSearch.DataSource = dt
            ' Only the name and the icon stay visible. Every other column returned by SELECT * is
            ' hidden.
            For Each column As GridColumn In gvSaveSearch.Columns
                If (column.FieldName = "SSNAME" Or column.FieldName = "ICON") Then
                    column.Visible = True
                Else
                    column.Visible = False
                End If
            Next
            ' The picture editor makes the ICON cell draw its Bitmap instead of text. AllowEdit is
            ' switched back to False below, so in the end neither visible column can be edited.
            Dim rpImg As New RepositoryItemPictureEdit()
            gdSaveSearch.RepositoryItems.Add(rpImg)
            gvSaveSearch.Columns("ICON").OptionsColumn.AllowEdit = True
            gvSaveSearch.Columns("ICON").ColumnEdit = rpImg
            gvSaveSearch.Columns("ICON").VisibleIndex = 0
            gvSaveSearch.Columns("ICON").Width = 20
            gvSaveSearch.Columns("ICON").OptionsColumn.AllowEdit = False
            gvSaveSearch.Columns("SSNAME").OptionsColumn.AllowEdit = False
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds trvDir as a chain of nodes for the folder strID. GetPath(strID, "N") is split at
    ''' "&gt;" into an id path (part 0) and a name path (part 1), and both are split again at "\".
    ''' Returns False when the first id segment reads "FALSE" in any case, or when anything throws.
    ''' The Exit Function there returns the default False, because blnValid is never returned on
    ''' that path.
    ''' </summary>
    Private Function FillDefaultData(ByVal strID As String, Optional ByVal callFrom As String = "") As Boolean
        Try
            Dim blnValid As Boolean = True
            Dim folderpath As String() = GetPath(strID, "N").Split(">")
            Dim strNamePath As String() = folderpath(1).Split("\")
            Dim strIdPath As String() = folderpath(0).Split("\")
            If strIdPath(0).ToUpper(Cl_En) = "FALSE" Then
                blnValid = False
                Exit Function
            End If

            ' The tree is cleared and refilled before the chain is appended. Each new node takes
            ' trvDir.FocusedNode as its parent, so the chain hangs under whichever node is focused
            ' after FillDocsvauttOnTree.
            trvDir.ClearNodes()
            FillDocsvauttOnTree()
            ' The icon index depends on the level and on callFrom. The top level always looks up
            ' "AUM" plus its ICONID in IconArrayMain. Deeper levels use 1 when callFrom is empty,
            ' and do the same lookup for "CREATESHORTCUT". Any other callFrom leaves nidx at its
            ' previous value.
            For FCount As Int16 = 0 To strNamePath.Length - 1
                If FCount = 0 Then
                    nidx = IconArrayMain.IndexOf("AUM" & objDB.cmdExecuteScalar("SELECT ICONID  FROM FOLDERSTRUCTURE WHERE FOLDERID ='" & Replace(strIdPath(FCount), "'", "''") & "'", False))
                ElseIf callFrom = "" Then
                    nidx = 1
                ElseIf callFrom = "CREATESHORTCUT" Then
                    nidx = IconArrayMain.IndexOf("AUM" & objDB.cmdExecuteScalar("SELECT ICONID  FROM FOLDERSTRUCTURE WHERE FOLDERID ='" & Replace(strIdPath(FCount), "'", "''") & "'", False))
                End If
                Dim node = trvDir.AppendNode(New Object() {strNamePath(FCount)}, trvDir.FocusedNode.Id, -1, -1, nidx)
                node.HasChildren = True
                node.Tag = strIdPath(FCount)
                node.Item(0) = strNamePath(FCount)
                ' Item(1) builds the id path and Item(2) builds the display path, and "\\" is
                ' collapsed to "\". Example: ids "FD1\FD2" with names "A\B" give "\FD1", then
                ' "\FD1\FD2", and mainNodeName & "\A", then mainNodeName & "\A\B". Only the top
                ' node gets Item(3).
                If FCount = 0 Then
                    node.Item(1) = Replace("\" & strIdPath(FCount), "\\", "\")
                    node.Item(2) = mainNodeName & Replace("\" & strNamePath(FCount), "\\", "\")
                    node.Item(3) = strIdPath(FCount)

                Else
                    node.Item(1) = Replace(trvDir.FocusedNode.Item(1) & "\" & strIdPath(FCount), "\\", "\")
                    node.Item(2) = Replace(trvDir.FocusedNode.Item(2) & "\" & strNamePath(FCount), "\\", "\")
                End If
                trvDir.SetFocusedNode(node)
            Next
            ' The combo box must already hold an item at index 1. That item is replaced with the
            ' deepest node's text and state image, and then selected.
            imgcmbDir.Properties.Items.RemoveAt(1)
            imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(trvDir.FocusedNode.GetValue(0), trvDir.FocusedNode.GetValue(0), trvDir.FocusedNode.StateImageIndex)})
            imgcmbDir.SelectedIndex = 1
            mruSrchFldr.Enabled = True
            mruSrchFldr.Text = ""
            Return blnValid
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Expands node and focuses the first child whose column-0 text matches strPath, ignoring case.
    ''' If no child matches, the focus stays where it is.
    ''' </summary>
    Private Sub SetNode(ByVal node As DevExpress.XtraTreeList.Nodes.TreeListNode, ByVal strPath As String)
        Try

            node.Expanded = True
            Dim nNodes As DevExpress.XtraTreeList.Nodes.TreeListNodes = node.Nodes
            For Each ChildNode As DevExpress.XtraTreeList.Nodes.TreeListNode In nNodes
                If StrComp(ChildNode.GetDisplayText(0).ToString.ToUpper(Cl_En), strPath.ToUpper(Cl_En)) = 0 Then
                    trvDir.SetFocusedNode(ChildNode)
                    Exit For
                End If
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Acts only when exactly one item is selected. A folder ("FD") needs the READ right, otherwise
    ''' message A10 is shown. After AddShortCut the button is left disabled. A file ("FL") just
    ''' disables the button, and any other tag leaves it as it is.
    ''' </summary>
    Private Sub btnCreateLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreateLink.Click
        Try
            If lvdrfl.SelectedItems.Count = 1 Then
                If lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("FD") Then
                    If lvdrfl.SelectedItems(0).Selected = True Then
                        If Not FileFolderRight(lvdrfl.SelectedItems(0).Tag, modOpenvault.RIGHT.READ, Nothing) Then
                            XtraMessageBox.Show(Me, Message("A10"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                        btnCreateLink.Enabled = True
                        AddShortCut(lvdrfl.SelectedItems(0).Text, lvdrfl.SelectedItems(0).Tag, lvdrfl.SelectedItems(0).ImageIndex)
                        btnCreateLink.Enabled = False
                    End If
                ElseIf lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("FL") Then
                    btnCreateLink.Enabled = False
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Removes itemToRemove from the navigation bar and saves the remaining shortcut tags. An item
    ''' tagged "DV" is never removed, and a Nothing item does nothing.
    ''' </summary>
    Private Sub RemoveShortcut()
        Try
            If Not itemToRemove Is Nothing Then
                If itemToRemove.Tag = "DV" Then
                    Exit Sub
                End If
                itemToRemove.Dispose()
                Dim strShortcutDtl As String = ""
                ' The loop walks backwards and prepends each tag, so the string keeps the
                ' on-screen order. Example: tags A, B, C give "A@B@C@", and the trailing "@" is
                ' cut below to leave "A@B@C". An empty group stores "".
                For Idx As Int16 = NavBarControl1.ActiveGroup.ItemLinks.Count - 1 To 0 Step -1
                    strShortcutDtl = NavBarControl1.ActiveGroup.ItemLinks(Idx).Item.Tag.ToString & "@" & strShortcutDtl
                Next
                If strShortcutDtl.Length > 0 Then
                    strShortcutDtl = strShortcutDtl.Substring(0, strShortcutDtl.Length - 1)
                End If
                ' The list is written to the "shortcut" value under HKEY_CURRENT_USER. If the
                ' subkey does not exist, OpenSubKey returns Nothing, and the SetValue failure ends
                ' in the Catch.
                Using regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", True)
                    regKey.SetValue("shortcut", strShortcutDtl)
                End Using
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub


    Private Sub lvdrfl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvdrfl.MouseDown
        Try

            ' With nothing selected, the button keeps whatever state it had.
            If lvdrfl.SelectedItems.Count = 0 Then
                Exit Sub
            End If
            ' The selected item's state is tested. The button goes on when that item is a
            ' folder or drawer outside Retention_Server mode, and any other selected item turns it
            ' off.
            If lvdrfl.SelectedItems(0).Selected = True Then
                If (Convert.ToString(lvdrfl.SelectedItems(0).Tag).StartsWith("FD") OrElse Convert.ToString(lvdrfl.SelectedItems(0).Tag).StartsWith("DR")) And IntCallFrom <> OpenVaultCallFrom.Retention_Server Then
                    btnCreateLink.Enabled = True
                Else
                    btnCreateLink.Enabled = False
                End If
            Else
                btnCreateLink.Enabled = False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Private Sub lvdrfl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvdrfl.KeyUp
        Try
            ' Only arrow keys re-evaluate the button. SelectedItems(0) throws when nothing is
            ' selected, and that lands in the Catch. Tags other than FD, DR or FL leave the button
            ' unchanged.
            If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                If lvdrfl.Items(lvdrfl.SelectedItems(0).Index).Selected = True Then
                    If (lvdrfl.Items(lvdrfl.SelectedItems(0).Index).Tag.ToString.StartsWith("FD") Or lvdrfl.Items(lvdrfl.SelectedItems(0).Index).Tag.ToString.StartsWith("DR")) And IntCallFrom <> OpenVaultCallFrom.Retention_Server Then
                        btnCreateLink.Enabled = True
                    ElseIf lvdrfl.Items(lvdrfl.SelectedItems(0).Index).Tag.ToString.StartsWith("FL") Then
                        btnCreateLink.Enabled = False
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Moves the tree focus back to myNode, the node last focused by setPath, and then hands input
    ''' focus back to the list.
    ''' </summary>
    Private Sub lvdrfl_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Not myNode Is Nothing Then
                trvDir.FocusedNode = myNode
                trvDir.Select()
            End If
            lvdrfl.Select()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region

#Region "Open Document"
    ''' <summary>
    ''' The tooltip mirrors strnamepath, which setPath keeps as the display path. While that field
    ''' is Nothing, the tooltip is not touched.
    ''' </summary>
    Private Sub txtPath_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPath.MouseMove
        Try
            If Not strnamepath Is Nothing Then
                txtPath.ToolTip = strnamepath
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the tree under node1 for a path of folder ids, such as "\FD1\FD2". It sets the
    ''' combo box, strnamepath, strfolid, txtPath and btnNew, and fills the last folder's drawer
    ''' contents. The tree stays hidden (Visible = False) for the whole method.
    ''' </summary>
    Public Sub setPath(ByVal strpath As String) 'Used in Add To Cabinet 
        Dim dsFolder As New DataSet
        Dim folderName As String
        Dim securityID As String
        Dim ownerID As String
        Dim Iconid As Int16
        Dim nodeNameid As String
        Dim IconName As String
        Dim nodetemp As DevExpress.XtraTreeList.Nodes.TreeListNode

        Try
            trvDir.Visible = False
            Iconid = 0
            IconName = ""
            nodeNameid = mainNodeName
            btnOk.Enabled = True
            ' Strips a leading "\\" or "\" so that split element 0 is the top folder id. For
            ' example, "\\FD1\FD2" becomes "FD1\FD2".
            If strpath.StartsWith("\\") Then
                strpath = strpath.Substring(2)
            ElseIf strpath.StartsWith("\") Then
                strpath = strpath.Substring(1)
            End If
            Dim strPathId() As String = strpath.Split("\")
            ' When the stripped path is exactly ten characters long, the database function
            ' ISFILEFOLDEREXIST is asked first. An answer of "F" ends the method with nothing
            ' built.
            If Len(strpath) = 10 Then
                If objDB.cmdExecuteScalar("SELECT DBO.ISFILEFOLDEREXIST('" & Replace(strPathId(0), "'", "''") & "')", False) = "F" Then
                    Exit Sub
                End If
            End If
            ' FolderDetails returns Nothing for ids not starting with "FD". In that case Rows(0)
            ' throws and the method stops in the Catch.
            dsFolder = FolderDetails(strPathId(0))
            folderName = dsFolder.Tables(0).Rows(0)("FOLDERNAME")
            securityID = dsFolder.Tables(0).Rows(0)("SECURITYID")
            ownerID = dsFolder.Tables(0).Rows(0)("OWNERID")
            ' The top folder gets a node only when its name differs from mainNodeName. Otherwise
            ' nodetemp stays Nothing for the steps below.
            If StrComp(folderName, mainNodeName) <> 0 Then
                Iconid = IconArrayMain.IndexOf("AUM" & dsFolder.Tables(0).Rows(0)("ICONID"))
                nodetemp = trvDir.AppendNode(New Object() {folderName}, node1)
                nodetemp.Tag = strPathId(0)
                nodetemp.Item(1) = trvDir.FocusedNode.Item(1) & "\" & nodetemp.Tag
                nodetemp.Item(2) = trvDir.FocusedNode.Item(2) & "\" & folderName
                nodetemp.Item(4) = securityID
                nodetemp.Item(5) = ownerID
                nodetemp.StateImageIndex = Iconid
                nodetemp.SelectImageIndex = Iconid
                imgcmbDir.Properties.Items.RemoveAt(1)
                imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(IconName, IconName, Iconid)})
                imgcmbDir.SelectedIndex = 1
            End If
            ' A single-id path focuses the new node, puts the folder in the combo box, and fills
            ' its drawer contents right away. A longer path instead starts the strfolid and
            ' strnamepath accumulators. strnamepath is appended to, not reset, so it keeps
            ' whatever it held before.
            If Not strPathId Is Nothing AndAlso strPathId.Length = 1 Then
                If Not nodetemp Is Nothing Then
                    trvDir.FocusedNode = nodetemp
                    myNode = nodetemp
                End If
                nodeNameid = strPathId(0)
                IconName = folderName
                Iconid = IconArrayMain.IndexOf("AUM" & dsFolder.Tables(0).Rows(0)("ICONID"))

                imgcmbDir.Properties.Items.RemoveAt(1)
                imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(IconName, IconName, Iconid)})
                imgcmbDir.SelectedIndex = 1
                FillDrawerFolders(nodeNameid, IconName, nodeNameid, securityID, ownerID, FolderType.DrawerFolder)  '' 3 for drawerfolder
            Else
                strfolid = "\" + strPathId(0)
                strnamepath = strnamepath + "\" + folderName
            End If
            Dim strFolderId As String = ""
            Dim strFolderName As String = ""
            Dim strFoldersId As String = ""
            Dim strFoldersName As String = ""

            ' Each deeper id becomes a child of the previous node, with security id in Item(4) and
            ' owner id in Item(5). The Begin/EndUnboundLoad pair batches the tree update while the
            ' node's values are filled in.
            For i As Int16 = 1 To strPathId.Length - 1
                strFolderId = strPathId(i)
                Dim ds As New DataSet
                ds = FolderDetails(strPathId(i))
                strFolderName = ds.Tables(0).Rows(0)("FOLDERNAME")
                strFoldersId = ds.Tables(0).Rows(0)("SECURITYID")
                strFoldersName = ds.Tables(0).Rows(0)("OWNERID")
                Iconid = 0
                trvDir.BeginUnboundLoad()
                trvDir.FocusedNode = nodetemp
                myNode = nodetemp
                nodetemp = trvDir.AppendNode(New Object() {strFolderName}, trvDir.FocusedNode)
                nodetemp.Tag = strPathId(i)
                Iconid = IconArrayMain.IndexOf("AUM" & ds.Tables(0).Rows(0)("ICONID"))
                ' A parent whose Tag is "0", compared without case, is treated as the root. The
                ' child's paths then start from "\" and mainNodeName, and Item(3) takes the top
                ' folder's name.
                If StrComp(trvDir.FocusedNode.Tag, "0", CompareMethod.Text) <> 0 Then
                    nodetemp.Item(1) = trvDir.FocusedNode.Item(1) & "\" & nodetemp.Tag
                    nodetemp.Item(2) = trvDir.FocusedNode.Item(2) & "\" & strFolderName
                    nodetemp.StateImageIndex = Iconid
                    nodetemp.SelectImageIndex = Iconid
                    nodetemp.Item(4) = strFoldersId
                    nodetemp.Item(5) = strFoldersName
                Else
                    nodetemp.Item(1) = "\" & nodetemp.Tag
                    nodetemp.Item(2) = mainNodeName & "\" & strFolderName
                    nodetemp.Item(3) = folderName
                    nodetemp.StateImageIndex = Iconid
                    nodetemp.SelectImageIndex = Iconid
                    nodetemp.Item(4) = strFoldersId
                    nodetemp.Item(5) = strFoldersName
                End If
                trvDir.EndUnboundLoad()
                trvDir.SetFocusedNode(nodetemp)
                myNode = nodetemp
                ' txtPath shows the path up to the parent here. It is set again after the loop.
                txtPath.Text = strnamepath
                strnamepath = strnamepath & "\" & strFolderName
                strfolid = strfolid & "\" & strPathId(i)
            Next

            ' After the loop, both accumulators end with the last folder, and one segment is cut
            ' off. Example: ids "FD1\FD2\FD3" with names N1, N2, N3 leave strfolid "\FD1\FD2" and
            ' strnamepath ending "\N1\N2". The last folder itself is then filled through
            ' FillDrawerFolders.
            If Len(strFolderId) > 1 AndAlso Len(strFolderName) >= 1 Then
                imgcmbDir.Properties.Items.RemoveAt(1)
                imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(strFolderName, strFolderName, Iconid)})
                imgcmbDir.SelectedIndex = 1
                strnamepath = strnamepath.Substring(0, strnamepath.LastIndexOf("\"))
                strfolid = strfolid.Substring(0, strfolid.LastIndexOf("\"))

                FillDrawerFolders(strFolderId, strFolderName, strFolderId, strFoldersId, strFoldersName, FolderType.DrawerFolder) 'three  stand for drawer Folders
            End If
            blndra = True

            ' btnNew stays off for TASK and QSEARCH, and for both retention call modes. In
            ' ADDINSVIEW it is off only while the combo value equals mainNodeName, and otherwise
            ' it is on.
            If strOpenFor = "TASK" Or strOpenFor = "QSEARCH" Then
                btnNew.Enabled = False
            ElseIf IntCallFrom = OpenVaultCallFrom.Retention_Client Or IntCallFrom = OpenVaultCallFrom.Retention_Server Then
                btnNew.Enabled = False
            ElseIf strOpenFor = "ADDINSVIEW" Then
                If imgcmbDir.EditValue = mainNodeName Then
                    btnNew.Enabled = False
                Else
                    btnNew.Enabled = True
                End If
            Else
                btnNew.Enabled = True
            End If
            txtPath.Text = strnamepath
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the FOLDERSTRUCTURE row set for a folder id starting with "FD". For any other id, or
    ''' when the query throws, it falls through and returns Nothing.
    ''' </summary>
    Public Function FolderDetails(ByVal strFolderID As String) As DataSet
        Try

            If strFolderID.StartsWith("FD") Then
                Return objDB.cmdDataset("SELECT * FROM FOLDERSTRUCTURE WHERE FOLDERID = '" & Replace(strFolderID, "'", "''") & "'")
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Refocuses myNode whenever the mouse hovers over the tree, so the highlighted folder stays
    ''' the one setPath left.
    ''' </summary>
    Private Sub trvDir_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles trvDir.MouseHover
        Try
            If Not myNode Is Nothing Then
                trvDir.FocusedNode = myNode
                trvDir.Select()
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

#End Region

End Class
