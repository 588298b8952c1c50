' Keeps two recent-entry lists, folder search text and scan file names, in data tables that feed
' MRU edit controls and are saved as pipe-joined strings. It runs the FOLDERSEARCH stored
' procedure and fills the trvtop result tree with the files the user may view. Each result node's
' Tag holds a chain of 10-character IDs. Enter or a left-click hands that chain to
' SetTreeSearchNode, which opens trvLocation one level at a time and focuses the target.
' dtfoldersrch, dtFileName and dsSecurityRight are shared form state that grows from call to call.
Imports GalbeRio.ModMain
Imports DVImport.MainModule
Imports System.IO
Imports DevExpress.Data
Imports ProfileProperty
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Stores the trimmed text unless it is blank, the placeholder resource or already listed, and
    ''' caps the table at 10 rows. For example, adding an 11th entry makes the count 11, so row 0,
    ''' the oldest because new rows go at the end, is dropped along with its MRU item. A duplicate
    ''' returns before the save, so FolderSearch is not rebuilt.
    ''' </summary>
    Public Sub Update_DtFolderSearch(ByRef mrusr As DevExpress.XtraEditors.MRUEdit)
        Try
            If (mrusr.Text.Trim() = My.Resources.FolderSearch Or mrusr.Text.Trim() = "") Then Return

            ' Doubling apostrophes keeps the filter literal valid, so O'Neil is matched as
            ' 'O''Neil'.
            Dim rows() As DataRow = dtfoldersrch.Select("DOCNAME='" & Replace(mrusr.Text.Trim(), "'", "''") & "'")
            If rows.Count > 0 Then Exit Sub
            Dim rw As DataRow = dtfoldersrch.NewRow()
            rw.Item(0) = mrusr.Text.Trim()
            dtfoldersrch.Rows.Add(rw)
            dtfoldersrch.AcceptChanges()

            If dtfoldersrch.Rows.Count > 10 Then
                Dim str_row As String = dtfoldersrch.Rows(0).Item(0)
                ' Delete only marks the row; AcceptChanges below removes it, so Rows.Count really
                ' drops back to 10.
                dtfoldersrch.Rows(0).Delete()
                dtfoldersrch.AcceptChanges()
                ' Scans backward and removes only the first matching MRU item it finds, then
                ' stops.
                For idx As Integer = mrusr.Properties.Items.Count - 1 To 0 Step -1
                    If (mrusr.Properties.Items(idx).ToString().Trim() = str_row.Trim()) Then
                        mrusr.Properties.Items.Remove(mrusr.Properties.Items(idx))
                        Exit For
                    End If
                Next
            End If

            SAVE_DTFOLDERSEARCH()

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Update_DtFolderSearch with a cap of 25 rows, and only blank text is refused.
    ''' </summary>
    Public Sub Update_Dtfilename(ByRef mrusr As DevExpress.XtraEditors.MRUEdit)
        Try
            If (mrusr.Text.Trim() = "") Then Return

            Dim rows() As DataRow = dtFileName.Select("DOCNAME='" & Replace(mrusr.Text.Trim(), "'", "''") & "'")
            If rows.Count > 0 Then Exit Sub
            Dim rw As DataRow = dtFileName.NewRow()
            rw.Item(0) = mrusr.Text.Trim()
            dtFileName.Rows.Add(rw)
            dtFileName.AcceptChanges()

            If dtFileName.Rows.Count > 25 Then
                Dim str_row As String = dtFileName.Rows(0).Item(0)
                dtFileName.Rows(0).Delete()
                dtFileName.AcceptChanges()
                For idx As Integer = mrusr.Properties.Items.Count - 1 To 0 Step -1
                    If (mrusr.Properties.Items(idx).ToString().Trim() = str_row.Trim()) Then
                        mrusr.Properties.Items.Remove(mrusr.Properties.Items(idx))
                        Exit For
                    End If
                Next
            End If

            Save_dtFileName()

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Appends every stored entry in table order without clearing the control, so items already in
    ''' it stay.
    ''' </summary>
    Public Sub FillMruFoldersearch(ByRef mru As DevExpress.XtraEditors.MRUEdit)
        Try
            mru.Properties.BeginUpdate()
            For Each dr As DataRow In dtfoldersrch.Rows
                mru.Properties.Items.Add(dr.Item(0).ToString())
            Next
            mru.Properties.EndUpdate()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Public Sub FillMruFileName(ByRef mru As DevExpress.XtraEditors.MRUEdit)
        Try
            mru.Properties.BeginUpdate()
            For Each dr As DataRow In dtFileName.Rows
                mru.Properties.Items.Add(dr.Item(0).ToString())
            Next
            mru.Properties.EndUpdate()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Escapes the bracket and underscore characters with a backslash in the ByRef argument, so the
    ''' caller's variable holds the result, for example a_b[1] becomes a\_b\[1\].
    ''' </summary>
    Public Function ReplaceSpecialSQLCharacters(ByRef str As String)
        Try
            If str.Contains("[") Then str = str.Replace("[", "\[")
            If str.Contains("]") Then str = str.Replace("]", "\]")
            If str.Contains("_") Then str = str.Replace("_", "\_")
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Function


    ''' <summary>
    ''' Passes three parameters: the search text as nvarchar sized to its exact length, the fixed
    ''' location DV as a 10-character char, and the current user as a 6-character char.
    ''' </summary>
    Private Sub FillTreeSearch(ByVal strsearchtxt As String)
        Dim strFLFPath() As String
        Dim strFLFPathlist As String
        Dim ColNames As New ArrayList
        Dim ColValues As New ArrayList
        Dim ColTypes As New ArrayList
        Dim ParamTypes As New ArrayList
        Dim ColLength As New ArrayList
        Dim DS As DataSet

        Dim count As Integer
        Dim imageindex As Integer

        Dim ArrSEID As New ArrayList


        Try
            Dim srchstring As String = strsearchtxt
            ColNames.Add("SRCHQUERY")
            ColValues.Add(srchstring)
            ColTypes.Add(1) 'bysearch table has  column datatype nvarchar 
            ParamTypes.Add(SqlDbType.NVarChar)
            ColLength.Add(srchstring.Length)


            Dim strlocation As String

            strlocation = "DV"
            strlocation = "DV"

            ColNames.Add("FOLDERID")
            ColValues.Add(strlocation)
            ColTypes.Add(1)
            ParamTypes.Add(SqlDbType.Char)
            ColLength.Add(10)
            ColNames.Add("UID")
            ColValues.Add(strUserId)
            ColTypes.Add(1)
            ParamTypes.Add(SqlDbType.Char)
            ColLength.Add(6)

            DS = objdb.storeProcedureDataset("FOLDERSEARCH", ColNames, ColValues, Nothing, _
                                              ColTypes, ParamTypes, ColLength)

            If DS Is Nothing Then Exit Sub
            ' With fewer than two tables the method leaves trvtop exactly as it was, not cleared.
            If DS.Tables.Count < 2 Then Exit Sub

            Dim dtSecurity As New DataTable
            ' Tables are told apart by content, not position: the one with an FFID column becomes
            ' FILE and the other becomes SECURITY.
            If DS.Tables.Count > 0 Then
                If DS.Tables(0).Columns.Contains("FFID") Then
                    DS.Tables(0).TableName = "FILE"
                Else : DS.Tables(0).TableName = "SECURITY"
                End If
                If DS.Tables.Count > 1 Then
                    If DS.Tables(1).Columns.Contains("FFID") Then
                        DS.Tables(1).TableName = "FILE"
                    Else : DS.Tables(1).TableName = "SECURITY"
                    End If
                End If
                dtSecurity = DS.Tables("SECURITY")
                ' The two-column key lets later merges match security rows. If it cannot be set,
                ' the error is swallowed and the tree is still filled.
                Try : dtSecurity.PrimaryKey = New DataColumn() {dtSecurity.Columns("SECURITYID"), dtSecurity.Columns("USERID")}
                Catch Ex As Exception
                End Try
            End If

            ' dsSecurityRight is created lazily from SecurityTableSchema once and then collects
            ' the security rows of every later search.
            If dsSecurityRight Is Nothing Then
                dsSecurityRight = New DataSet
                Dim dtSecurityRight As New DataTable
                dtSecurityRight = SecurityTableSchema()
                dsSecurityRight.Merge(dtSecurityRight)
            End If
            dsSecurityRight.Tables(0).AcceptChanges()
            dsSecurityRight.Merge(dtSecurity)

            trvtop.ClearNodes()
            trvtop.BeginUnboundLoad()
            ' A view-right check runs once per distinct SEID that passes, cached in ArrSEID. A
            ' denied SEID is not cached, so it is checked again each time it appears.
            For count = 0 To DS.Tables("FILE").Rows.Count - 1
                If DS.Tables("FILE").Rows(count).Item("FFID") = "FD99999998" Then Continue For
                If ArrSEID.Contains(DS.Tables("FILE").Rows(count).Item("SEID")) = False Then
                    'added to check for both file and folder right
                    Dim dr() As DataRow = dtSecurity.Select("SECURITYID='" & DS.Tables("FILE").Rows(count).Item("SEID") & "'")
                    If FileFolderRight(DS.Tables("FILE").Rows(count).Item("SEID"), DS.Tables("FILE").Rows(count).Item("OWNERID"), DVImport.MainModule.RIGHT.VIEW_RIGHT, Nothing, dr) = True Then
                        ArrSEID.Add(DS.Tables("FILE").Rows(count).Item("SEID"))
                    Else
                        Continue For
                    End If
                End If
                ' Checkout state for the icon: 0 when not checked out, 1 when checked out by the
                ' current user, 2 when checked out by anyone else.
                Dim ckoutid As Integer
                If DS.Tables("FILE").Rows(count).Item("CKOUT") Is DBNull.Value Then
                    ckoutid = 0
                ElseIf strUserId = DS.Tables("FILE").Rows(count).Item("CKOUT") Then
                    ckoutid = 1
                Else : ckoutid = 2
                End If
                imageindex = GetIconIDX("AUM" & DS.Tables("FILE").Rows(count).Item("ICONID"), ckoutid, 0, False)
                ' The node is appended before the path is examined, so a row whose first FPATH
                ' part is False still shows, only without FPATH, FOLID or Tag.
                Dim Preparednode As TreeListNode = trvTop.AppendNode(New Object() {DS.Tables("FILE").Rows(count).Item("FNAME")}, -1, -1, -1, imageindex)
                Preparednode.HasChildren = False
                strFLFPathlist = DS.Tables("FILE").Rows(count).Item("FPATH")
                ' FPATH holds two parts split on >. Part 0 becomes the node Tag, the ID chain used
                ' for navigation, and part 1 is cut at its last backslash. For example,
                ' Cab\Drawer\Folder gives Cab\Drawer, and a part 1 with no backslash is kept
                ' whole.
                strFLFPath = strFLFPathlist.Split(">")
                If strFLFPath(0) = "False" Then Continue For
                Preparednode.Item("FPATH") = strFLFPath(1).ToString.Substring(0, IIf(strFLFPath(1).ToString.LastIndexOf("\") = -1, strFLFPath(1).ToString.Length, strFLFPath(1).ToString.LastIndexOf("\")))
                Preparednode.Item("FOLID") = DS.Tables("FILE").Rows(count).Item("FFID")
                Preparednode.Tag = strFLFPath(0)
            Next count
            trvTop.EndUnboundLoad()

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Swaps back to the location tree and resets the MRU text and Tag to the placeholder resource,
    ''' the same value Update_DtFolderSearch refuses to store.
    ''' </summary>
    Public Sub CloseFolderSearchTree()
        Try
            trvtop.Visible = False
            trvLocation.Visible = True
            mruSrchFldr.Text = My.Resources.FolderSearch
            mruSrchFldr.Tag = My.Resources.FolderSearch
            mruSrchFldr.ClosePopup()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub trvtop_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trvtop.DoubleClick
        Try
            CloseFolderSearchTree()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

#Region "Highlight Search Folder in Explorer function"

    ''' <summary>
    ''' FolderPath is a chain of 10-character IDs, each followed by a one-character separator, hence
    ''' the step of 11. The static SubStrIdx carries the offset through the recursion. For a
    ''' 21-character chain, the first match moves it to 11, and 11-1 is not 21, so the method
    ''' recurses. The second match moves it to 22, and 22-1 equals 21, so that node is focused and
    ''' the offset resets.
    ''' </summary>
    Private Function SetTreeSearchNode(ByVal TempNode As TreeListNode, ByVal FolderPath As String)
        Static SubStrIdx = 0
        Try
            For Each tmpnode As TreeListNode In TempNode.Nodes
                Dim ModNodeFolID As String
                ' Nodes whose Tag starts with DR are identified by the first 10 characters of
                ' their PATH column, all other nodes by their Tag.
                If tmpnode.Tag.ToString().StartsWith("DR") Then ModNodeFolID = tmpnode("PATH").ToString().Substring(0, 10) Else ModNodeFolID = tmpnode.Tag

                If ModNodeFolID = FolderPath.Substring(SubStrIdx, 10) Then
                    ' Children are cleared and reloaded before descending, so the next level
                    ' compares against fresh nodes.
                    tmpnode.Nodes.Clear()
                    tmpnode.HasChildren = True
                    ' The nodes walked are the root's children and below (Level 1 and deeper), so
                    ' each loads its folders through FillFolder_Batch; Filldrawer_Batch lists the
                    ' drawers under the root (Level 0) only.
                    If tmpnode.Level = 0 Then Filldrawer_Batch(tmpnode) Else FillFolder_Batch(tmpnode)

                    tmpnode.Expanded = True
                    SubStrIdx += 11
                    If SubStrIdx - 1 = FolderPath.Length Then
                        trvLocation.SetFocusedNode(tmpnode) 'tree focussed
                        SubStrIdx = 0
                        Return True
                    Else : SetTreeSearchNode(tmpnode, FolderPath)
                        Return True
                    End If
                End If
            Next
            ' The offset is reset when a level has no match or an error occurs, so the next
            ' navigation starts at the first ID.
            SubStrIdx = 0
        Catch ex As Exception
            SubStrIdx = 0
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Function
    Private Sub TrvTop_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles trvtop.KeyUp
        Try
            ' Enter both opens the selected result in trvLocation and closes the search tree.
            If e.KeyCode = Keys.Enter Then
                SetTreeSearchNode(trvLocation.Nodes(0), trvtop.FocusedNode.Tag.ToString())
                CloseFolderSearchTree()
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub TrvTop_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trvtop.MouseUp
        Try
            ' Select gives the tree focus first, so FocusedNode reflects the click before its Tag
            ' is read.
            trvtop.Select()
            Dim fldFullPath As String
            Dim tInfo As TreeListHitInfo = trvtop.CalcHitInfo(New Point(e.X, e.Y))
            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                ' Only a left-click on a cell or state image navigates, and the search tree stays
                ' open, unlike with Enter or a double-click.
                If tInfo.HitInfoType.ToString() = "Cell" OrElse tInfo.HitInfoType.ToString() = "StateImage" Then
                    SetTreeSearchNode(trvLocation.Nodes(0), trvtop.FocusedNode.Tag.ToString())
                End If
            End If
        Catch e1 As Exception
            WriteLog(e1.ToString)
            If show_error = True Then MessageBox.Show(e1.ToString)
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' Joins the non-empty entries with a pipe, oldest first, so rows a, blank, b give a|b. An
    ''' empty table assigns 0 instead.
    ''' </summary>
    Public Sub SAVE_DTFOLDERSEARCH()
        Try
            FolderSearch = ""
            If dtfoldersrch.Rows.Count > 0 Then
                For Each drw As DataRow In dtfoldersrch.Rows
                    If drw.Item(0) <> "" Then
                        If FolderSearch = "" Then FolderSearch = drw.Item(0).ToString() Else FolderSearch = FolderSearch & "|" & drw.Item(0).ToString()
                    End If
                Next
            Else : FolderSearch = 0
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same joining rule as SAVE_DTFOLDERSEARCH, applied to dtFileName and stored in
    ''' strscan_filename.
    ''' </summary>
    Public Sub Save_dtFileName()
        Try
            strscan_filename = ""
            If dtFileName.Rows.Count > 0 Then
                For Each drw As DataRow In dtFileName.Rows
                    If drw.Item(0) <> "" Then
                        If strscan_filename = "" Then strscan_filename = drw.Item(0).ToString() Else strscan_filename = strscan_filename & "|" & drw.Item(0).ToString()
                    End If
                Next
            Else : strscan_filename = 0
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub


    Private Sub tbtnFolderDelete_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnFolderDelete.ItemClick
        Dim FldFilIDList As New ArrayList
        Dim FldFilDescList As New ArrayList
        Try
            ' The parent is captured before deletion because the focused node may no longer exist
            ' afterward. It is refocused and refreshed only when blnDeleteFailed is False.
            Dim pNode As TreeListNode = trvLocation.FocusedNode.ParentNode
            ' Drawer nodes, whose Tag is DR, are identified by their PATH value and all other
            ' nodes by their Tag.
            If trvLocation.FocusedNode.Tag.trim = "DR" Then FldFilIDList.Add(trvLocation.FocusedNode("PATH")) Else FldFilIDList.Add(trvLocation.FocusedNode.Tag)
            FldFilDescList.Add(trvLocation.FocusedNode.Item(0))
            If FldFilIDList.Count <> 0 Then DeleteFileFolder(FldFilIDList, FldFilDescList, True)
            If blnDeleteFailed = False Then
                trvLocation.FocusedNode = pNode
                Refresh_trvFillingLoc(pNode)
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only if every ID is a drawer and stops at the first one that is not. An empty
    ''' list returns False because the loop never runs.
    ''' </summary>
    Public Function AllCabinets(ByVal arrFileFolderID As ArrayList) As Boolean
        Dim blnAllCabinets As Boolean = False
        'find out if the ArrList contains only drawer or some folder as well
        Try
            Dim idx As Long
            For idx = 0 To arrFileFolderID.Count - 1
                If IsDrawer(arrFileFolderID(idx).ToString()) = True Then
                    blnAllCabinets = True
                Else : blnAllCabinets = False : Exit For
                End If
            Next

            Return blnAllCabinets
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Function

    Public Function IsDrawer(ByVal FID As String) As Boolean
        'Function to check if the Passed ID is Drawer
        Try
            ' The DR prefix answers without a database round trip. Any other ID is checked by the
            ' DBO.ISDRAWER scalar function. An ID shorter than two characters throws in Substring
            ' and ends up as False.
            If FID.Substring(0, 2) = "DR" Then Return True
            If objdb.cmdExecuteScalar("SELECT DBO.ISDRAWER('" & Replace(FID, "'", "''") & "')", False) = True Then Return True Else Return False
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A drawer has children if any folder under it is not flagged Y for deletion. Only when none
    ''' is found does the second query look for files flagged N.
    ''' </summary>
    Private Function HasChild(ByVal DrID As String) As Boolean
        Try
            Dim count As Short
            count = objdb.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERHEADER='" & Replace(DrID, "'", "''") & "' AND  FOLDERDELETEFLAG<>'Y'", False)
            If count > 0 Then Return True
            Dim curcount As Short
            curcount = objdb.cmdExecuteScalar("SELECT COUNT(*) FROM CONTAINER WHERE FOLDERID='" & Replace(DrID, "'", "''") & "' AND FILEDELETEFLAG='N'", False)
            If curcount > 0 Then Return True
            Return False
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function

End Class
