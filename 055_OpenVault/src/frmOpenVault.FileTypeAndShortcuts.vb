' Drives the vault browser's file list and its shortcut pane. Mouse-ups on the list set the
' selection, the path and name boxes, and which buttons are enabled. Column clicks sort the list,
' and the file-type lookup refilters it from the cached items in itemcol. FillDefaultFilterType
' builds that lookup's choices from the open mode held in strOpenFor. GetShortcut turns an
' "@"-separated shortcut list stored in the current user's registry into NavBar items through
' FillShortCut, while AddShortCut adds a new item to both the pane and that registry value so the
' two stay in step.
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports System.Windows
Imports Microsoft.Win32
Imports System.IO
Imports System.Data
Imports System.Linq
Imports System.Collections.Generic
Imports System
Imports GalbeRio.ModMain
Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm


    Private Sub lvdrfl_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvdrfl.MouseUp
        Try

            ' Outside watch-folder mode, the handler stops early with no change for server calls,
            ' for a selection tagged "MW", and for a right-click on an empty list.
            If strOpenFor <> "WTCHFLDR" Then
                If IntCallFrom = OpenVaultCallFrom.Server OrElse IntCallFrom = OpenVaultCallFrom.Retention_Server Then
                    Exit Sub
                End If
                If lvdrfl.SelectedItems.Count >= 1 AndAlso lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("MW") Then
                    Exit Sub
                ElseIf e.Button = Forms.MouseButtons.Right AndAlso lvdrfl.Items.Count = 0 Then
                    Exit Sub
                End If
            End If

            ' A click on blank space clears every selection, then decides from the focused tree
            ' node and the button caption whether OK stays usable.
            If lvdrfl.GetItemAt(e.X, e.Y) Is Nothing Then
                btnOk.Enabled = False
                btnCreateLink.Enabled = False

                If lvdrfl.SelectedItems.Count = 1 Then
                    If lvdrfl.SelectedItems.Item(0).Selected = True Then
                        lvdrfl.SelectedItems.Item(0).Selected = False
                    End If
                ElseIf lvdrfl.SelectedItems.Count > 1 Then
                    For i As Short = 0 To lvdrfl.Items.Count - 1
                        If lvdrfl.Items.Item(i).Selected = True Then
                            lvdrfl.Items.Item(i).Selected = False
                            btnOk.Enabled = False
                        End If
                    Next
                End If


                ' When the focused tree node is the main node, OK is disabled. Otherwise it is
                ' enabled only when its caption is one of the listed create, save, open or select
                ' texts.
                If StrComp(trvDir.FocusedNode.Item(0).ToString, mainNodeName) <> 0 Then
                    If btnOk.Text = My.Resources.Button_CreateHotkey Or btnOk.Text = My.Resources.Button_Create Or btnOk.Text = My.Resources.Button_Save Or btnOk.Text = My.Resources.Button_SaveHotkey Or btnOk.Text = My.Resources.Button_Open Or btnOk.Text = My.Resources.Button_OpenHotkey Or btnOk.Text = My.Resources.Button_Select Then 'Changes done for D-482
                        btnOk.Enabled = True
                    End If
                Else
                    btnOk.Enabled = False
                End If
                ' strItemSelected holds the text of the last item clicked. Unless a double-click
                ' just happened, the path and filename boxes are adjusted so they no longer point
                ' into that item.
                If Len(strItemSelected) > 0 And blnDoubleClick = False Then
                    ' If the directory combo already shows the selected item, the handler returns
                    ' here and leaves the path and filename untouched.
                    If Len(imgcmbDir.Text) <> 0 AndAlso StrComp(imgcmbDir.Text.Trim, strItemSelected) = 0 Then
                        blnDoubleClick = False
                        Return ' Added For D-QUICKCAPTURE
                    End If

                    ' Drops the last path segment when it equals the selected item, e.g.
                    ' "Root\Docs\a.txt" with item "a.txt" becomes "Root\Docs".
                    If txtPath.Text.Substring(txtPath.Text.LastIndexOf("\") + 1) = strItemSelected Then
                        txtPath.Text = txtPath.Text.Substring(0, txtPath.Text.LastIndexOf("\"))
                    End If
                    ' Only items tagged "FL" feed the filename box, as a name without extension.
                    ' In ADDINS_O mode with multiple selection, the box is left as it is.
                    If lvdrfl.SelectedItems.Count > 0 AndAlso lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("FL") Then
                        If strOpenFor <> "ADDINS_O" OrElse (strOpenFor = "ADDINS_O" AndAlso Not blnMultiple) Then
                            MruFilename.Text = IO.Path.GetFileNameWithoutExtension(lvdrfl.SelectedItems(0).Text)
                        End If
                    End If
                End If
                ' Quick search and watch-folder modes keep OK enabled even when nothing is
                ' selected.
                If strOpenFor = "QSEARCH" Or strOpenFor = "WTCHFLDR" Then
                    btnOk.Enabled = True
                End If

                ' Clearing the flag makes the next single click be handled normally.
                blnDoubleClick = False
                Exit Sub
            End If
            ' A click on an item records its text and selects it, unless it ends a double-click.
            ' The flag is cleared either way.
            If blnDoubleClick = False Then
                strItemSelected = lvdrfl.GetItemAt(e.X, e.Y).Text
                lvdrfl.GetItemAt(e.X, e.Y).Selected = True
                btnOk.Enabled = True
            End If
            blnDoubleClick = False
            ' In SCAN mode, OK is enabled whenever something is selected and the focused tree
            ' node's tag is "0".
            If strOpenFor = "SCAN" AndAlso (lvdrfl.SelectedItems.Count > 0 And trvDir.FocusedNode.Tag = "0") Then
                btnOk.Enabled = True
            End If
            ' A right-click on exactly one item first checks the list right for its tag through
            ' FileFolderRight. Empty tags and "-1" skip the check, and a failed check shows
            ' message A10.
            If e.Button = Forms.MouseButtons.Right Then
                If lvdrfl.SelectedItems.Count = 1 Then
                    Dim strTag As String = ""
                    strTag = lvdrfl.SelectedItems.Item(0).Tag.ToString.Trim
                    If strTag.Length <> 0 AndAlso strTag.ToString <> "-1" Then
                        If Not FileFolderRight(strTag, modOpenvault.RIGHT.LIST, Nothing) Then
                            XtraMessageBox.Show(Me, Message("A10"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                    End If
                    ' Items not tagged "FL" get the shortcut popup with Add enabled and Remove
                    ' disabled.
                    If CType(sender, ListView).SelectedItems.Count > 0 AndAlso Not CType(sender, ListView).SelectedItems.Item(0).Tag.ToString.StartsWith("FL") Then
                        btnAdd.Enabled = True
                        btnRemove.Enabled = False
                        popMenuShortcut.ShowPopup(MousePosition)
                    End If
                End If
                ' Create link is turned off over blank space, and also when the clicked item's
                ' text matches the text of any existing NavBar item.
                If lvdrfl.GetItemAt(e.X, e.Y) Is Nothing Then
                    btnCreateLink.Enabled = False
                    Exit Sub
                ElseIf lvdrfl.Items.Count > 0 AndAlso lvdrfl.GetItemAt(e.X, e.Y) IsNot Nothing Then
                    Dim childitemInfo As String = lvdrfl.GetItemAt(e.X, e.Y).Text
                    If NavBarControl1.Items.Count > 0 Then
                        For i As Short = 0 To NavBarControl1.Items.Count - 1
                            If StrComp(childitemInfo, CType(NavBarControl1.Items(i), NavElement).ToString.Trim) = 0 Then
                                btnCreateLink.Enabled = False
                                Exit Sub
                            End If
                        Next
                    End If
                End If
            End If

        Catch ex As Exception
            ' Every handler here logs the exception and shows it only when show_error is set.
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub

    'sort column
    Private Sub lvdrfl_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvdrfl.ColumnClick
        '//////////////////////////////////////////////////////////////////////
        'Name    :  lvdrfl_ColumnClick
        'Function:  Handles column click event to sort listview columns
        '//////////////////////////////////////////////////////////////////////

        Dim new_sorting_column As ColumnHeader = _
            lvdrfl.Columns(e.Column)

        ' The sort order is kept in the header text itself: the current sort column carries a "> "
        ' prefix for ascending or "< " for descending.
        Dim sort_order As System.Windows.Forms.SortOrder
        If m_SortingColumn Is Nothing Then
            sort_order = System.Windows.Forms.SortOrder.Ascending
        Else
            ' Only a second click on the same column that is currently ascending gives descending;
            ' every other click gives ascending. Clicking "Name" three times shows "> Name", then
            ' "< Name", then "> Name".
            If new_sorting_column.Equals(m_SortingColumn) Then
                If CStr(m_SortingColumn.Text).StartsWith("> ") Then
                    sort_order = System.Windows.Forms.SortOrder.Descending
                Else
                    sort_order = System.Windows.Forms.SortOrder.Ascending
                End If
            Else
                sort_order = System.Windows.Forms.SortOrder.Ascending
            End If
            ' Strips the two-character prefix from the previous sort column before the new one is
            ' marked, so prefixes never stack.
            m_SortingColumn.Text = _
                m_SortingColumn.Text.Substring(2)
        End If
        m_SortingColumn = new_sorting_column
        If sort_order = System.Windows.Forms.SortOrder.Ascending Then
            m_SortingColumn.Text = _
                "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = _
                "< " & m_SortingColumn.Text
        End If
        ' A new comparer is built for the clicked column index and order, and Sort applies it at
        ' once.
        lvdrfl.ListViewItemSorter = New ListViewComparer(e.Column, sort_order)
        lvdrfl.Sort()

    End Sub
    'end sorting

    Private Sub btnDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetails.Click
        Try

            ' Does nothing while blnSearch is set.
            If blnSearch Then Exit Sub
            lvdrfl.BeginUpdate()
            lvdrfl.View = View.Details
            lvdrfl.EndUpdate()
            btnDetails.Enabled = False
            btnList.Enabled = True
            ' Sets widths on the first four columns, so the list must hold at least four; fewer
            ' would throw into the Catch.
            lvdrfl.Columns(0).Width = 350
            lvdrfl.Columns(1).Width = 300
            lvdrfl.Columns(2).Width = 75
            lvdrfl.Columns(3).Width = 150

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub


    Private Sub lkupFileType_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lkupFileType.EditValueChanged
        Try
            ' The first change seen while firstTime is set is ignored and the flag is cleared, so
            ' only later changes refilter the list.
            If firstTime Then 'changes done for d-288rel
                firstTime = False 'changes done for d-288rel
                Exit Sub
            End If
            Dim value As String
            ' Looks up the data row for the chosen key; its column 0 holds the extension pattern
            ' that was set as the value member.
            Dim dv As DataRowView = CType(lkupFileType.Properties.GetDataSourceRowByKeyValue(lkupFileType.EditValue), DataRowView)
            If Not dv Is Nothing Then
                Dim selExt() As String
                value = dv(0).ToString
                ' "*.*" restores every cached item from itemcol without filtering.
                If value = "*.*" Then
                    lvdrfl.Clear()
                    lvdrfl.BeginUpdate()
                    Call AddListviewColumns()
                    lvdrfl.Items.AddRange(itemcol.ToArray)
                    lvdrfl.EndUpdate()
                    Exit Sub
                End If
                ' Turns the pattern into lowercase extensions, e.g. "*.msg,*.eml " becomes ".msg"
                ' and ".eml". An item matches by the lowercase extension of its text, so
                ' "Report.PDF" matches the "*.Pdf" filter.
                selExt = value.Split(","c).Select(Function(s As String) s.Trim.TrimStart("*"c).ToLower).ToArray
                Dim itemcolFind As New List(Of ListViewItem)
                itemcolFind = itemcol.FindAll(Function(li As ListViewItem) selExt.Contains(IO.Path.GetExtension(li.Text.ToLower)))
                ' Clear also removes the columns, so they are added back before the filtered
                ' items.
                lvdrfl.Clear()
                lvdrfl.BeginUpdate()
                Call AddListviewColumns()
                lvdrfl.Items.AddRange(itemcolFind.ToArray)
                lvdrfl.EndUpdate()


            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Builds the lookup table: colExt holds the pattern used as the value, and colName holds the
    ''' label that is shown.
    ''' </summary>
    Private Sub FillDefaultFilterType()
        Dim dtbFileType As DataTable = New DataTable
        Dim dtcFileExt As DataColumn = New DataColumn
        Dim dtcFileType As DataColumn = New DataColumn
        Dim dtrFileType As DataRow

        Try
            dtbFileType.Clear()
            dtbFileType.Columns.Clear()
            dtcFileExt.ColumnName = "colExt"
            dtcFileType.ColumnName = "colName"
            dtbFileType.Columns.Add(dtcFileExt)
            dtbFileType.Columns.Add(dtcFileType)
            ' The two PDF modes offer only a single pdf choice, with the pattern shown as its own
            ' label.
            If strOpenFor = "APPEND_PDF_VISAGE" Then
                dtrFileType = dtbFileType.NewRow()
                dtrFileType.Item(0) = "*.pdf"
                dtrFileType.Item(1) = "*.pdf"
                dtbFileType.Rows.Add(dtrFileType)
            ElseIf strOpenFor = "MERGE_PDF" Then
                dtrFileType = dtbFileType.NewRow()
                dtrFileType.Item(0) = "*.pdf"
                dtrFileType.Item(1) = "*.pdf"
                dtbFileType.Rows.Add(dtrFileType)
            ElseIf strOpenFor = "ADDINSVIEW" Then
                dtrFileType = dtbFileType.NewRow()
                dtrFileType.Item(0) = "*.*"
                dtrFileType.Item(1) = My.Resources.Filter_AllFiles
                dtbFileType.Rows.Add(dtrFileType)
                dtrFileType = dtbFileType.NewRow()
                dtrFileType.Item(0) = "*.doc, *.xls, *.ppt, *.rtf,*.docx,*.xlsx,*.pptx"
                dtrFileType.Item(1) = My.Resources.Filter_OfficeDoc
                dtbFileType.Rows.Add(dtrFileType)
            ElseIf strOpenFor = "WORDCOMPARE" Then
                ' The compare modes use strOutlookFilter both as the value and inside the label
                ' text.
                dtrFileType = dtbFileType.NewRow()
                dtrFileType.Item(0) = strOutlookFilter

                dtrFileType.Item(1) = "All Word Documents (" & strOutlookFilter & ")"
                dtbFileType.Rows.Add(dtrFileType)
            ElseIf strOpenFor = "EXCELCOMPARE" Then
                dtrFileType = dtbFileType.NewRow()
                dtrFileType.Item(0) = strOutlookFilter

                dtrFileType.Item(1) = "All Excel Documents (" & strOutlookFilter & ")"
                dtbFileType.Rows.Add(dtrFileType)
            Else
                ' Every other mode gets the general list, starting with all files.
                dtrFileType = dtbFileType.NewRow()
                dtrFileType.Item(0) = "*.*"
                dtrFileType.Item(1) = My.Resources.Filter_AllFiles
                dtbFileType.Rows.Add(dtrFileType)

                dtrFileType = dtbFileType.NewRow()
                dtrFileType.Item(0) = "*.txt"
                dtrFileType.Item(1) = My.Resources.Filter_TextFile
                dtbFileType.Rows.Add(dtrFileType)

                dtrFileType = dtbFileType.NewRow()
                dtrFileType.Item(0) = "*.Pdf"
                dtrFileType.Item(1) = My.Resources.Filter_PDF
                dtbFileType.Rows.Add(dtrFileType)

                dtrFileType = dtbFileType.NewRow()
                dtrFileType.Item(0) = "*.bmp,*.gif,*.jpg,*.jpeg,*.png,*.ico,*.tif,*.tiff"
                dtrFileType.Item(1) = My.Resources.Filter_ImageFile
                dtbFileType.Rows.Add(dtrFileType)

                dtrFileType = dtbFileType.NewRow()
                dtrFileType.Item(0) = "*.doc,*.xls,*.ppt,*.rtf,*.docx,*.xlsx,*.pptx"
                dtrFileType.Item(1) = My.Resources.Filter_OfficeDoc
                dtbFileType.Rows.Add(dtrFileType)

                dtrFileType = dtbFileType.NewRow()
                dtrFileType.Item(0) = "*.msg,*.eml "
                dtrFileType.Item(1) = My.Resources.Filter_Emails
                dtbFileType.Rows.Add(dtrFileType)
                dtrFileType = dtbFileType.NewRow()
                dtrFileType.Item(0) = "*.htm,*.html,*.mht,*.mhtml"
                dtrFileType.Item(1) = My.Resources.Filter_WebPage
                dtbFileType.Rows.Add(dtrFileType)
            End If
            ' Column 0 is the value member, so EditValue is the pattern string that
            ' lkupFileType_EditValueChanged splits.
            lkupFileType.Properties.DataSource = dtbFileType
            lkupFileType.Properties.DisplayMember = dtbFileType.Columns(1).ToString
            lkupFileType.Properties.ValueMember = dtbFileType.Columns(0).ToString
            lkupFileType.Properties.ShowHeader = False
            lkupFileType.Properties.ShowFooter = False
            lkupFileType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            ' The drop-down height equals the row count, so every choice shows without scrolling.
            lkupFileType.Properties.DropDownRows = dtbFileType.Rows.Count

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub


    Private Sub btnAdd_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAdd.ItemClick
        Try
            ' Reads only the first selected item. "MW" items cannot become shortcuts, and items
            ' without the read right get message A10.
            If lvdrfl.SelectedItems.Item(0).Tag.ToString.StartsWith("MW") Then
                Exit Sub
            ElseIf Not FileFolderRight(lvdrfl.SelectedItems.Item(0).Tag, modOpenvault.RIGHT.READ, Nothing) Then
                XtraMessageBox.Show(Me, Message("A10"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Else
                AddShortCut(lvdrfl.SelectedItems.Item(0).Text, lvdrfl.SelectedItems.Item(0).Tag, lvdrfl.SelectedItems.Item(0).ImageIndex)
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub


    Private Sub GetShortcut()
        Try
            ' Server calls show only the two fixed root shortcuts and never read the registry.
            If IntCallFrom = OpenVaultCallFrom.Server OrElse IntCallFrom = OpenVaultCallFrom.Retention_Server Then 'Server Side'
                FillShortCut(mainNodeName, "DV", 2)
                FillShortCut(My.Resources.clsTree_DVRootNode3, "MW", 30)
                Exit Sub
            End If


            Dim strShortcut() As String
            Dim strTemp As String
            ' The registry value "shortcut" is an "@"-joined list of IDs, e.g. "DV@MW@RECENT"
            ' followed by folder IDs. Each entry becomes one NavBar item, in stored order.
            Using keyShortcut As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB")
                strShortcut = keyShortcut.GetValue("shortcut").Split("@")
            End Using
            Dim dbRes As DataTable
            ' "DV", "MW" and "RECENT" match exactly, "SEARCH" and "SAVESEARCH" match in any case,
            ' and each maps to fixed captions and images.
            For j As Short = 0 To strShortcut.Length - 1
                If strShortcut(j) = "DV" Then
                    FillShortCut(mainNodeName, "DV", 2)
                ElseIf strShortcut(j) = "MW" Then
                    FillShortCut(My.Resources.clsTree_DVRootNode3, "MW", 30)
                ElseIf strShortcut(j) = "RECENT" Then
                    FillShortCut("Recent Files", "RECENT", 34)
                ElseIf strShortcut(j).ToUpperInvariant = "SEARCH" Then
                    FillShortCut("Search", "SEARCH", 38)
                ElseIf strShortcut(j).ToUpperInvariant = "SAVESEARCH" Then
                    FillShortCut("Saved Search", "SAVESEARCH", 37)
                    'Check if Folder is reachable
                ElseIf strShortcut(j).Length = 10 And FileFolderRight(strShortcut(j), modOpenvault.RIGHT.READ, Nothing) Then
                    If strShortcut(j).Length = 10 Then
                        ' Quotes are doubled so the ID stays inside the SQL literal. Deleted
                        ' folders are excluded. If no row comes back, this shortcut is skipped and
                        ' the loop goes on.
                        dbRes = objDB.cmdDataTable("SELECT FOLDERNAME,ICONID FROM FOLDERSTRUCTURE WHERE FOLDERID='" & strShortcut(j).ToString.Replace("'", "''") & "' AND FOLDERDELETEFLAG='N'")
                        If dbRes.Rows.Count > 0 AndAlso dbRes.Rows(0)("FOLDERNAME") <> "-1" Then
                            ' The icon is found by "AUM" plus the folder's ICONID in
                            ' IconArrayMain. A missing icon gives -1, which FillShortCut maps to
                            ' image 0 for "FD" IDs.
                            FillShortCut(CStr(dbRes.Rows(0)("FOLDERNAME")), strShortcut(j), IconArrayMain.IndexOf("AUM" & dbRes.Rows(0)("ICONID")))
                        End If
                    Else
                        strTemp = strShortcut(j).ToString.Substring(strShortcut(j).ToString.LastIndexOf("\") + 1)
                        dbRes = objDB.cmdDataTable("SELECT FOLDERNAME,ICONID FROM FOLDERSTRUCTURE WHERE FOLDERID='" & strTemp.Replace("'", "''") & "' AND FOLDERDELETEFLAG='N'")
                        If dbRes.Rows(0)("FOLDERNAME") <> "-1" Then
                            FillShortCut(CStr(dbRes.Rows(0)("FOLDERNAME")), strShortcut(j), IconArrayMain.IndexOf("AUM" & dbRes.Rows(0)("ICONID")))
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Creates a NavBar item whose Name and Tag are both the shortcut ID and links it into the
    ''' active group. The tag is what the duplicate check and the right-click menu read.
    ''' </summary>
    Private Sub FillShortCut(ByVal strCaption As String, ByVal strID As String, ByVal imgIndex As Integer)
        Try
            Dim item1 As NavBarItem
            item1 = NavBarControl1.Items.Add
            ' For "FD" IDs, an index of -1 (icon not found) or 0 falls back to image 0.
            If strID.StartsWith("FD") Then
                If imgIndex = -1 Or imgIndex = 0 Then
                    item1.LargeImageIndex = 0
                Else
                    item1.LargeImageIndex = imgIndex
                End If
            ElseIf strID.StartsWith("MW") Then
                item1.LargeImageIndex = 30
            ElseIf strID.StartsWith("RECENT") Or strID.ToUpperInvariant = "SEARCH" Or strID.ToUpperInvariant = "SAVESEARCH" Then
                item1.LargeImageIndex = imgIndex ' 34
            Else
                item1.LargeImageIndex = 2

            End If
            item1.Caption = strCaption
            item1.Name = strID
            item1.Tag = strID
            NavBarControl1.ActiveGroup.ItemLinks.Add(item1)

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Unlike FillShortCut, this also saves the shortcut to the registry. It uses image 29 for "MW"
    ''' and leaves Name unset.
    ''' </summary>
    Private Sub AddShortCut(ByVal strCaption As String, ByVal strID As String, ByVal imgIndex As Integer)
        Try
            Dim item1 As NavBarItem
            item1 = NavBarControl1.Items.Add
            If strID.StartsWith("FD") Then
                If imgIndex = 0 Then
                    item1.LargeImageIndex = 0
                Else
                    item1.LargeImageIndex = imgIndex
                End If
            ElseIf strID.StartsWith("MW") Then
                item1.LargeImageIndex = 29
            Else
                item1.LargeImageIndex = 2
            End If
            item1.Caption = strCaption
            item1.Tag = strID
            Dim Res As String
            ' Compares the new tag with every link in the active group. A duplicate shows message
            ' A1 and removes the already-created item from the control.
            For j As Short = NavBarControl1.ActiveGroup.ItemLinks.Count - 1 To 0 Step -1
                Dim vTag1 As String
                vTag1 = CType(NavBarControl1.ActiveGroup.ItemLinks.Item(j).Item, NavElement).Tag.ToString
                If vTag1 = item1.Tag Then
                    XtraMessageBox.Show(Me, Message("A1"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    NavBarControl1.Items.Remove(item1)
                    Exit Sub
                End If
            Next
            NavBarControl1.ActiveGroup.ItemLinks.Add(item1)
            ' Appends "@" and the tag to the registry value so GetShortcut rebuilds it next time,
            ' e.g. "DV@MW" becomes "DV@MW@" followed by the new tag.
            Using keyShortcut As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", True)
                Res = keyShortcut.GetValue("shortcut")
                keyShortcut.SetValue("shortcut", Res & "@" & item1.Tag)
            End Using
            btnCreateLink.Enabled = False
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub

    Private Sub NavBarControl1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NavBarControl1.MouseUp
        Try
            If e.Button = Forms.MouseButtons.Right Then
                ' Only right-clicks on a link, its caption or its image are acted on.
                Dim info As NavBarHitInfo = NavBarControl1.CalcHitInfo(New Point(e.X, e.Y))
                If info.HitTest = NavBarHitTest.Link Or info.HitTest = NavBarHitTest.LinkCaption Or info.HitTest = NavBarHitTest.LinkImage Then
                    If info.Link.Item IsNot Nothing Then
                        ' itemToRemove is set before the fixed-shortcut check, so it changes even
                        ' for the fixed entries that get no menu.
                        itemToRemove = info.Link.Item
                    End If
                    ' The five fixed shortcuts open no menu here.
                    If CType(info.Link.Item, NavElement).Tag = "DV" Or CType(info.Link.Item, NavElement).Tag = "MW" Or CType(info.Link.Item, NavElement).Tag = "RECENT" Or CType(info.Link.Item, NavElement).Tag = "SEARCH" Or CType(info.Link.Item, NavElement).Tag = "SAVESEARCH" Then
                        Exit Sub
                    End If

                    ' Enables Remove and disables Add, selects the clicked link, then shows the
                    ' same popup used by the file list at the cursor.
                    btnAdd.Enabled = False
                    btnRemove.Enabled = True
                    NavBarControl1.ActiveGroup.SelectedLink = info.Link
                    popMenuShortcut.ShowPopup(MousePosition)
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub

End Class
