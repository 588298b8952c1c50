' Builds a folder picker out of a DevExpress tree (trvDir) and a ListView (lvdrfl) that shows one
' vault folder at a time. FillDrawerFolders adds the opened folder as a child of the focused tree
' node, unless blndra is set. It then calls a stored procedure, keeps only the rows that pass the
' LIST right, merges their security rows into dsSecurityRight and rebuilds lvdrfl from the shared
' itemcol. btnNew_Click sets blndra around its call so only the list is refreshed, and LoadHome
' resets the tree, path combo and search box to the main node. The fields strfolid, strnamepath,
' myNode and node1 tie these handlers together.
Imports DevExpress.Data.Filtering.Helpers
Imports DevExpress.LookAndFeel
Imports DevExpress.Skins
Imports DevExpress.UserSkins
Imports DevExpress.Utils.Filtering.Internal
Imports DevExpress.Utils.Svg
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports GalbeRio.ModMain
Imports GalbeRio.ProfileProperty
Imports System.IO

Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Public Variable"   'Do not change order 


#End Region
#Region "Dynamic Variables"
#End Region

#Region "Controls"
#End Region

    'Recursively finding folder
    Private Sub FillDrawerFolders(ByVal flid As String, ByVal flname As String, Optional ByVal drid As String = Nothing, Optional ByVal secID As String = Nothing, Optional ByVal owID As String = Nothing, Optional ByVal mode As Int16 = 3)
        ' Opens folder flid named flname: it extends the path strings, may append a tree node and
        ' refills lvdrfl. drid is stored only on nodes directly under the root, and secID/owID
        ' only when secID is given. mode is sent only on the FILLFOLDERFILES path. If the LIST
        ' right on flid fails, nothing is loaded, but the sorter, type filter and OK button at the
        ' end still run.
        Try
            Dim currchildnode As TreeListNode
            Dim ffadded As New ArrayList

            Dim imgIdx As Integer
            ' The new node reuses the icon of the list item the user opened. With nothing selected
            ' it stays 0.
            If lvdrfl.SelectedItems.Count > 0 Then
                imgIdx = lvdrfl.SelectedItems(0).ImageIndex
            End If
            If FileFolderRight(flid, modOpenvault.RIGHT.LIST, Nothing) Then

                ' Appends flid only when strfolid does not already end with it, e.g. "\FD1\FD2"
                ' with flid "FD2" stays the same, while flid "FD3" gives "\FD1\FD2\FD3".
                ' strnamepath on the next line is appended without such a check.
                If Microsoft.VisualBasic.Strings.Right(Me.strfolid, flid.Length) <> CStr(flid) Then
                    Me.strfolid &= "\" & flid
                End If
                Me.strnamepath &= "\" & flname
                ' blndra is True while btnNew_Click reloads the focused folder, so no duplicate
                ' node is added.
                If Not (blndra) Then
                    Me.trvDir.BeginUnboundLoad()
                    ' Column 0 holds the display name. Column 1 holds the backslash-joined ID
                    ' path, column 2 the name path, column 3 the drawer id, and columns 4 and 5
                    ' the security and owner IDs.
                    currchildnode = trvDir.AppendNode(New Object() {flname}, trvDir.FocusedNode)
                    currchildnode.Tag = flid

                    ' Tag "0" marks the root, compared case-insensitively. Under any other node
                    ' both paths extend the parent's, e.g. parent column 1 "\FD1" and flid "FD2"
                    ' give "\FD1\FD2".
                    If StrComp(CStr(trvDir.FocusedNode.Tag), "0", CompareMethod.Text) <> 0 Then
                        currchildnode(1) = trvDir.FocusedNode(1) & "\" & currchildnode.Tag
                        currchildnode(2) = trvDir.FocusedNode(2) & "\" & flname
                        currchildnode.StateImageIndex = imgIdx
                        currchildnode.SelectImageIndex = imgIdx
                        If Not secID Is Nothing Then
                            currchildnode.Item(4) = secID
                            currchildnode.Item(5) = owID
                        End If
                    Else
                        ' Children of the root start a fresh ID path, prefix the name path with
                        ' mainNodeName and keep the drawer id in column 3.
                        currchildnode(1) = "\" & currchildnode.Tag
                        currchildnode(2) = mainNodeName & "\" & flname
                        currchildnode.Item(3) = drid
                        currchildnode.StateImageIndex = imgIdx
                        currchildnode.SelectImageIndex = imgIdx
                        If Not secID Is Nothing Then
                            currchildnode.Item(4) = secID
                            currchildnode.Item(5) = owID
                        End If
                    End If
                    ' The load is ended before focusing so the new node is in place. myNode is the
                    ' node imgCmbdir_Click refocuses when the tree is shown again.
                    Me.trvDir.EndUnboundLoad()
                    Me.trvDir.SetFocusedNode(currchildnode)
                    Me.trvDir.Select()
                    Me.myNode = currchildnode
                    node1 = currchildnode
                End If
                Dim dtSecurity As New DataTable
                ' Without blnIsNewFile only folders are listed, through SELECTDRFL. With it,
                ' folders and files are listed through FILLFOLDERFILES, further down.
                If Not (blnIsNewFile) Then
                    Me.lvdrfl.Clear()
                    arrParam = New ArrayList
                    arrParam.Add("INTID")
                    arrParam.Add("FLID")
                    arrParam.Add("UID")
                    arrValue = New ArrayList
                    arrValue.Add(2) '2 Recursive
                    arrValue.Add(flid)
                    arrValue.Add(strUserId)
                    ' Table 0 holds the listed rows and table 1 their security entries. Table 1 is
                    ' renamed SECURITY so the merge into dsSecurityRight targets a table of that
                    ' name.
                    Dim dsfolfil As DataSet = objDB.storeProcedureDataset("SELECTDRFL", arrParam, arrValue, Nothing, Nothing, Nothing, Nothing)
                    arrValue = Nothing
                    arrParam = Nothing
                    dtSecurity = New DataTable
                    dsfolfil.Tables(1).TableName = "SECURITY"
                    dtSecurity = dsfolfil.Tables("SECURITY")
                    Try
                        ' Key is SECURITYID plus USERID. If the columns are missing or the key
                        ' values repeat, the empty Catch leaves the table unkeyed and loading goes
                        ' on.
                        dtSecurity.PrimaryKey = New DataColumn() {dtSecurity.Columns("SECURITYID"), dtSecurity.Columns("USERID")}
                    Catch ex As Exception
                    End Try
                    ' dsSecurityRight is created once with the schema from SecurityTableSchema and
                    ' then gathers security rows from every folder opened.
                    If dsSecurityRight Is Nothing Then
                        dsSecurityRight = New DataSet
                        Dim dtSec As New DataTable()
                        dtSec = SecurityTableSchema()
                        dsSecurityRight.Merge(dtSec)
                    End If
                    dsSecurityRight.Merge(dtSecurity)

                    lvdrfl.BeginUpdate()
                    itemcol.Clear()
                    For cnt As Integer = 0 To dsfolfil.Tables(0).Rows.Count - 1
                        ' Rows whose FOLDERID is "FD99999998" are never listed here.
                        If dsfolfil.Tables(0).Rows(cnt)("FOLDERID") <> "FD99999998" Then
                            Dim lstvwIitem As ListViewItem
                            ' Second check - If folder is shared and user is not  owner and right does not exists then only remove it
                            If strUserId <> dsfolfil.Tables(0).Rows(cnt).Item("OWNERID") Then
                                ' Check for list right
                                Dim drf() As DataRow
                                ' ffadded remembers each SEID that passed the LIST check, so later
                                ' rows sharing it skip the lookup. A failing SEID is not stored
                                ' and is checked again on every row that carries it. Rows owned by
                                ' the current user are never checked.
                                If Not (ffadded.Contains(dsfolfil.Tables(0).Rows(cnt).Item("SEID"))) Then
                                    drf = dtSecurity.Select("SECURITYID='" & dsfolfil.Tables(0).Rows(cnt).Item("SEID") & "'")
                                    If Not FileFolderRight(CStr(dsfolfil.Tables(0).Rows(cnt).Item("SEID")), CStr(dsfolfil.Tables(0).Rows(cnt).Item("OWNERID")), modOpenvault.RIGHT.LIST, Nothing, drf) Then
                                        Continue For
                                    End If
                                    ffadded.Add(dsfolfil.Tables(0).Rows(cnt).Item("SEID"))
                                End If
                            End If
                            lstvwIitem = New ListViewItem(dsfolfil.Tables(0).Rows(cnt).Item("DFNAME").ToString)
                            ' The icon is looked up by the key "AUM" followed by ICONID.
                            lstvwIitem.ImageIndex = IconArrayMain.IndexOf("AUM" & dsfolfil.Tables(0).Rows(cnt).Item("ICONID"))
                            lstvwIitem.ToolTipText = dsfolfil.Tables(0).Rows(cnt).Item("DFNAME").ToString
                            lstvwIitem.Tag = dsfolfil.Tables(0).Rows(cnt).Item("FOLDERID").ToString
                            ' Sub-items go description, empty size, modified date, SEID, OWNERID,
                            ' folder ID. The file branch keeps the same order and fills in the
                            ' size.
                            lstvwIitem.SubItems.Add(dsfolfil.Tables(0).Rows(cnt).Item("DFDESC").ToString)
                            lstvwIitem.SubItems.Add("")
                            lstvwIitem.SubItems.Add(dsfolfil.Tables(0).Rows(cnt).Item("MDDATE").ToString)
                            lstvwIitem.SubItems.Add(dsfolfil.Tables(0).Rows(cnt).Item("SEID").ToString)
                            lstvwIitem.SubItems.Add(dsfolfil.Tables(0).Rows(cnt).Item("OWNERID").ToString)
                            lstvwIitem.SubItems.Add(dsfolfil.Tables(0).Rows(cnt).Item("FOLDERID").ToString)
                            itemcol.Add(lstvwIitem)
                        End If
                    Next
                    ' Clearing blnSearch lets btnList_Click switch views again.
                    blnSearch = False
                    AddListviewColumns()
                    lvdrfl.Items.AddRange(itemcol.ToArray)
                    lvdrfl.EndUpdate()
                    btnUp.Enabled = True
                    objDB.sqlcmd.Dispose()
                ElseIf blnIsNewFile Then
                    Me.lvdrfl.Clear()
                    arrParam = New ArrayList
                    arrParam.Add("INTID")
                    arrParam.Add("FID")
                    arrParam.Add("UID")
                    arrParam.Add("VIEW")
                    arrParam.Add("STARTNO")
                    arrParam.Add("ENDNO")

                    arrValue = New ArrayList
                    ' mode goes in as INTID (3 unless the caller passes another value). VIEW is 0
                    ' and STARTNO/ENDNO are null.
                    arrValue.Add(mode)
                    arrValue.Add(flid)
                    arrValue.Add(strUserId)
                    arrValue.Add(0)
                    arrValue.Add(DBNull.Value)
                    arrValue.Add(DBNull.Value)
                    Dim dsfolfil As DataSet = objDB.storeProcedureDataset("FILLFOLDERFILES", arrParam, arrValue, Nothing, Nothing, Nothing, Nothing)
                    arrValue = Nothing
                    arrParam = Nothing
                    ' Lets pending UI messages run after the query, before the list is rebuilt.
                    Application.DoEvents()
                    dtSecurity = New DataTable
                    dsfolfil.Tables(1).TableName = "SECURITY"
                    dtSecurity = dsfolfil.Tables("SECURITY")
                    Try
                        dtSecurity.PrimaryKey = New DataColumn() {dtSecurity.Columns("SECURITYID"), dtSecurity.Columns("USERID")}
                    Catch ex As Exception
                    End Try
                    If dsSecurityRight Is Nothing Then
                        dsSecurityRight = New DataSet
                        Dim dtSec As New DataTable()
                        dtSec = SecurityTableSchema()
                        dsSecurityRight.Merge(dtSec)
                    End If
                    dsSecurityRight.Merge(dtSecurity)
                    lvdrfl.BeginUpdate()
                    itemcol.Clear()
                    Dim strSize As String

                    For cnt As Integer = 0 To dsfolfil.Tables(0).Rows.Count - 1
                        ' Same owner and LIST-right filter as the folder branch, sharing ffadded.
                        ' This branch does not exclude FD99999998.
                        If strUserId <> dsfolfil.Tables(0).Rows(cnt).Item("OWNERID") Then

                            If Not (ffadded.Contains(dsfolfil.Tables(0).Rows(cnt).Item("SEID"))) Then
                                Dim drf() As DataRow
                                drf = dtSecurity.Select("SECURITYID='" & dsfolfil.Tables(0).Rows(cnt).Item("SEID") & "'")
                                If Not FileFolderRight(CStr(dsfolfil.Tables(0).Rows(cnt).Item("SEID")), CStr(dsfolfil.Tables(0).Rows(cnt).Item("OWNERID")), modOpenvault.RIGHT.LIST, Nothing, drf) Then
                                    Continue For
                                End If
                                ffadded.Add(dsfolfil.Tables(0).Rows(cnt).Item("SEID"))

                            End If
                        End If

                        ' FFID starting with "FL" marks a file, and a file is dropped when
                        ' FilterExtension rejects its name. Folders are never filtered here.
                        If dsfolfil.Tables(0).Rows(cnt).Item("FFID").ToString.StartsWith("FL") Then
                            If Not (FilterExtension(dsfolfil.Tables(0).Rows(cnt).Item("FNAME").ToString)) Then

                                Continue For
                            End If
                        End If
                        Dim lstvwIitem As New ListViewItem(dsfolfil.Tables(0).Rows(cnt).Item("FNAME").ToString)

                        lstvwIitem.Tag = dsfolfil.Tables(0).Rows(cnt).Item("FFID").ToString
                        lstvwIitem.SubItems.Add(dsfolfil.Tables(0).Rows(cnt).Item("FDESC").ToString)
                        ' Folders ("FD") get an empty size and a drawer icon. Everything else is
                        ' treated as a file.
                        If dsfolfil.Tables(0).Rows(cnt).Item("FFID").ToString.StartsWith("FD") Then
                            strSize = ""
                            lstvwIitem.ImageIndex = IconArrayMain.IndexOf("AUM" & dsfolfil.Tables(0).Rows(cnt).Item("ICONID"))

                        Else
                            ' Val(FSIZE)/1024 is a Double rounded to the nearest integer on
                            ' assignment, halves to even. So 1536 bytes gives 2 KB, 2560 gives 2
                            ' KB, and 300 gives "0 KB", which the next check turns into "1 KB".
                            ' Only a zero result can start with "0".
                            Dim intSize As Integer = Val(dsfolfil.Tables(0).Rows(cnt).Item("FSIZE")) / 1024
                            strSize = intSize.ToString & " KB"
                            If (strSize.Substring(0, 1)) = "0" Then
                                strSize = "1 KB"
                            End If

                            ' DOCTYPE "1" always uses the fixed "DVRTN" icon. Other files get an
                            ' icon chosen by their extension.
                            If dsfolfil.Tables(0).Rows(cnt).Item("DOCTYPE").ToString = "1" Then
                                lstvwIitem.ImageIndex = GetIconIDX(imgMainList, "DVRTN")
                            Else
                                lstvwIitem.ImageIndex = GetIconIDX(imgMainList, IO.Path.GetExtension(dsfolfil.Tables(0).Rows(cnt).Item("FNAME").ToString))
                            End If


                        End If
                        lstvwIitem.ToolTipText = dsfolfil.Tables(0).Rows(cnt).Item("FNAME").ToString
                        lstvwIitem.SubItems.Add(strSize)
                        lstvwIitem.SubItems.Add(dsfolfil.Tables(0).Rows(cnt).Item("MDDATE").ToString)
                        lstvwIitem.SubItems.Add(dsfolfil.Tables(0).Rows(cnt).Item("SEID").ToString)
                        lstvwIitem.SubItems.Add(dsfolfil.Tables(0).Rows(cnt).Item("OWNERID").ToString)
                        lstvwIitem.SubItems.Add(dsfolfil.Tables(0).Rows(cnt).Item("FFID").ToString)


                        itemcol.Add(lstvwIitem)
                    Next
                    blnSearch = False
                    AddListviewColumns()
                    lvdrfl.Items.AddRange(itemcol.ToArray)
                    lvdrfl.EndUpdate()
                    dsfolfil.Dispose()
                    objDB.sqlcmd.Dispose()
                    dtSecurity.Dispose()
                End If
            End If
            ' The sorter is set after filling, so items are ordered by name (column 0) ascending.
            lvdrfl.ListViewItemSorter = New ListViewComparer(0, SortOrder.Ascending)
            lkupFileType_EditValueChanged(Nothing, Nothing)
            btnOk.Enabled = True
        Catch ex As Exception
            ' Any failure is logged and shown only when show_error is set, so the form stays open
            ' with whatever was loaded so far.
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Private Sub txtPath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPath.Click
        ' Clicking the path box hides the drop-down tree.
        Me.trvDir.Visible = False
    End Sub


    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        Me.trvDir.Visible = False
        Try
            ' Nodes tagged with an "MW" prefix do nothing here.
            If Me.trvDir.FocusedNode.Tag.ToString().StartsWith("MW") Then
                Return
            ElseIf Me.trvDir.FocusedNode.Tag = "0" Then
                RaiseEvent NewCabinetFolder(False, "")
                lvdrfl.Clear()
                FillDrawer()
                strnamepath = mainNodeName
                strfolid = ""
                mruSrchFldr.Text = ""
                mruSrchFldr.ClosePopup()
                mruSrchFldr.Properties.Buttons(0).Tag = "Search"
                mruSrchFldr.Properties.Buttons(0).Visible = True
                mruSrchFldr.Properties.Buttons(1).Visible = False

            Else
                ' Column 1 holds the ID path and column 2 the name path. The text after the last
                ' backslash is the folder itself, e.g. "\FD1\FD2" gives "FD2". With no backslash
                ' the whole string is used.
                Dim NODEID As String = Me.trvDir.FocusedNode.Item(1)
                Dim flname As String = Me.trvDir.FocusedNode.Item(2)
                'Check Create right on Folder Permission
                If FileFolderRight(NODEID.Substring(NODEID.LastIndexOf("\") + 1), modOpenvault.RIGHT.NEWFOLDER, Nothing) Then
                    RaiseEvent NewCabinetFolder(True, CStr(Me.trvDir.FocusedNode.Tag))
                    ' blndra stops FillDrawerFolders from appending a second node for a folder
                    ' already in the tree, so only the list is refreshed.
                    blndra = True
                    FillDrawerFolders(NODEID.Substring(NODEID.LastIndexOf("\") + 1), flname.Substring(flname.LastIndexOf("\") + 1))
                    blndra = False
                    ' The appended path strings are replaced by the node's full paths, so strfolid
                    ' starts with a backslash here.
                    strnamepath = flname
                    strfolid = NODEID
                    mruSrchFldr.Text = ""
                    mruSrchFldr.ClosePopup()
                    mruSrchFldr.Properties.Buttons(0).Tag = "Search"
                    mruSrchFldr.Properties.Buttons(0).Visible = True
                    mruSrchFldr.Properties.Buttons(1).Visible = False
                Else
                    ' Without the NEWFOLDER right a warning is shown and nothing changes.
                    XtraMessageBox.Show(Message("A10"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    'On load
    Private Sub LoadHome()
        Try
            Me.trvDir.ClearNodes()
            ' The tree is rebuilt before the combo reads FocusedNode, which must exist by then.
            FillDrawer()
            FillDocsvauttOnTree()
            Me.btnUp.Enabled = False
            ' RemoveAt(1) needs at least two items, or the Catch handles the failure. The added
            ' item sits at index 1 only if exactly one item remained.
            Me.imgcmbDir.Properties.Items.RemoveAt(1)

            Me.imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(CStr(Me.trvDir.FocusedNode.GetValue(0)), Me.trvDir.FocusedNode.GetValue(0), Me.trvDir.FocusedNode.StateImageIndex)})
            Me.imgcmbDir.SelectedIndex = 1
            strnamepath = mainNodeName
            txtPath.Text = mainNodeName
            strfolid = ""
            'If AddinsView, disable create new folder button.

            If strOpenFor = "ADDINSVIEW" AndAlso imgcmbDir.EditValue = mainNodeName Then
                Me.btnNew.Enabled = False
            ElseIf IntCallFrom = OpenVaultCallFrom.Retention_Server Or IntCallFrom = OpenVaultCallFrom.Retention_Client Then
                Me.btnNew.Enabled = False
            Else
                Me.btnNew.Enabled = True
            End If
            mruSrchFldr.Text = ""
            mruSrchFldr.Enabled = True
            mruSrchFldr.ClosePopup()
            mruSrchFldr.Properties.Buttons(0).Tag = "Search"
            mruSrchFldr.Properties.Buttons(0).Visible = True
            mruSrchFldr.Properties.Buttons(1).Visible = False
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnList_Click(sender As Object, e As EventArgs) Handles btnList.Click
        Try
            ' While search results are shown, the view stays as it is.
            If blnSearch Then Return
            lvdrfl.BeginUpdate()
            lvdrfl.View = View.List
            lvdrfl.EndUpdate()
            btnList.Enabled = False
            btnDetails.Enabled = True
            ' In List view the single column is widened to fill the control.
            lvdrfl.Columns(0).Width = lvdrfl.Width
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub imgCmbdir_Click(sender As Object, e As EventArgs) Handles imgcmbDir.Click
        Try
            ' Each click toggles the drop-down tree. Opening it expands all nodes and refocuses
            ' the last folder opened (myNode) when there is one.
            If Not Me.trvDir.Visible Then
                Me.trvDir.Visible = True
                Me.trvDir.ExpandAll()
                If Not IsNothing(Me.myNode) Then
                    node1 = myNode
                    trvDir.FocusedNode = node1
                    Me.trvDir.Select()
                    ' In ADDINSVIEW, creating is allowed once a folder has been opened and not
                    ' while still at the starting node, matching the rule in LoadHome.
                    If strOpenFor = "ADDINSVIEW" Then
                        'View allready setting button enable true
                        btnNew.Enabled = True
                    End If
                Else
                    node1 = Me.trvDir.FocusedNode
                    Me.trvDir.Select()
                    If strOpenFor = "ADDINSVIEW" Then
                        btnNew.Enabled = False

                    End If
                End If
            Else
                Me.trvDir.Visible = False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
