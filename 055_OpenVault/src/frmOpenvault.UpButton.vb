' Handles the Up button of the vault browser by moving the tree focus from the current node to its
' parent, deleting the node that was left, and refreshing the location combo, the file list and
' the path box to match. Nodes under a workspace root (root tag starting with "MW") are handled by
' tag, each refilling the view through its own fill routine; folder nodes and nodes in other trees
' share the MoveUpFolder path. That path finds the parent folder id, then either rebuilds the
' whole tree when the id is "0" or loads the parent's contents from a stored procedure, filters
' them by list rights and fills the list view. Each click removes one trailing segment from the
' strnamepath and strfolid path strings, and the security rows it reads are merged into
' dsSecurityRight. Focus always moves to the parent before the child is deleted, so every later
' step reads the parent node.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Nodes
Imports DBOperation
Imports DevExpress.XtraTreeList
Imports GalbeRio
Imports System.Data.SqlClient
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUp.Click

        trvDir.Visible = False
        Dim arrIgnoreId As New ArrayList

        Try
            btnUp.Enabled = True
            ' A Nothing string compares equal to "" in Visual Basic, so this test is False for an
            ' empty path as well as for Nothing. When a path is set, focus is forced back to node1
            ' unless the focused node's text matches the last path segment; for "Vault\Docs" that
            ' segment is "Docs".
            If strnamepath <> Nothing Then
                If trvDir.FocusedNode.GetDisplayText(0).ToString <> strnamepath.Substring(strnamepath.LastIndexOf("\") + 1) Then trvDir.FocusedNode = node1
            Else
                If node1 IsNot Nothing Then trvDir.FocusedNode = node1
            End If

            ' A root tag starting with "MW" marks the workspace tree, where what each node tag
            ' means decides how to go up; every branch below ends in Exit Sub except the folder
            ' case, which jumps to MoveUpFolder.
            If trvDir.FocusedNode.RootNode.Tag.ToString.StartsWith("MW") Then
                btnOk.Enabled = True
                ' A tag of exactly "MW" is the workspace root itself, which has no parent, so
                ' nothing else changes.
                If trvDir.FocusedNode.Tag.ToString = "MW" Then Exit Sub
                'my work space
                Dim strMSTR_TYPE As String = trvDir.FocusedNode.Tag.ToString
                ' The parent's first-column text and its selected image index are read now, before
                ' focus moves, and are reused as the new combo entry and as the name passed to the
                ' fill routines.
                Dim stPrntNode As String = trvDir.FocusedNode.ParentNode(0).ToString
                Dim intMID_TYPE As Short = trvDir.FocusedNode.ParentNode.SelectImageIndex
                Dim strPID As String = ""
                Dim strFilterFLID As String = ""
                ' The workspace branches below share one pattern: read the parent's tag, focus the
                ' parent, delete the old child, replace the combo's second entry with the parent,
                ' then refill the view.
                If strMSTR_TYPE = "MWFD" Then
                    'my work fodler in WorkSpace
                    strMSTR_TYPE = trvDir.FocusedNode.ParentNode.Tag.ToString
                    ' The node is kept in a variable because focus must move to the parent before
                    ' it is deleted; the order is what lets the following lines see the parent as
                    ' the focused node.
                    Dim nd As TreeListNode = trvDir.FocusedNode
                    trvDir.SetFocusedNode(trvDir.FocusedNode.ParentNode)
                    trvDir.DeleteNode(nd)
                    ' This removes the entry at index 1 and appends the parent, so it depends on
                    ' the combo holding a fixed entry at index 0 plus one current-location entry;
                    ' with fewer items RemoveAt throws and the outer Catch logs the error.
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(stPrntNode, stPrntNode, intMID_TYPE)})
                    imgcmbDir.SelectedIndex = 1
                    blndra = True
                    ' strMSTR_TYPE now holds the parent's tag, so a folder inside another
                    ' workspace folder refills that folder's contents, and otherwise the whole
                    ' workspace is refilled.
                    If strMSTR_TYPE = "MWFD" Then
                        FillDrawerFoldersMyWorkSpace(strMSTR_TYPE, stPrntNode, 10, strMSTR_TYPE, strPID, strFilterFLID)
                    Else
                        FillMyWorkSpace()
                    End If
                    blndra = True
                    'add for mywork space filters

                ElseIf strMSTR_TYPE = "MWFL" Then
                    'my work return
                    strMSTR_TYPE = trvDir.FocusedNode.ParentNode.Tag.ToString
                    Dim nd As TreeListNode = trvDir.FocusedNode
                    trvDir.SetFocusedNode(trvDir.FocusedNode.ParentNode)
                    trvDir.DeleteNode(nd)
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(stPrntNode, stPrntNode, intMID_TYPE)})
                    imgcmbDir.SelectedIndex = 1
                    FillMyWorkSpace()
                    'add for mywork space filters
                ElseIf strMSTR_TYPE = "MWRA" Then
                    'recent activity
                    strMSTR_TYPE = trvDir.FocusedNode.ParentNode.Tag.ToString
                    Dim nd As TreeListNode = trvDir.FocusedNode
                    trvDir.SetFocusedNode(trvDir.FocusedNode.ParentNode)
                    trvDir.DeleteNode(nd)
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(stPrntNode, stPrntNode, intMID_TYPE)})
                    imgcmbDir.SelectedIndex = 1
                    FillMyWorkSpace()
                    'add for mywork space filters
                ElseIf strMSTR_TYPE = "MWCO" Then
                    strMSTR_TYPE = trvDir.FocusedNode.ParentNode.Tag.ToString
                    Dim nd As TreeListNode = trvDir.FocusedNode
                    trvDir.SetFocusedNode(trvDir.FocusedNode.ParentNode)
                    trvDir.DeleteNode(nd)
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(stPrntNode, stPrntNode, intMID_TYPE)})
                    imgcmbDir.SelectedIndex = 1
                    FillMyWorkSpace()
                    'add for mywork space filters
                ElseIf strMSTR_TYPE = "MWRAC" Then
                    'recent activity created and modified folders
                    txtPath.Text = strnamepath & "\" & My.Resources.Resources.clsTree_DVRootNode4
                    strMSTR_TYPE = trvDir.FocusedNode.ParentNode.Tag.ToString
                    Dim nd As TreeListNode = trvDir.FocusedNode
                    trvDir.SetFocusedNode(trvDir.FocusedNode.ParentNode)
                    trvDir.DeleteNode(nd)
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(stPrntNode, stPrntNode, intMID_TYPE)})
                    imgcmbDir.SelectedIndex = 1
                    blndra = True
                    FillRecentDocument(strMSTR_TYPE, stPrntNode)
                    blndra = True
                ElseIf strMSTR_TYPE = "MWRAA" Then
                    'recent activity created and modified folders
                    txtPath.Text = strnamepath & "\" & My.Resources.Resources.clsTree_DVRootNode4
                    strMSTR_TYPE = trvDir.FocusedNode.ParentNode.Tag.ToString
                    Dim nd As TreeListNode = trvDir.FocusedNode
                    trvDir.SetFocusedNode(trvDir.FocusedNode.ParentNode)
                    trvDir.DeleteNode(nd)
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(stPrntNode, stPrntNode, intMID_TYPE)})
                    imgcmbDir.SelectedIndex = 1
                    blndra = True
                    FillRecentDocument(strMSTR_TYPE, stPrntNode)
                    blndra = True
                ElseIf strMSTR_TYPE = "MWRAN" Then
                    'recent activity created and modified folders
                    txtPath.Text = strnamepath & "\" & My.Resources.Resources.clsTree_DVRootNode4
                    strMSTR_TYPE = trvDir.FocusedNode.ParentNode.Tag.ToString
                    Dim nd As TreeListNode = trvDir.FocusedNode
                    trvDir.SetFocusedNode(trvDir.FocusedNode.ParentNode)
                    trvDir.DeleteNode(nd)
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(stPrntNode, stPrntNode, intMID_TYPE)})
                    imgcmbDir.SelectedIndex = 1
                    blndra = True
                    FillRecentDocument(strMSTR_TYPE, stPrntNode)
                    blndra = True
                ElseIf strMSTR_TYPE.StartsWith("FD") Then
                    GoTo MoveUpFolder
                End If
                ' Any other workspace tag stops here after only enabling the OK button.
                Exit Sub
            End If
