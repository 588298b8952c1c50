' Builds the "My Workspace" view of the form's folder tree (trvDir) and file list (lvdrfl), and
' handles the search box, the search options and the file-name history. FillMyWorkSpace rebuilds
' the tree down to a single workspace root through FillMyWorkSpaceOnTree, then lists four fixed
' entries whose FFIDs start with "MW". FillRecentDocument and FillDrawerFoldersMyWorkSpace first
' add a child node under the focused node when blndra is False. They then refill the list:
' FillRecentDocument with three fixed entries, FillDrawerFoldersMyWorkSpace with rows from the
' FILLFOLDERFILES stored procedure, filtered by security right and extension. Each list filler
' reuses the shared itemcol, builds items with the same subitem layout and calls
' AddListviewColumns before adding them.
Imports System.IO
Imports System.Runtime.InteropServices
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraBars
Imports DevExpress.Data
Imports DevExpress.XtraBars.Localization
Imports DevExpress.BonusSkins
Imports DevExpress.XtraTreeList.DataHelpers
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports JalraVex.MelranexUserSettings
Imports GalbeRio

Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Folder  "
    ''' <summary>
    ''' When the search box is left blank or holding only spaces, the placeholder look comes back:
    ''' italic 8.25pt Verdana, light gray, and the resource text. The box then holds that text, not
    ''' an empty string.
    ''' </summary>
    Private Sub mruSrchFldr_Leave(sender As Object, e As EventArgs) Handles mruSrchFldr.Leave
        Try
            If Me.mruSrchFldr.Text.Trim = "" Then
                Me.mruSrchFldr.Font = New Font("Verdana", 8.25, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Me.mruSrchFldr.ForeColor = System.Drawing.Color.LightGray
                Me.mruSrchFldr.Text = My.Resources.Openvault_Search
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns an empty table whose columns are shared by the fixed-entry fillers, or Nothing if
    ''' building it fails. In that case the caller's NewRow throws and ends up in the caller's own
    ''' Catch.
    ''' </summary>
    Private Function fillDtWS() As DataTable

        Try
            Dim dt As DataTable
            Dim dc(8) As DataColumn
            dt = New DataTable()
            dc(0) = New DataColumn("FFID", System.Type.GetType("System.String"))
            dc(1) = New DataColumn("FNAME", System.Type.GetType("System.String"))
            ' ICONID is typed Object so callers can store a plain integer icon index and read it
            ' back with CInt.
            dc(2) = New DataColumn("ICONID", System.Type.GetType("System.Object"))
            dc(3) = New DataColumn("FDESC", System.Type.GetType("System.String"))
            dc(4) = New DataColumn("SEID", System.Type.GetType("System.String"))
            dc(5) = New DataColumn("OWNERID", System.Type.GetType("System.String"))
            dc(6) = New DataColumn("FSIZE", System.Type.GetType("System.String"))
            dc(7) = New DataColumn("DOCTYPE", System.Type.GetType("System.String"))
            dt.Columns.AddRange(dc)
            Return dt
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Order matters here: FillMyWorkSpaceOnTree must run before the combo update, because that
    ''' update reads trvDir.FocusedNode, and it is FillMyWorkSpaceOnTree that focuses the new root.
    ''' </summary>
    Private Sub FillMyWorkSpace()
        Try
            Dim dt As DataTable
            Dim dr As DataRow
            ' Clearing every node leaves the workspace root as the only node, so btnUp is disabled
            ' because there is no parent to go up to.
            trvDir.ClearNodes()
            btnUp.Enabled = False
            FillMyWorkSpaceOnTree()
            ' Removes the second combo item, adds one for the root node at the end, then selects
            ' index 1. With items [A, B] this gives [A] and then [A, root], so index 1 is the
            ' root. If the combo has fewer than two items, RemoveAt throws, the Catch logs it and
            ' the list is not filled.
            imgcmbDir.Properties.Items.RemoveAt(1)
            imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(CType(trvDir.FocusedNode.GetValue(0), String), trvDir.FocusedNode.GetValue(0), trvDir.FocusedNode.StateImageIndex)})
            imgcmbDir.SelectedIndex = 1
            strnamepath = My.Resources.imgcmbDir_RootNode_Workspace
            txtPath.Text = My.Resources.imgcmbDir_RootNode_Workspace
            strfolid = ""
            'MyWorkSpace 
            dt = fillDtWS()
            ' Four fixed entries follow, with FFIDs MWFD, MWFL, MWRA and MWCO and icon indices 30,
            ' 31, 32 and 28. Each FFID becomes the item's Tag and its last subitem.
            dr = dt.NewRow()
            dr("FNAME") = My.Resources.clsTree_DVRootNode3
            dr("ICONID") = 30
            dr("FDESC") = My.Resources.clsTree_DVRootNode3
            dr("FFID") = "MWFD"
            dr("SEID") = ""
            dr("OWNERID") = ""
            dr("FSIZE") = "0"
            dr("DOCTYPE") = "0"
            dt.Rows.Add(dr)
            dr = dt.NewRow()

            dr("FNAME") = My.Resources.clsTree_DVRootNode8
            dr("ICONID") = 31
            dr("FDESC") = My.Resources.clsTree_DVRootNode8
            dr("FFID") = "MWFL"
            dr("SEID") = ""
            dr("OWNERID") = ""
            dr("FSIZE") = "0"
            dr("DOCTYPE") = "0"
            dt.Rows.Add(dr)

            dr = dt.NewRow()
            dr("FNAME") = My.Resources.clsTree_DVRootNode4
            dr("ICONID") = 32
            dr("FDESC") = My.Resources.clsTree_DVRootNode4
            dr("FFID") = "MWRA"
            dr("SEID") = ""
            dr("OWNERID") = ""
            dr("FSIZE") = "0"
            dr("DOCTYPE") = "0"
            dt.Rows.Add(dr)

            dr = dt.NewRow()
            dr("FNAME") = My.Resources.clsTree_DVRootNode1
            dr("ICONID") = 28
            dr("FDESC") = My.Resources.clsTree_DVRootNode1
            dr("FFID") = "MWCO"
            dr("SEID") = ""
            dr("OWNERID") = ""
            dr("FSIZE") = "0"
            dr("DOCTYPE") = "0"
            dt.Rows.Add(dr)

            Dim lstItem As ListViewItem
            Dim i As Integer
            Dim strfilesize As String

            ' ListView.Clear removes the columns as well as the items, which is why
            ' AddListviewColumns runs again before the items are added.
            lvdrfl.Clear()
            lvdrfl.BeginUpdate()
            itemcol.Clear()
            For i = 0 To dt.Rows.Count - 1
                ' Item layout: the text is FNAME and the Tag is FFID. The subitems are
                ' description, size (blank for these entries), date (blank), SEID, OWNERID and
                ' FFID, in the order the other fillers also use.
                lstItem = New ListViewItem(dt.Rows(i)("FNAME").ToString())
                lstItem.Tag = CStr(dt.Rows(i)("FFID").ToString())
                lstItem.SubItems.Add(dt.Rows(i)("FDESC").ToString())
                strfilesize = ""
                lstItem.ImageIndex = CInt(dt.Rows(i)("ICONID"))
                lstItem.ToolTipText = dt.Rows(i)("FNAME").ToString()
                lstItem.SubItems.Add(strfilesize)
                lstItem.SubItems.Add("")
                lstItem.SubItems.Add(dt.Rows(i)("SEID").ToString())
                lstItem.SubItems.Add(dt.Rows(i)("OWNERID").ToString())
                lstItem.SubItems.Add(dt.Rows(i)("FFID").ToString())
                itemcol.Add(lstItem)
            Next
            ' The sorter is cleared before AddRange so the items stay in the table's row order.
            lvdrfl.ListViewItemSorter = Nothing
            AddListviewColumns()
            lvdrfl.Items.AddRange(itemcol.ToArray)
            lvdrfl.EndUpdate()
            ' After FillMyWorkSpaceOnTree the focused node is the root tagged "MW", so at
            ' workspace level the search box is disabled and emptied, and New is disabled.
            If trvDir.FocusedNode.Tag.ToString().StartsWith("MW") Then
                Me.mruSrchFldr.Enabled = False
                btnNew.Enabled = False
                Me.mruSrchFldr.Text = ""
            Else
                Me.mruSrchFldr.Enabled = True
                btnNew.Enabled = True
            End If


        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a recent-activity level: it may add a tree node for flid/flname under the focused
    ''' node, then lists three fixed entries with FFIDs MWRAC, MWRAN and MWRAA and icons 33, 35 and
    ''' 34.
    ''' </summary>
    Private Sub FillRecentDocument(ByVal flid As String, ByVal flname As String)
        Dim dt As DataTable = Nothing
        Dim dr As DataRow
        Dim fadrnode1 As TreeListNode
        Dim iconthis As Integer
        Try
            ' The icon of the selected list item is reused for the new tree node. With nothing
            ' selected, iconthis stays 0.
            If Me.lvdrfl.SelectedItems.Count > 0 Then
                iconthis = Me.lvdrfl.SelectedItems(0).ImageIndex
            End If
            ' When blndra is True the tree is left untouched and only the list is refilled.
            If blndra = False Then
                Me.trvDir.BeginUnboundLoad()
                fadrnode1 = Me.trvDir.AppendNode(New Object() {flname}, Me.trvDir.FocusedNode)
                fadrnode1.Tag = flid
                ' Under a parent whose tag is not "0" (case-insensitive text compare), paths
                ' extend the parent's columns. For example, parent column 1 "MW" and tag "MWRA"
                ' give "MW\MWRA", and column 2 becomes the parent's display path plus "\" plus
                ' flname. Column 3 is not set in this branch.
                If StrComp(Me.trvDir.FocusedNode.Tag, "0", CompareMethod.Text) <> 0 Then
                    'Add path to Node value list
                    fadrnode1(1) = Me.trvDir.FocusedNode.Item(1) & "\" & fadrnode1.Tag
                    fadrnode1(2) = Me.trvDir.FocusedNode.Item(2) & "\" & flname
                    fadrnode1.StateImageIndex = iconthis
                    fadrnode1.SelectImageIndex = iconthis
                    fadrnode1(4) = "" '  securityid
                    fadrnode1(5) = "" ' Ownerid

                Else
                    'Add path to Node value list
                    fadrnode1(1) = "\" & fadrnode1.Tag
                    ' Under a parent tagged "0", the paths start fresh: column 1 is "\" plus the
                    ' tag, column 2 is the workspace root name plus the name, and column 3 gets
                    ' flid.
                    fadrnode1(2) = My.Resources.imgcmbDir_RootNode_Workspace & "\" & flname
                    fadrnode1(3) = flid
                    fadrnode1.StateImageIndex = iconthis
                    fadrnode1.SelectImageIndex = iconthis
                    fadrnode1(4) = ""
                    fadrnode1(5) = ""
                End If

                ' The unbound load is ended before the node gets focus, so the node exists in the
                ' tree when it becomes current. myNode and node1 both keep a reference to it.
                Me.trvDir.EndUnboundLoad()
                Me.trvDir.SetFocusedNode(fadrnode1)
                Me.trvDir.Select()
                '28-06-2011
                myNode = fadrnode1
                Me.node1 = fadrnode1
            End If
            dt = fillDtWS()
            dr = dt.NewRow()
            dr("FNAME") = My.Resources.clsTree_DVRootNode5
            dr("ICONID") = 33
            dr("FDESC") = My.Resources.clsTree_DVRootNode5
            dr("FFID") = "MWRAC"

            dr("DOCTYPE") = "0"
            dr("SEID") = ""
            dr("OWNERID") = ""
            dr("FSIZE") = "0"
            dt.Rows.Add(dr)

            dr = dt.NewRow()
            dr("FNAME") = My.Resources.clsTree_DVRootNode7
            dr("ICONID") = 35
            dr("FDESC") = My.Resources.clsTree_DVRootNode7
            dr("FFID") = "MWRAN"

            dr("DOCTYPE") = "0"
            dr("SEID") = ""
            dr("OWNERID") = ""
            dr("FSIZE") = "0"
            dt.Rows.Add(dr)

            dr = dt.NewRow()
            dr("FNAME") = My.Resources.clsTree_DVRootNode6
            dr("ICONID") = 34
            dr("FDESC") = My.Resources.clsTree_DVRootNode6
            dr("FFID") = "MWRAA"

            dr("DOCTYPE") = "0"
            dr("SEID") = ""
            dr("OWNERID") = ""
            dr("FSIZE") = "0"
            dt.Rows.Add(dr)

            Dim lstItem As ListViewItem
            Dim i As Integer
            Dim strfilesize As String

            lvdrfl.Clear()
            lvdrfl.BeginUpdate()
            itemcol.Clear()
            For i = 0 To dt.Rows.Count - 1
                'Fill the file list
                lstItem = New ListViewItem(dt.Rows(i)("FNAME").ToString())
                lstItem.Tag = CStr(dt.Rows(i)("FFID").ToString())
                ' The description is prefixed with the clsTree_DVRootNode4 text and a backslash.
                ' That is the same text as the MWRA entry's name in FillMyWorkSpace, so it reads
                ' as a path under that entry.
                lstItem.SubItems.Add(My.Resources.clsTree_DVRootNode4 & "\" & dt.Rows(i)("FDESC").ToString())
                strfilesize = ""
                lstItem.ImageIndex = CInt(dt.Rows(i)("ICONID"))
                lstItem.ToolTipText = dt.Rows(i)("FNAME").ToString()
                lstItem.SubItems.Add(strfilesize)
                lstItem.SubItems.Add("")
                lstItem.SubItems.Add(dt.Rows(i)("SEID").ToString())
                lstItem.SubItems.Add(dt.Rows(i)("OWNERID").ToString())
                lstItem.SubItems.Add(dt.Rows(i)("FFID").ToString())
                itemcol.Add(lstItem)
            Next
            lvdrfl.ListViewItemSorter = Nothing
            AddListviewColumns()
            lvdrfl.Items.AddRange(itemcol.ToArray)
            lvdrfl.EndUpdate()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        Finally
            ' The table is disposed whether the fill finished or failed.
            dt.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same tree step as FillRecentDocument, but stores secID/owID in columns 4 and 5 only
    ''' when secID is given, and writes drid, not flid, into column 3 at the root. The list is then
    ''' filled from the database for folder flid, using mode as INTID.
    ''' </summary>
    Private Sub FillDrawerFoldersMyWorkSpace(ByVal flid As String, ByVal flname As String, ByVal mode As Short, Optional ByVal drid As String = Nothing, Optional ByVal secID As String = Nothing, Optional ByVal owID As String = Nothing)
        Dim iconthis As Integer
        Try

            If Me.lvdrfl.SelectedItems.Count > 0 Then
                iconthis = Me.lvdrfl.SelectedItems(0).ImageIndex
            End If
            Dim fadrnode1 As TreeListNode
            If blndra = False Then
                Me.trvDir.BeginUnboundLoad()
                fadrnode1 = Me.trvDir.AppendNode(New Object() {flname}, Me.trvDir.FocusedNode)
                fadrnode1.Tag = flid
                If StrComp(Me.trvDir.FocusedNode.Tag, "0", CompareMethod.Text) <> 0 Then
                    'Add path to Node value list
                    fadrnode1(1) = Me.trvDir.FocusedNode.Item(1) & "\" & fadrnode1.Tag
                    fadrnode1(2) = Me.trvDir.FocusedNode.Item(2) & "\" & flname
                    fadrnode1.StateImageIndex = iconthis
                    fadrnode1.SelectImageIndex = iconthis
                    ' If secID is Nothing, columns 4 and 5 of the new node are left unset.
                    If secID IsNot Nothing Then
                        fadrnode1(4) = secID '  securityid
                        fadrnode1(5) = owID
                    End If
                Else
                    'Add path to Node value list
                    fadrnode1(1) = "\" & fadrnode1.Tag
                    fadrnode1(2) = My.Resources.imgcmbDir_RootNode_Workspace & "\" & flname
                    fadrnode1(3) = drid
                    fadrnode1.StateImageIndex = iconthis
                    fadrnode1.SelectImageIndex = iconthis
                    If secID IsNot Nothing Then
                        fadrnode1(4) = secID
                        fadrnode1(5) = owID
                    End If
                End If
                Me.trvDir.EndUnboundLoad()
                Me.trvDir.SetFocusedNode(fadrnode1)
                Me.trvDir.Select()
                '28-06-2011
                myNode = fadrnode1
                Me.node1 = fadrnode1
            End If

            'For drawer
            Me.lvdrfl.Clear()
            'fill the dataset
            arrParam = New ArrayList
            ' Names and values are matched by position: INTID=mode, FID=flid, UID=strUserId,
            ' VIEW=0, STARTNO and ENDNO=DBNull. Both lists must keep the same order.
            arrParam.Add("INTID")
            arrParam.Add("FID")
            arrParam.Add("UID")
            arrParam.Add("VIEW")
            arrParam.Add("STARTNO")
            arrParam.Add("ENDNO")
            arrValue = New ArrayList
            arrValue.Add(mode)
            arrValue.Add(flid)
            arrValue.Add(strUserId)
            arrValue.Add(0)
            arrValue.Add(DBNull.Value)
            arrValue.Add(DBNull.Value)

            Dim objDs As DataSet
            ' The code expects table 0 to hold the item rows (FFID, FNAME, FDESC, ICONID, FSIZE,
            ' DOCTYPE, SEID, OWNERID, ACDATE, MDDATE) and table 1 to hold the security rows.
            objDs = objDB.storeProcedureDataset("FILLFOLDERFILES", arrParam, arrValue, Nothing, Nothing, Nothing, Nothing)
            arrValue = Nothing
            arrParam = Nothing
            ' DoEvents lets the form handle pending window messages before the loop that builds
            ' the list.
            Application.DoEvents()

            Dim lstItem As ListViewItem
            Dim i As Integer
            Dim strfilesize As String
            'Nov 06 2013
            Dim AddedSecIDList As New ArrayList
            Dim dtSecurity As New DataTable
            ' Table 1 is renamed "SECURITY" so it can be fetched by name, and so DataSet.Merge,
            ' which matches tables by name, merges it into the same table of dsSecurityRight.
            objDs.Tables(1).TableName = "SECURITY"
            dtSecurity = objDs.Tables("SECURITY")
            Try
                ' Gives the security rows a composite key of SECURITYID and USERID. The empty
                ' Catch means that if setting the key fails, loading goes on without one.
                dtSecurity.PrimaryKey = New DataColumn() {dtSecurity.Columns("SECURITYID"), dtSecurity.Columns("USERID")}
            Catch ex As Exception

            End Try
            ' dsSecurityRight is created once with the SecurityTableSchema layout. After that,
            ' every call merges its security rows into it, so it builds up across folder loads.
            If dsSecurityRight Is Nothing Then
                dsSecurityRight = New DataSet
                Dim dtNew As New DataTable
                dtNew = SecurityTableSchema()
                dsSecurityRight.Merge(dtNew)

            End If
            dsSecurityRight.Merge(dtSecurity)
            lvdrfl.BeginUpdate()
            itemcol.Clear()
            For i = 0 To objDs.Tables(0).Rows.Count - 1
                ' The right check runs only for rows owned by someone other than strUserId; the
                ' user's own rows skip it. A SEID that passes the LIST right is cached in
                ' AddedSecIDList. For example, three rows with SEID S1 call FileFolderRight once
                ' if the first passes, but a failing SEID is checked again for each row.
                If strUserId <> objDs.Tables(0).Rows(i)("OWNERID") Then
                    If Not AddedSecIDList.Contains(objDs.Tables(0).Rows(i)("SEID")) Then
                        ' The security rows for this SEID are chosen with a filter string built
                        ' from the SEID value and passed to FileFolderRight.
                        Dim drr() As DataRow = dtSecurity.Select("SECURITYID='" & objDs.Tables(0).Rows(i)("SEID") & "'")
                        If FileFolderRight(objDs.Tables(0).Rows(i)("SEID"), objDs.Tables(0).Rows(i)("OWNERID"), modOpenvault.RIGHT.LIST, Nothing, drr) = False Then
                            Continue For
                        Else
                            AddedSecIDList.Add(objDs.Tables(0).Rows(i)("SEID"))
                        End If
                    End If
                End If
                ' Only files (FFID starting "FL") must pass FilterExtension; other rows are never
                ' dropped here.
                If objDs.Tables(0).Rows(i)("FFID").ToString().StartsWith("FL") Then
                    If FilterExtension(objDs.Tables(0).Rows(i)("FNAME").ToString()) = False Then Continue For
                End If
                lstItem = New ListViewItem(objDs.Tables(0).Rows(i)("FNAME").ToString())
                lstItem.Tag = CStr(objDs.Tables(0).Rows(i)("FFID").ToString())
                lstItem.SubItems.Add(objDs.Tables(0).Rows(i)("FDESC").ToString())
                ' Folders ("FD") take their icon from IconArrayMain by the key "AUM" plus ICONID
                ' and get no size. Every other row gets a size and a file icon.
                If objDs.Tables(0).Rows(i)("FFID").ToString().StartsWith("FD") = True Then
                    strfilesize = ""
                    lstItem.ImageIndex = IconArrayMain.IndexOf("AUM" & objDs.Tables(0).Rows(i)("ICONID"))
                Else
                    ' The size is FSIZE divided by 1024, rounded by CInt, which rounds halves to
                    ' even. For example, 1536 bytes gives 1.5, then 2, so "2 KB". 300 bytes gives
                    ' 0, so "0 KB", and the next line raises that to "1 KB".
                    Dim intsize As Integer = CInt(Val(objDs.Tables(0).Rows(i)("FSIZE")) / 1024)
                    strfilesize = intsize.ToString & " " & "KB"
                    If strfilesize.Substring(0, 1) = "0" Then strfilesize = "1" & " " & "KB"
                    ' DOCTYPE "1" uses the DVRTN icon; any other type uses the icon for the file's
                    ' extension.
                    If CStr(objDs.Tables(0).Rows(i)("DOCTYPE").ToString()) = "1" Then
                        lstItem.ImageIndex = GetIconIDX(imgMainList, "DVRTN")
                    Else
                        lstItem.ImageIndex = GetIconIDX(imgMainList, Path.GetExtension(CStr(objDs.Tables(0).Rows(i)("FNAME").ToString())))
                    End If
                End If
                lstItem.ToolTipText = objDs.Tables(0).Rows(i)("FNAME").ToString()
                lstItem.SubItems.Add(strfilesize)
                ' For MWRAA the date subitem (index 3) holds ACDATE; for every other folder it
                ' holds MDDATE.
                If flid.ToString = "MWRAA" Then
                    lstItem.SubItems.Add(objDs.Tables(0).Rows(i)("ACDATE").ToString()) 'ACDATE
                Else
                    lstItem.SubItems.Add(objDs.Tables(0).Rows(i)("MDDATE").ToString()) 'MDDATE
                End If
                lstItem.SubItems.Add(objDs.Tables(0).Rows(i)("SEID").ToString())
                lstItem.SubItems.Add(objDs.Tables(0).Rows(i)("OWNERID").ToString())
                lstItem.SubItems.Add(objDs.Tables(0).Rows(i)("FFID").ToString())

                itemcol.Add(lstItem)
            Next
            blnSearch = False
            lvdrfl.ListViewItemSorter = Nothing
            AddListviewColumns()

            lvdrfl.Items.AddRange(itemcol.ToArray)
            lvdrfl.EndUpdate()
            objDs.Dispose()
            dtSecurity.Dispose()
            ' The database command used by the stored-procedure call is disposed once its results
            ' have been copied into the list.
            objDB.sqlcmd.Dispose()
            ' The file-type lookup's change handler is run directly, with no sender or event args,
            ' once the new list is in place.
            lkupFileType_EditValueChanged(Nothing, Nothing)
            If flid.ToString = "MWRAA" Then
                ' Setting ListViewItemSorter sorts at once, here on subitem 3 (ACDATE) in
                ' descending order. MWRAA is the only folder that gets this sort; the others keep
                ' the database order.
                lvdrfl.ListViewItemSorter = New ListViewComparer(3, System.Windows.Forms.SortOrder.Descending)
            End If
            ' Unlike FillMyWorkSpace, this leaves the search box enabled under "MW" nodes, while
            ' New stays disabled for them.
            If trvDir.FocusedNode.Tag.ToString().StartsWith("MW") Then
                Me.mruSrchFldr.Enabled = True
                btnNew.Enabled = False
                Me.mruSrchFldr.Text = ""
            Else
                Me.mruSrchFldr.Enabled = True
                btnNew.Enabled = True
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then System.Windows.Forms.MessageBox.Show(ex.ToString)
        End Try

    End Sub
    ' MyWorkspace
    Private Sub FillMyWorkSpaceOnTree()
        ' Appending with parent -1 makes a top-level node with image 29. Its tag and path column 1
        ' are "MW", and focusing it is what FillMyWorkSpace relies on straight after.
        Try
            Dim TL As TreeListNode
            TL = Me.trvDir.AppendNode(New Object() {My.Resources.imgcmbDir_RootNode_Workspace}, -1, -1, -1, 29)
            TL.Tag = "MW"
            'Add path to Node value list
            TL(1) = "MW"
            TL(2) = My.Resources.imgcmbDir_RootNode_Workspace
            Me.trvDir.SetFocusedNode(TL)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' LookinFor and SearchFor change only when the dialog returns OK and the selected index is one
    ''' of those handled. Otherwise they keep their values. The dialog is disposed either way.
    ''' </summary>
    Private Sub btnSearchOption_Click(sender As Object, e As EventArgs) Handles btnSearchOption.Click
        Try
            Dim frmsrcoption As New frmSearchOption
            frmsrcoption.BringToFront()
            frmsrcoption.TopMost = True
            If frmsrcoption.ShowDialog() = Windows.Forms.DialogResult.OK Then
                If frmsrcoption.rdgSearchIn.SelectedIndex = 0 Then
                    LookinFor = modOpenvault.LookInFor.EVERYWHERE
                ElseIf frmsrcoption.rdgSearchIn.SelectedIndex = 1 Then
                    LookinFor = modOpenvault.LookInFor.CURRENTFOLDER
                End If
                If frmsrcoption.cmbfilefolder.SelectedIndex = 0 Then
                    SearchFor = modOpenvault.SearchFor.FILESANDFOLDER
                ElseIf frmsrcoption.cmbfilefolder.SelectedIndex = 1 Then
                    SearchFor = modOpenvault.SearchFor.FILES
                ElseIf frmsrcoption.cmbfilefolder.SelectedIndex = 2 Then
                    SearchFor = modOpenvault.SearchFor.FOLDER
                End If
            End If
            frmsrcoption.Dispose()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub imgcmbDir_SelectedValueChanged(sender As Object, e As EventArgs) Handles imgcmbDir.SelectedValueChanged
        Try
            ' Only in ADDINSVIEW mode: New is enabled unless the combo shows mainNodeName.
            If strOpenFor = "ADDINSVIEW" Then
                If imgcmbDir.EditValue <> mainNodeName Then
                    btnNew.Enabled = True
                ElseIf imgcmbDir.EditValue = mainNodeName Then
                    btnNew.Enabled = False
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Private Sub MruFilename_GotFocus(sender As Object, e As EventArgs) Handles MruFilename.GotFocus
        Try
            ' Only when called from the client: the stored history string is reloaded, dtFileName
            ' is rebuilt and the file-name combo is refilled each time the box gets focus.
            If IntCallFrom = modOpenvault.OpenVaultCallFrom.Client Then

                strfilename_mru = objUserDefaults.GetTagCodeValue(UserSettings.UserProperty.FileNameMRU, Nothing)
                Fill_DtFileName()
                FillMruFileName(Me.MruFilename)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Joins the non-empty first-column values of dtFileName with "|" and saves the result as the
    ''' FileNameMRU user setting. For example, rows "a", "" and "b" give "a|b".
    ''' </summary>
    Public Sub Save_dtFileName()
        Try
            strfilename_mru = ""
            If dtFileName.Rows.Count > 0 Then
                For Each rw As DataRow In dtFileName.Rows
                    If rw(0) <> "" Then
                        If strfilename_mru = "" Then
                            strfilename_mru = rw(0).ToString
                        Else
                            strfilename_mru = strfilename_mru & "|" & rw(0).ToString
                        End If
                    End If
                Next
            Else
                ' With no rows, the saved value is the integer 0 converted to the string "0", not
                ' an empty string.
                strfilename_mru = 0

            End If


            objUserDefaults.SetTagCodeValue(UserSettings.UserProperty.FileNameMRU, strfilename_mru)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

End Class
