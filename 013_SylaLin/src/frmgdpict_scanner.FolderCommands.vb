' Handles the folder-tree commands of the scanner form (deleting, creating, renaming and
' refreshing drawers and folders shown in trvLocation) and the page-append controls. Renaming
' takes two steps that share state: the rename button checks rights, stores the node in tempnode
' and its name in strOldObjName, sets blnRename_trvFillingLoc and opens the cell editor;
' CellValueChanged then validates the typed name and writes it to the database while that flag is
' set, and MouseUp clears the flag and locks the tree again. New-folder and refresh both go
' through Refresh_trvFillingLoc, which asks the database whether a node has children and rebuilds
' its branch. Every handler catches its exceptions and logs them rather than letting them reach
' the caller.
Imports System.IO
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain
Imports DVImport.MainModule

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declarations"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Acts only when exactly one ID is passed; an empty list or several IDs fall through to
    ''' OptimizeMemory without any prompt. Checks run in order: the item exists, the user holds the
    ''' DELETE right, then whether it is a drawer, a file or a folder, which picks the confirmation
    ''' dialog. blnShowYesno is not read here.
    ''' </summary>
    Public Sub DeleteFileFolder(ByVal arrFileFolderID As ArrayList, ByVal arrFileFolderNm As ArrayList, Optional ByVal blnShowYesno As Boolean = True)
        Try

            Dim blnAlertDeleted As Boolean = False
            If arrFileFolderID.Count = 1 Then
                ' An empty ID returns at once; the Finally block still restores the cursor, but
                ' OptimizeMemory is skipped.
                If (arrFileFolderID(0).ToString() = "") Then Return
                Application.DoEvents()
                ' blnDelete is cleared before any dialog opens, so a value left by an earlier call
                ' does not carry into this one.
                blnDelete = False
                If (IsFileFolderExist(arrFileFolderID(0))) Then
                    If (FileFolderRight("", "", DVImport.MainModule.RIGHT.DELETE, arrFileFolderID(0).ToString(), Nothing)) Then

                        ' A drawer that still has children is refused and blnDeleteFailed is set;
                        ' an empty drawer gets the "DRAWER" dialog.
                        If IsDrawer(arrFileFolderID(0).ToString()) = True Then
                            If HasChild(arrFileFolderID(0).ToString()) = True Then
                                XtraMessageBox.Show(Message("A32"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                blnDeleteFailed = True
                            Else
                                frmDelYesNo = New frmYesNo("DRAWER", arrFileFolderID, arrFileFolderNm, False, "")
                                ' The dialog is sized 565 by 120 and centred on the primary
                                ' screen; on a 1920 by 1080 screen Left is (1920-565)/2 = 677.5,
                                ' stored as 678, and Top is (1080-120)/2 = 480.
                                frmDelYesNo.Height = 120 : frmDelYesNo.Width = 565 : frmDelYesNo.Left = (Screen.PrimaryScreen.Bounds.Width - frmDelYesNo.Width) / 2 : frmDelYesNo.Top = (Screen.PrimaryScreen.Bounds.Height - frmDelYesNo.Height) / 2
                                frmDelYesNo.ShowDialog() : frmDelYesNo.Dispose()
                            End If
                        Else
                            ' The first two characters of the ID choose the case: "FL" means a
                            ' single file, anything else a single folder.
                            If (arrFileFolderID(0).ToString().Substring(0, 2) = "FL") Then ' single file
                                Dim strInBasket As String = CheckDocState(arrFileFolderID(0).ToString())
                                ' The document state from CheckDocState is passed to the dialog as
                                ' its last argument; when it is empty, "FILE" is passed instead.
                                frmDelYesNo = New frmYesNo("SINGLE", arrFileFolderID, arrFileFolderNm, False, IIf(strInBasket = "", "FILE", strInBasket))
                                frmDelYesNo.ShowDialog() : frmDelYesNo.Dispose()
                            Else ' single folder 
                                frmDelYesNo = New frmYesNo("SINGLE", arrFileFolderID, arrFileFolderNm, False, "")
                                frmDelYesNo.ShowDialog() : frmDelYesNo.Dispose()
                            End If
                        End If

                        ' After the dialog closes, ExistMessage chooses the A44 warning; otherwise
                        ' the A128 warning appears only while blnGlbCheckRights is False, and
                        ' setting it True stops later calls from repeating it.
                        If ExistMessage Then
                            XtraMessageBox.Show(Message("A44"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Else
                            If Not blnGlbCheckRights Then
                                blnGlbCheckRights = True
                                XtraMessageBox.Show(Message("A128"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        End If
                    Else
                        ' Without the delete right the item is left alone and blnDeleteFailed is
                        ' set for the caller.
                        XtraMessageBox.Show(Message("A49"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        blnDeleteFailed = True
                    End If
                Else
                    ' A missing item shows A44 but does not set blnDeleteFailed.
                    XtraMessageBox.Show(Message("A44"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Else

            End If
            ' Runs on every path that reaches the end of the Try block, including counts other
            ' than one.
            OptimizeMemory()
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
        Finally
            ' Runs even after an exception or the early Return, so the cursor is always reset.
            DefaultCursorSB()
        End Try
    End Sub

    ''' <summary>
    ''' The root node tagged "DV" can be renamed only by administrators; any other node must exist,
    ''' must not be checked out, and needs the DELETE right, which also governs renaming. Both paths
    ''' put the tree into single-cell edit mode, with column 0 editable and column 1 locked.
    ''' </summary>
    Private Sub tbtnFolderRename_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnFolderRename.ItemClick
        Try
            Select Case trvLocation.FocusedNode.Tag
                Case "DV"
                    If blnIsAdmin Then
                        blnRename_trvFillingLoc = True
                        ' The old name is kept so CellValueChanged can put it back when the new
                        ' name is rejected.
                        strOldObjName = trvLocation.FocusedNode(0)
                        trvLocation.FocusedColumn = trvLocation.Columns("NAME")
                        ' tempnode holds the node being renamed, because focus may move before the
                        ' edit is committed.
                        tempnode = trvLocation.FocusedNode
                        trvLocation.OptionsBehavior.Editable = True
                        trvLocation.Columns.Item(1).OptionsColumn.AllowEdit = False
                        trvLocation.Columns.Item(0).OptionsColumn.AllowEdit = True
                        trvLocation.OptionsSelection.InvertSelection = True
                        blnRename_trvFillingLoc = True
                        ' ShowEditor opens the editor on the focused name cell, as ENTER does (a key
                        ' sent by SendKeys reaches no control under Mono). CellValueChanged then
                        ' validates and saves while blnRename_trvFillingLoc is set.
                        trvLocation.ShowEditor()
                    Else
                        XtraMessageBox.Show(Message("A49"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                Case Else
                    ' Existence is checked with the file-name part of the value in column 1.
                    If Not IsFileFolderExist(IO.Path.GetFileName(trvLocation.FocusedNode(1))) Then
                        XtraMessageBox.Show(Message("A44"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    Else
                        ' A checked-out item ends the command without a message from this method.
                        If IsCheckOut(IO.Path.GetFileName(trvLocation.FocusedNode("PATH"))) Then
                            Exit Sub
                        End If
                        If FileFolderRight(trvLocation.FocusedNode("SEID"), trvLocation.FocusedNode("OWNERID"), DVImport.MainModule.RIGHT.DELETE, Nothing, Nothing) Then
                            blnRename_trvFillingLoc = True
                            strOldObjName = trvLocation.FocusedNode(0)
                            trvLocation.FocusedColumn = trvLocation.Columns("NAME")
                            tempnode = trvLocation.FocusedNode
                            trvLocation.OptionsBehavior.Editable = True
                            trvLocation.Columns.Item(1).OptionsColumn.AllowEdit = False
                            trvLocation.Columns.Item(0).OptionsColumn.AllowEdit = True
                            trvLocation.OptionsSelection.InvertSelection = True
                            blnRename_trvFillingLoc = True
                            trvLocation.ShowEditor()
                        Else
                            XtraMessageBox.Show(Message("A49"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End If

            End Select
        Catch Exp As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.Client, Exp)
        End Try
    End Sub

    ''' <summary>
    ''' Only nodes whose Tag starts with "DR" (drawer) or "FD" (folder) get a new folder; any other
    ''' tag does nothing. A folder must still exist before the right check, and both cases need the
    ''' ADDFOLDER right.
    ''' </summary>
    Private Sub tbtnFolderNew_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnFolderNew.ItemClick
        Try
            If trvLocation.FocusedNode.Tag.substring(0, 2) = "DR" Then
                If FileFolderRight(trvLocation.FocusedNode("SEID"), trvLocation.FocusedNode("OWNERID"), DVImport.MainModule.RIGHT.ADDFOLDER, Nothing, Nothing) Then
                    Dim dlg As New DVImport.frmNewfolder(trvLocation.FocusedNode("PATH"), "", False)
                    dlg.ShowDialog()
                    ' The name is read from the dialog after it closes, however it was closed, and
                    ' is then used to find the new node.
                    Dim strnewDrfolder As String = dlg.txtName.Text
                    ' Collapsing first sends Refresh_trvFillingLoc down a branch that reloads the
                    ' children from the database and then expands the node again, so the new
                    ' folder appears.
                    trvLocation.FocusedNode.Expanded = False
                    Refresh_trvFillingLoc(trvLocation.FocusedNode)
                    Dim temp_Node As DevExpress.XtraTreeList.Nodes.TreeListNode
                    ' The first node whose FOLDER field matches the typed name gets focus; when
                    ' none matches, focus stays on the parent.
                    temp_Node = trvLocation.FindNodeByFieldValue("FOLDER", strnewDrfolder)
                    If Not (temp_Node Is Nothing) Then
                        trvLocation.FocusedNode = temp_Node
                    End If
                Else
                    XtraMessageBox.Show(Message("A49"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

            ElseIf trvLocation.FocusedNode.Tag.substring(0, 2) = "FD" Then
                If Not IsFileFolderExist(trvLocation.FocusedNode.Tag) Then
                    XtraMessageBox.Show(Message("A44"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                Else
                    If FileFolderRight(trvLocation.FocusedNode("SEID"), trvLocation.FocusedNode("OWNERID"), DVImport.MainModule.RIGHT.ADDFOLDER, Nothing, Nothing) Then
                        Dim dlg As New DVImport.frmNewfolder(trvLocation.FocusedNode("PATH"), "", False)
                        dlg.ShowDialog()
                        Dim strnewDrfolder As String = dlg.txtName.Text
                        trvLocation.FocusedNode.Expanded = False
                        Refresh_trvFillingLoc(trvLocation.FocusedNode)
                        Dim temp_Node As DevExpress.XtraTreeList.Nodes.TreeListNode
                        temp_Node = trvLocation.FindNodeByFieldValue("FOLDER", strnewDrfolder)
                        If Not (temp_Node Is Nothing) Then
                            trvLocation.FocusedNode = temp_Node
                        End If
                    Else
                        XtraMessageBox.Show(Message("A49"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If

        Catch Exp As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.Client, Exp)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only on nodes in a tree whose root is tagged "DV". The branch taken depends on whether
    ''' the node's children are loaded and whether it is expanded. The DBO.HASCHILD query is given
    ''' the node's PATH for drawers and its Tag otherwise, with single quotes doubled.
    ''' </summary>
    Private Sub Refresh_trvFillingLoc(ByVal trvnode As DevExpress.XtraTreeList.Nodes.TreeListNode)
        Try
            If trvnode.RootNode.Tag = "DV" Then
                trvLocation.BeginUpdate()
                With trvnode
                    ' No children loaded yet: ask the database and expand only if it reports
                    ' children.
                    If .FirstNode Is Nothing Then
                        If .Tag.ToString.Substring(0, 2) = "DR" Then
                            .HasChildren = objdb.cmdExecuteScalar("SELECT DBO.HASCHILD('" & Convert.ToString(.Item("PATH")).Replace("'", "''") & "')", False)
                        Else
                            .HasChildren = objdb.cmdExecuteScalar("SELECT DBO.HASCHILD('" & Convert.ToString(.Tag).Replace("'", "''") & "')", False)
                        End If
                        If (.HasChildren) Then .Expanded = True
                    ElseIf Not .Expanded And Not .FirstNode Is Nothing Then
                        .Nodes.Clear()
                        If .Tag.ToString.Substring(0, 2) = "DR" Then
                            .HasChildren = objdb.cmdExecuteScalar("SELECT DBO.HASCHILD('" & Convert.ToString(.Item("PATH")).Replace("'", "''") & "')", False)
                        Else
                            .HasChildren = objdb.cmdExecuteScalar("SELECT DBO.HASCHILD('" & Convert.ToString(.Tag).Replace("'", "''") & "')", False)
                        End If
                        If (.HasChildren) Then .Expanded = True
                    ElseIf Not .FirstNode Is Nothing And .Expanded Then
                        Dim str As String = trvLocation.FocusedNode("PATH")
                        .Nodes.Clear()
                        .HasChildren = True
                        .Expanded = False
                        .Expanded = True
                        ' InStr > 0 means the focused path contains this node's path, so focus was
                        ' on this node or somewhere below it.
                        If InStr(str, trvnode.Item("PATH").ToString) > 0 Then
                            Do
                                Dim dr_Node As DevExpress.XtraTreeList.Nodes.TreeListNode
                                dr_Node = trvLocation.FindNodeByFieldValue("PATH", str)
                                If Not (dr_Node Is Nothing) Then
                                    trvLocation.SetFocusedNode(trvLocation.FindNodeByFieldValue("PATH", str))
                                    Exit Do
                                End If
                                ' Drops the last path segment and searches again, so a deleted
                                ' item hands focus to its nearest surviving parent; "R\A\B\C"
                                ' becomes "R\A\B", then "R\A", stopping at the node's own path.
                                str = str.Substring(0, str.LastIndexOf("\"))
                            Loop Until str = trvnode.Item("PATH").ToString
                        End If
                    End If
                End With
                trvLocation.EndUpdate()
            End If
        Catch Exp As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.Client, Exp)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes only the focused node's branch, not the whole tree.
    ''' </summary>
    Private Sub tbtnFolderRefresh_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnFolderRefresh.ItemClick
        Try
            Refresh_trvFillingLoc(trvLocation.FocusedNode)
        Catch Exp As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.Client, Exp)
        End Try
    End Sub

    ''' <summary>
    ''' Any mouse-up while a rename is pending ends edit mode and clears the flag. preNode records
    ''' the focused node so CellValueChanged can return focus to it after a rename. A right-click
    ''' opens the popup menu on every node except the "DV" root.
    ''' </summary>
    Private Sub TRVLOCATION_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trvLocation.MouseUp
        Try
            If blnRename_trvFillingLoc = True Then
                trvLocation.OptionsBehavior.Editable = False
                trvLocation.Columns.Item(1).OptionsColumn.AllowEdit = False
                trvLocation.Columns.Item(0).OptionsColumn.AllowEdit = False
                trvLocation.OptionsSelection.InvertSelection = True
                blnRename_trvFillingLoc = False
            End If
            preNode = trvLocation.FocusedNode
            If e.Button = MouseButtons.Right Then
                If trvLocation.FocusedNode.Tag <> "DV" Then
                    PopupTrvFilingLoc.ShowPopup(trvLocation.PointToScreen(New Point(e.X, e.Y)))
                Else
                    Exit Sub
                End If
            End If
        Catch Exp As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.Client, Exp)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only while a rename is pending. The new name is read from column 0 of tempnode. A blank
    ''' name, or one with a character from the checked set or starting with ".", brings back the old
    ''' name and leaves editing on; otherwise trailing dots are removed, so "Reports.." becomes
    ''' "Reports", before the database checks.
    ''' </summary>
    Private Sub TRVLOCATION_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.CellValueChangedEventArgs) Handles trvLocation.CellValueChanged
        Try
            If blnRename_trvFillingLoc = True Then
                Dim strdispname As String = tempnode.GetDisplayText(0)
                If strdispname.Trim() = "" Then
                    trvLocation.SetFocusedNode(tempnode)
                    trvLocation.FocusedNode.SetValue(0, strOldObjName)
                    trvLocation.OptionsBehavior.Editable = True
                    trvLocation.Columns.Item(1).OptionsColumn.AllowEdit = False
                    trvLocation.Columns.Item(0).OptionsColumn.AllowEdit = True
                    trvLocation.OptionsSelection.InvertSelection = True
                    Exit Sub
                ElseIf Checkstring(strdispname.Trim(), "/\:*?<>|""") OrElse strdispname.ToString().Trim().StartsWith(".") Then
                    XtraMessageBox.Show(Message("A62") + vbCrLf + "\/:*?<>|"" ", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    trvLocation.SetFocusedNode(tempnode)
                    trvLocation.FocusedNode.SetValue(0, strOldObjName)
                    trvLocation.OptionsBehavior.Editable = True
                    trvLocation.Columns.Item(1).OptionsColumn.AllowEdit = False
                    trvLocation.Columns.Item(0).OptionsColumn.AllowEdit = True
                    trvLocation.OptionsSelection.InvertSelection = True
                    Exit Sub
                Else
                    trvLocation.SetFocusedNode(tempnode)
                    trvLocation.OptionsBehavior.Editable = True
                    trvLocation.Columns.Item(1).OptionsColumn.AllowEdit = False
                    trvLocation.Columns.Item(0).OptionsColumn.AllowEdit = True
                    trvLocation.OptionsSelection.InvertSelection = True
                    If strdispname.ToString().Trim().EndsWith(".") Then
                        strdispname = strdispname.ToString().TrimEnd(".")
                        trvLocation.FocusedNode.SetValue(0, strdispname)
                    End If
                    Select Case trvLocation.FocusedNode.RootNode.Tag
                        Case "DV"
                            ' An unchanged name skips all database work but still falls through to
                            ' lock the tree.
                            If strOldObjName <> strdispname Then
                                Dim SplitPath() As String
                                ' For nodes other than the root, GetPath's result is split on ">"
                                ' and the directory of its second part, plus "\" and the new name,
                                ' must not exceed 256 characters.
                                If (tempnode.GetDisplayText(1) <> "DV") Then
                                    Dim strpath As String = GetPath(IO.Path.GetFileNameWithoutExtension(tempnode.GetDisplayText(1)), "N")
                                    SplitPath = strpath.Split(">")
                                    If (IO.Path.GetDirectoryName(SplitPath(1)) & "\" & strdispname.ToString()).ToString().Length > 256 Then
                                        trvLocation.SetFocusedNode(tempnode)
                                        trvLocation.FocusedNode.SetValue(0, strOldObjName)
                                        trvLocation.OptionsBehavior.Editable = True
                                        XtraMessageBox.Show(Message("A99"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Exit Sub
                                    End If
                                End If
                                ' A column-1 value of exactly 10 characters is treated as a
                                ' top-level entry: the name must be unique, ignoring case, among
                                ' rows with a null FOLDERHEADER, excluding this row. A duplicate
                                ' restores the old name and leaves editing on.
                                If tempnode.GetDisplayText(1).Length = 10 Then
                                    If objdb.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE (FOLDERHEADER IS NULL) AND FOLDERID <> '" & tempnode.GetDisplayText(1).ToString().Replace("'", "''") & "' AND UPPER(FOLDERNAME) = '" & Trim(tempnode.GetDisplayText(0).Replace("'", "''").ToUpper()) & "'", False) > 0 Then
                                        XtraMessageBox.Show(Message("A22") + tempnode.GetDisplayText(0) + " " + Message("A7"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        trvLocation.SetFocusedNode(tempnode)
                                        trvLocation.FocusedNode.SetValue(0, strOldObjName)
                                        trvLocation.OptionsBehavior.Editable = True
                                        Exit Sub
                                    Else
                                        trvLocation.SetFocusedNode(tempnode)
                                        trvLocation.FocusedNode.SetValue(0, Trim(strdispname))
                                        trvLocation.OptionsBehavior.Editable = False
                                        trvLocation.Columns.Item(1).OptionsColumn.AllowEdit = False
                                        trvLocation.Columns.Item(0).OptionsColumn.AllowEdit = False
                                        trvLocation.OptionsSelection.InvertSelection = True
                                        ' The name is written as an N'' literal so non-ASCII text
                                        ' is kept; the access date uses server time in "MM-dd-yyyy
                                        ' hh:mm:ss", where hh is the 12-hour clock. An audit event
                                        ' then records the old and new names.
                                        objdb.cmdExecuteNonQuery("UPDATE FOLDERSTRUCTURE SET FOLDERNAME =N'" & Trim(strdispname.Replace("'", "''")) & "', FOLDERACCESSEDDATE ='" & Format(GetServerDateTime(), "MM-dd-yyyy hh:mm:ss") & "' WHERE FOLDERID='" & tempnode.GetDisplayText(1).ToString().Replace("'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                                        AddEvent(tempnode.GetDisplayText(1).ToString(), AuditEvent.Rename, String.Format(My.Resources.AuditRemarks_FromTo, Trim(strOldObjName), Trim(strdispname.Replace("'", "''"))), DVImport.MainModule.AuditAccess.Administrator, 2)
                                        blnRename_trvFillingLoc = False
                                    End If
                                Else
                                    ' Renaming the root writes the name to the ROOTNODE row of
                                    ' SERVERSETTINGS rather than to FOLDERSTRUCTURE.
                                    If tempnode.GetDisplayText(1).Trim().ToString() = "DV" Then
                                        objdb.cmdExecuteNonQuery("UPDATE SERVERSETTINGS SET TAGVAL ='" & Trim(strdispname.Replace("'", "''")) & "'  WHERE TAGNAME='ROOTNODE'", Nothing, Nothing, Nothing, Nothing)
                                    Else
                                        ' Takes the 10 characters just before the last "\" as the
                                        ' parent folder ID; for "R\AAAAAAAAAA\BBBBBBBBBB" the last
                                        ' "\" is at index 12, so Substring(2, 10) returns
                                        ' "AAAAAAAAAA".
                                        Dim SECFOLDID As String = tempnode.GetDisplayText(1).Substring(tempnode.GetDisplayText(1).LastIndexOf("\") - 10, 10)
                                        ' The name must be unique, ignoring case, among undeleted
                                        ' siblings under the same parent, excluding this folder.
                                        ' On a clash the typed name stays in the cell and editing
                                        ' stays on so it can be corrected.
                                        If objdb.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERHEADER='" & SECFOLDID.ToString().Replace("'", "''") & "' AND UPPER(FOLDERNAME) ='" & Trim(tempnode.GetDisplayText(0).Replace("'", "''").ToUpper()) & "' AND FOLDERDELETEFLAG ='N' AND FOLDERID <> '" & IO.Path.GetFileName(tempnode.GetDisplayText(1)).Replace("'", "''") & "'", False) > 0 Then
                                            XtraMessageBox.Show(Message("A23") & " " & tempnode.GetDisplayText(0) & " " & Message("A7"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            trvLocation.SetFocusedNode(tempnode)
                                            trvLocation.FocusedNode.SetValue(0, Trim(strdispname))
                                            trvLocation.OptionsBehavior.Editable = True
                                            Exit Sub
                                        Else
                                            objdb.cmdExecuteNonQuery("UPDATE FOLDERSTRUCTURE SET FOLDERNAME =N'" & Trim(strdispname.Replace("'", "''")) & "', FOLDERACCESSEDDATE ='" & Format(GetServerDateTime(), "MM-dd-yyyy hh:mm:ss") & "'  WHERE FOLDERID='" & IO.Path.GetFileName(tempnode.GetDisplayText(1)).Replace("'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                                            AddEvent(IO.Path.GetFileName(tempnode.GetDisplayText(1)), AuditEvent.Rename, String.Format(My.Resources.AuditRemarks_FromTo, Trim(strOldObjName), Trim(strdispname.Replace("'", "''"))), DVImport.MainModule.AuditAccess.Administrator, 2)
                                        End If
                                        blnRename_trvFillingLoc = False
                                    End If
                                End If
                                ' After a non-root rename, EditHashTable is called with the
                                ' parent's ID, and focus returns to the node recorded on the last
                                ' mouse-up.
                                If tempnode.GetDisplayText(1).Trim().ToString() <> "DV" Then
                                    EditHashTable(IO.Path.GetFileName(trvLocation.FocusedNode.ParentNode(1).ToString()), True)
                                    trvLocation.SetFocusedNode(preNode)
                                End If

                            End If
                            ' Every path that reaches here, including an unchanged name, leaves
                            ' the tree read-only again.
                            trvLocation.OptionsBehavior.Editable = False
                            trvLocation.Columns.Item(1).OptionsColumn.AllowEdit = False
                            trvLocation.Columns.Item(0).OptionsColumn.AllowEdit = False
                            trvLocation.OptionsSelection.InvertSelection = True
                    End Select
                End If
            End If
        Catch Exp As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.Client, Exp)
        End Try
    End Sub

    ''' <summary>
    ''' Only the fifth option (index 4) enables the page-number spinner; every other choice disables
    ''' it.
    ''' </summary>
    Private Sub rdgApndPg_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdgApndPg.SelectedIndexChanged
        Try
            If rdgApndPg.SelectedIndex = 4 Then
                spnApndPg.Enabled = True
            Else
                spnApndPg.Enabled = False
            End If
        Catch Exp As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.Client, Exp)
        End Try
    End Sub

    ''' <summary>
    ''' The spinner counts pages from 1 while the viewer's CurrentPage counts from 0, so a value of
    ''' 3 selects page index 2.
    ''' </summary>
    Private Sub spnApndPg_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles spnApndPg.Validating
        Try
            AxPXV_Control1.CurrentPage = Convert.ToInt32(spnApndPg.Value - 1)
        Catch Exp As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.Client, Exp)
        End Try
    End Sub
#End Region

End Class