MoveUpFolder:
            ' One trailing segment is cut from the name path, so "Vault\A\B" becomes "Vault\A"; a
            ' path with no backslash is left as it is.
            If strnamepath.ToString.Contains("\") Then strnamepath = strnamepath.Substring(0, strnamepath.LastIndexOf("\"))
            Dim strFolderId As String
            ' Inside the workspace, a folder's parent id is looked up from
            ' FOLDERSTRUCTURE.FOLDERHEADER, with single quotes doubled for the SQL literal; in
            ' every other case the parent node's tag is used as the folder id.
            If trvDir.FocusedNode.RootNode.Tag.ToString.StartsWith("MW") Then
                If Not trvDir.FocusedNode.Tag.ToString.StartsWith("MW") Then
                    strFolderId = objDB.cmdExecuteScalar("SELECT FOLDERHEADER FROM FOLDERSTRUCTURE WHERE FOLDERID='" & trvDir.FocusedNode.Tag.ToString.Replace("'", "''") & "'", False)
                Else
                    strFolderId = trvDir.FocusedNode.ParentNode.Tag.ToString
                End If
            Else
                strFolderId = trvDir.FocusedNode.ParentNode.Tag.ToString
            End If
            ' As above, focus moves to the parent before the child is deleted, and the list view's
            ' sorter is cleared so the new items keep the order the query returns.
            Dim parentNode As TreeListNode = trvDir.FocusedNode
            trvDir.SetFocusedNode(trvDir.FocusedNode.ParentNode)
            trvDir.DeleteNode(parentNode)
            lvdrfl.Clear()
            lvdrfl.ListViewItemSorter = Nothing
            ' A parent id of "0" is treated as the top level. The tree is cleared and rebuilt from
            ' scratch, Up is disabled, and OK stays enabled only when the dialog was opened for
            ' quick search or watch folder.
            If strFolderId = "0" Then
                trvDir.ClearNodes()
                FillDrawer()
                FillDocsvauttOnTree()
                btnUp.Enabled = False
                btnOk.Enabled = False
                If strOpenFor = "QSEARCH" Or strOpenFor = "WTCHFLDR" Then btnOk.Enabled = True
                strfolid = ""
                'drawer node selected ,qsearch and watch folder
            Else
                ''display folder from folder id
                If Not blnIsNewFile Then
                    'Fill document that are attached with selected folder
                    lvdrfl.Clear()
                    ' The parameter names and values are matched by position, so these two lists
                    ' must stay in the same order: INTID 2, the folder id, then the user id.
                    arrParam = New ArrayList
                    arrParam.Add("INTID")
                    arrParam.Add("FLID")
                    arrParam.Add("UID")
                    arrValue = New ArrayList
                    arrValue.Add(2)
                    arrValue.Add(strFolderId)
                    arrValue.Add(strUserId)
                    Dim ds As DataSet = objDB.storeProcedureDataset("SELECTDRFL", arrParam, arrValue, Nothing, Nothing, Nothing, Nothing)
                    arrValue = Nothing
                    arrParam = Nothing
                    Dim dtsecurity1 As New DataTable
                    ' The second result table holds security rows. It is renamed so it can be
                    ' merged by name, and it is keyed on SECURITYID plus USERID; the key is set
                    ' inside Try so that a missing column or duplicate rows leave the table
                    ' unkeyed rather than stopping the click.
                    ds.Tables(1).TableName = "SECURITY"
                    dtsecurity1 = ds.Tables("SECURITY")
                    Try
                        dtsecurity1.PrimaryKey = New DataColumn() {dtsecurity1.Columns.Item("SECURITYID"), dtsecurity1.Columns.Item("USERID")}
                    Catch ex1 As Exception

                    End Try
                    ' dsSecurityRight is created on first use with the schema from
                    ' SecurityTableSchema. Later merges add this folder's rows, and rows whose
                    ' primary key already matches are updated rather than added again.
                    If dsSecurityRight Is Nothing Then
                        dsSecurityRight = New DataSet
                        Dim dtbl As New DataTable
                        dtbl = SecurityTableSchema()
                        dsSecurityRight.Merge(dtbl)
                    End If
                    dsSecurityRight.Merge(dtsecurity1)
                    'SET DATA IN LIST VIEW
                    '------------------------
                    Dim lvItem As ListViewItem
                    lvdrfl.BeginUpdate()
                    itemcol.Clear()
                    For intRow As Integer = 0 To ds.Tables(0).Rows.Count - 1
                        ' Rows with this folder id are never shown in the list.
                        If Not ds.Tables(0).Rows(intRow)("FOLDERID") = "FD99999998" Then
                            ' Only rows owned by someone else are checked. arrIgnoreId remembers
                            ' each security id that has already passed, so FileFolderRight runs
                            ' once per id. For example, three rows sharing SEID S1 cause one
                            ' check, and the next two rows skip it. Ids that fail are not
                            ' remembered and are checked again on every row that carries them.
                            If strUserId <> ds.Tables(0).Rows(intRow)("OWNERID") Then
                                If Not arrIgnoreId.Contains(ds.Tables(0).Rows(intRow)("SEID")) Then
                                    '    'with list apply rights on each seid(security id)
                                    Dim clsd As DataRow() = dtsecurity1.Select("SECURITYID='" & ds.Tables(0).Rows(intRow)("SEID") & "'")
                                    If FileFolderRight(ds.Tables(0).Rows(intRow)("SEID"), ds.Tables(0).Rows(intRow)("OWNERID"), modOpenvault.RIGHT.LIST, Nothing, clsd) = False Then
                                        Continue For
                                    Else
                                        arrIgnoreId.Add(ds.Tables(0).Rows(intRow)("SEID"))
                                    End If
                                End If
                            End If
                            lvItem = New ListViewItem(ds.Tables(0).Rows(intRow)("DFNAME").ToString)
                            ' The icon key is "AUM" plus the row's icon id; if the key is not in
                            ' IconArrayMain, IndexOf returns -1 and the item shows no image.
                            lvItem.ImageIndex = IconArrayMain.IndexOf("AUM" & ds.Tables(0).Rows(intRow)("ICONID"))
                            lvItem.Tag = ds.Tables(0).Rows(intRow)("FOLDERID").ToString
                            lvItem.ToolTipText = ds.Tables(0).Rows(intRow)("DFNAME").ToString
                            lvItem.SubItems.Add(ds.Tables(0).Rows(intRow)("DFDESC").ToString)
                            ' The sub-items must follow the column order set by
                            ' AddListviewColumns: description, size (blank here for folders),
                            ' modified date, security id, owner id and folder id.
                            lvItem.SubItems.Add("")
                            lvItem.SubItems.Add(ds.Tables(0).Rows(intRow)("MDDATE").ToString)
                            lvItem.SubItems.Add(ds.Tables(0).Rows(intRow)("SEID").ToString)
                            lvItem.SubItems.Add(ds.Tables(0).Rows(intRow)("OWNERID").ToString)
                            lvItem.SubItems.Add(ds.Tables(0).Rows(intRow)("FOLDERID").ToString)
                            itemcol.Add(lvItem)
                        End If
                    Next
                    ' Columns are added only after all items are built, and all items are added in
                    ' a single AddRange between BeginUpdate and EndUpdate.
                    AddListviewColumns()
                    lvdrfl.Items.AddRange(itemcol.ToArray)

                    lvdrfl.EndUpdate()
                    btnUp.Enabled = True
                    objDB.sqlcmd.Dispose()
                ElseIf blnIsNewFile Then
                    'Fill folder and files that are attach with selected folder
                    arrParam = New ArrayList
                    arrParam.Add("INTID")
                    arrParam.Add("FID")
                    arrParam.Add("UID")
                    arrParam.Add("VIEW")
                    arrParam.Add("STARTNO")
                    arrParam.Add("ENDNO") '' For new Pagination code
                    arrValue = New ArrayList
                    arrValue.Add(3)
                    arrValue.Add(strFolderId)
                    arrValue.Add(strUserId)
                    arrValue.Add(0)
                    arrValue.Add(DBNull.Value) '' For new Pagination code
                    arrValue.Add(DBNull.Value) '' For new Pagination code
                    Dim ds As DataSet = objDB.storeProcedureDataset("FILLFOLDERFILES", arrParam, arrValue, Nothing, Nothing, Nothing, Nothing)
                    arrValue = Nothing
                    arrParam = Nothing
                    Dim dtsecurity1 As New DataTable
                    ds.Tables(1).TableName = "SECURITY"
                    dtsecurity1 = ds.Tables("SECURITY")
                    Try
                        dtsecurity1.PrimaryKey = New DataColumn() {dtsecurity1.Columns.Item("SECURITYID"), dtsecurity1.Columns.Item("USERID")}
                    Catch ex1 As Exception

                    End Try
                    If dsSecurityRight Is Nothing Then
                        dsSecurityRight = New DataSet
                        Dim dtbl As New DataTable
                        dtbl = SecurityTableSchema()
                        dsSecurityRight.Merge(dtbl)
                    End If
                    dsSecurityRight.Merge(dtsecurity1)
                    'SET DATA IN LIST VIEW
                    '------------------------
                    Dim lvItem As ListViewItem
                    Dim strFileSize As String
                    lvdrfl.BeginUpdate()
                    itemcol.Clear()
                    ' The rights check here is the same as in the branch above, with the same
                    ' per-security-id cache.
                    For intRow As Integer = 0 To ds.Tables(0).Rows.Count - 1
                        If strUserId <> ds.Tables(0).Rows(intRow)("OWNERID") Then
                            If Not arrIgnoreId.Contains(ds.Tables(0).Rows(intRow)("SEID")) Then
                                '    'with list apply rights on each seid(security id)
                                Dim clsd As DataRow() = dtsecurity1.Select("SECURITYID='" & ds.Tables(0).Rows(intRow)("SEID") & "'")
                                If FileFolderRight(ds.Tables(0).Rows(intRow)("SEID"), ds.Tables(0).Rows(intRow)("OWNERID"), modOpenvault.RIGHT.LIST, Nothing, clsd) = False Then
                                    Continue For
                                Else
                                    arrIgnoreId.Add(ds.Tables(0).Rows(intRow)("SEID"))
                                End If
                            End If
                        End If
                        ' Folders are always listed, while entries whose id starts with "FL" are
                        ' kept only when FilterExtension accepts their file name.
                        If Not (ds.Tables(0).Rows(intRow)("FFID").ToString.StartsWith("FL")) OrElse (FilterExtension(ds.Tables(0).Rows(intRow).Item("FNAME").ToString())) Then
                            lvItem = New ListViewItem(ds.Tables(0).Rows(intRow)("FNAME").ToString)
                            lvItem.Tag = ds.Tables(0).Rows(intRow)("FFID").ToString
                            lvItem.SubItems.Add(ds.Tables(0).Rows(intRow)("FDESC").ToString)
                            If ds.Tables(0).Rows(intRow)("FFID").ToString.StartsWith("FD") Then
                                strFileSize = ""
                                lvItem.ImageIndex = IconArrayMain.IndexOf("AUM" & ds.Tables(0).Rows(intRow)("ICONID"))
                            Else
                                ' Size is bytes divided by 1024 and rounded by CInt, which rounds
                                ' halves to even: 1536 gives "2 KB" and 2560 gives "2 KB".
                                ' Anything under 512 bytes rounds to "0 KB" and is shown as "1 KB"
                                ' instead.
                                strFileSize = CInt(Val(ds.Tables(0).Rows(intRow)("FSIZE")) / 1024).ToString & " KB"
                                If strFileSize.Substring(0, 1) = "0" Then strFileSize = "1 KB"
                                ' DoEvents lets the form handle pending messages while a long file
                                ' list is being built.
                                Application.DoEvents()
                                ' File icons come from the file extension through GetIconIDX,
                                ' while folder icons use the same "AUM" lookup as above.
                                lvItem.ImageIndex = GetIconIDX(imgMainList, IO.Path.GetExtension(ds.Tables(0).Rows(intRow)("FNAME").ToString))
                            End If
                            lvItem.ToolTipText = ds.Tables(0).Rows(intRow)("FNAME").ToString
                            lvItem.SubItems.Add(strFileSize)
                            lvItem.SubItems.Add(ds.Tables(0).Rows(intRow)("MDDATE").ToString)
                            lvItem.SubItems.Add(ds.Tables(0).Rows(intRow)("SEID").ToString)
                            lvItem.SubItems.Add(ds.Tables(0).Rows(intRow)("OWNERID").ToString)
                            lvItem.SubItems.Add(ds.Tables(0).Rows(intRow)("FFID").ToString)
                            itemcol.Add(lvItem)
                        End If
                    Next
                    AddListviewColumns()
                    lvdrfl.Items.AddRange(itemcol.ToArray)

                    lvdrfl.EndUpdate()
                    ' The dataset, the security table and the shared command are disposed only
                    ' after their rows have been merged and copied into the list items.
                    ds.Dispose()
                    dtsecurity1.Dispose()
                    objDB.sqlcmd.Dispose()
                End If
            End If
            ' The combo's current-location entry is replaced with the new focused node's value and
            ' state image, whichever path was taken above.
            imgcmbDir.Properties.Items.RemoveAt(1)
            imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(trvDir.FocusedNode.GetValue(0), trvDir.FocusedNode.GetValue(0), trvDir.FocusedNode.StateImageIndex)})
            imgcmbDir.SelectedIndex = 1
            ' In the workspace, a workspace node shows the workspace resource name plus its own
            ' text. A folder node shows mainNodeName plus the name path the database function
            ' NAMEPATH returns for the last segment of strfolid.
            If trvDir.FocusedNode.RootNode.Tag.ToString.StartsWith("MW") Then
                If trvDir.FocusedNode.Tag.ToString.StartsWith("MW") Then
                    txtPath.Text = My.Resources.imgcmbDir_RootNode_Workspace & "\" & trvDir.FocusedNode(0).ToString
                Else
                    Dim strFullname As String
                    ' The last segment of strfolid is taken either way: "A\B" gives "B" through
                    ' Path.GetFileName, and "A\B\" gives "B" after the trailing backslash is
                    ' trimmed.
                    If Not strfolid.EndsWith("\") Then
                        strFullname = Path.GetFileName(strfolid)
                    Else
                        strFullname = strfolid.TrimEnd("\"c).Split("\").Last
                    End If
                    txtPath.Text = mainNodeName & "\" & objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH('" & strFullname.Replace("'", "''") & "','N')", False)
                End If
            Else
                ' Outside the workspace, the already trimmed name path is shown, and strfolid
                ' loses its last segment too, so both paths stay one level per click in step.
                txtPath.Text = strnamepath
                If strfolid.ToString.Contains("\") Then strfolid = strfolid.Substring(0, strfolid.LastIndexOf("\"))
            End If
            ' The file type handler is called with no sender or arguments to apply the current
            ' type filter to the refreshed list.
            lkupFileType_EditValueChanged(Nothing, Nothing)
        Catch ex As Exception
            ' Any failure in the steps above ends the click here: the error is always logged and
            ' is shown in a message box only when show_error is True.
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
            Exit Sub
        End Try

    End Sub

End Class
