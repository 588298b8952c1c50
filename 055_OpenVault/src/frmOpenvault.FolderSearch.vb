' Provides folder and file search for the vault browser form: it trims a stored path back to the
' deepest folders that still exist, saves window layout and search history when the form closes,
' and opens the database connection whenever the form is activated. The search button runs the
' SEARCH_OPENVAULT stored procedure, keeps only rows the user may list, and rebuilds both the list
' view and the master item list itemcol. Typing in txtFilter then narrows the list view from
' itemcol without querying again. Search history lives in dtfoldersrch: GotFocus loads it from
' user settings, Update_DtFolderSearch adds to it, and SAVE_DTFOLDERSEARCH writes it back as the
' pipe-joined FolderSearch string.
Imports System.IO
Imports System.Security.AccessControl
Imports System.Collections.Generic
Imports System.Linq
Imports DevExpress.XtraEditors.Controls
Imports System.Drawing.Printing
Imports DevExpress.Utils
Imports DevExpress.XtraGrid
Imports DevExpress.XtraTab
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraTab.ViewInfo
Imports DevExpress.XtraBars
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DBOperation
Imports JalraVex
Imports GalbeRio
Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Public Variable Declaration"
#End Region
#Region "Private Variable Declaration"

#End Region
#Region "Path Manipulation"

    ''' <summary>
    ''' This function will return the Foldername List separated by '\' which is used for browsing file in master libary
    ''' </summary>
    ''' <param name="strOrignalPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPathFromRegistry(ByVal strOrignalPath As String) As String
        ' Returns the original path if every folder in it still exists. Otherwise it returns the
        ' leading run of folders that exist, joined by "\". It falls back to mainNodeName if that
        ' run is too short or the last folder cannot be listed. On an exception it logs the error
        ' and the function returns Nothing.
        Try

            Dim strFinalPath As String = ""

            Dim strRefinedPath As String = ""
            Dim blnPathExistsinMaster As Boolean = False
            ' "\\" must be tested before "\" because both match a UNC-style prefix. If no prefix
            ' matches, strRefinedPath stays empty, and Split then yields a single empty segment.
            If strOrignalPath.StartsWith("\\") Then
                strRefinedPath = strOrignalPath.Substring(2)
            ElseIf strOrignalPath.StartsWith("\") Then
                strRefinedPath = strOrignalPath.Substring(1)
            ElseIf strOrignalPath.StartsWith("0\") Then
                strRefinedPath = strOrignalPath.Substring(2)
            End If
            Dim strPathSplit As String() = strRefinedPath.Split("\")
            ' Only the last segment is checked for the LIST right; the intermediate folders are
            ' checked only for existence below.
            If Not FileFolderRight(strPathSplit(strPathSplit.Length - 1), modOpenvault.RIGHT.LIST, Nothing) Then
                Return mainNodeName
            End If
            For idx As Integer = 0 To strPathSplit.Length - 1
                ' Each segment must match exactly one non-deleted FOLDERSTRUCTURE row, with single
                ' quotes doubled for the SQL literal. The loop stops at the first segment that
                ' does not match, so strFinalPath keeps only the folders before it.
                If (objDB.cmdExecuteScalar("SELECT COUNT(FOLDERID) FROM FOLDERSTRUCTURE WHERE FOLDERID ='" & strPathSplit(idx).ToString.Replace("'", "''") & "' AND FOLDERDELETEFLAG <> 'Y'", False) = 1) Then
                    If idx <> strPathSplit.Length - 1 Then
                        strFinalPath &= strPathSplit(idx) & "\"
                    ElseIf idx = strPathSplit.Length - 1 Then
                        strFinalPath &= strPathSplit(idx)
                    End If
                    blnPathExistsinMaster = True
                Else
                    blnPathExistsinMaster = False
                    Exit For
                End If
            Next
            ' When all segments matched, the untouched input is returned, still carrying its
            ' stripped prefix.
            If blnPathExistsinMaster Then
                Return strOrignalPath
            End If
            ' For example, "\FD00000001\FD00000002" where only the first id exists leaves
            ' "FD00000001\" (11 chars), which is trimmed to "FD00000001". Anything under 10 chars,
            ' including an empty run, gives mainNodeName.
            If Len(strFinalPath) >= 10 Then
                If strFinalPath.EndsWith("\") Then
                    Dim lastIndex As Integer = strFinalPath.LastIndexOf("\")
                    strFinalPath = strFinalPath.Substring(0, lastIndex)
                End If
                Return strFinalPath
            Else
                Return mainNodeName
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function
#End Region
#Region "Text box intial text code"

    ''' <summary>
    ''' On close, saves the search history (client callers only) and the window geometry as
    ''' "Height,Width,X,Y,flag", then closes the connection that the Activated handler opens.
    ''' </summary>
    Private Sub frmOpenvault_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed

        Dim intMaximized As Integer
        Try
            If IntCallFrom = OpenVaultCallFrom.Client Then
                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.upcSearchFolder, FolderSearch)
            End If

            ' A minimized window leaves intMaximized at 0 but is excluded below, so nothing is
            ' saved for it.
            If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
                intMaximized = 1
            ElseIf Me.WindowState = System.Windows.Forms.FormWindowState.Normal Then
                intMaximized = 0
            End If

            If Me.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then
                If intMaximized = 0 Then
                    objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.wsOpenvault, Me.Height & "," & Me.Width & "," & Me.Location.X & "," & Me.Location.Y & "," & intMaximized)
                ElseIf intMaximized = 1 Then
                    ' While maximized, winSize(0) and winSize(1) are saved instead of the current
                    ' full-screen Height and Width, with the flag set to 1.
                    objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.wsOpenvault, winSize(0) & "," & winSize(1) & "," & Me.Location.X & "," & Me.Location.Y & "," & intMaximized)
                End If
            End If

            objDB.closeConnection()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub

    Private Sub frmOpenvault_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            ' Activated fires each time the form regains focus, so OpenConnection runs on every
            ' activation, not only the first.
            objDB.OpenConnection()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

#End Region

#Region "Search on list view"
    Private Sub txtFilter_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFilter.KeyUp

        Try
            ' Runs on every key release, so the list view is re-filtered after each character
            ' typed or deleted.
            FilterListViewList(txtFilter.Text.Trim) 'only filename is considered for the list view search 12.2
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    Overloads Sub FilterListViewList(ByVal iteme As String)
        Try
            Dim newilcol As New List(Of System.Windows.Forms.ListViewItem)
            ' Filters the master list itemcol, not the visible items, so widening the filter
            ' brings items back. The match is a case-insensitive substring test on the display
            ' name; an empty filter matches every item because IndexOf of "" is 0.
            newilcol = itemcol.FindAll(Function(x) x.Text.IndexOf(iteme, StringComparison.OrdinalIgnoreCase) >= 0)
            lvdrfl.Clear()
            lvdrfl.BeginUpdate()
            lvdrfl.Items.AddRange(newilcol.ToArray)
            lvdrfl.EndUpdate()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            ' If filtering fails, the list view is refilled with the full itemcol, and any error
            ' from that fallback is ignored.
            Try
                lvdrfl.Clear()
                lvdrfl.BeginUpdate()
                lvdrfl.Items.AddRange(itemcol.ToArray)
                lvdrfl.EndUpdate()
            Catch ex1 As Exception

            End Try

        End Try

    End Sub

#End Region
#Region "Foldersearch structure"
    Public Sub Update_DtFolderSearch(ByRef mrusr As MRUEdit)
        Try
            ' Placeholder or blank text is never recorded in the history.
            If mrusr.Text.Trim = My.Resources.Openvault_Search Or mrusr.Text.Trim = "" Then Exit Sub
            ' Duplicates are skipped by filtering on DOCNAME with quotes doubled, although the new
            ' value is written to column 0.
            If dtfoldersrch.Select("DOCNAME='" & Replace(mrusr.Text.Trim, "'", "''") & "'").Count > 0 Then Exit Sub

            Dim serow As DataRow
            serow = dtfoldersrch.NewRow
            serow(0) = mrusr.Text.Trim
            dtfoldersrch.Rows.Add(serow)
            dtfoldersrch.AcceptChanges()

            ' The history is capped at 10: adding an 11th entry deletes row 0, the oldest, and
            ' removes the matching MRU item.
            If dtfoldersrch.Rows.Count > 10 Then
                Dim val As String = dtfoldersrch.Rows(0)(0)
                dtfoldersrch.Rows(0).Delete()
                dtfoldersrch.AcceptChanges()
                ' The loop scans from the end and removes only the first item whose trimmed text
                ' equals the dropped value.
                For i As Integer = mrusr.Properties.Items.Count - 1 To 0 Step -1
                    If mrusr.Properties.Items(i).ToString.Trim = val.Trim Then
                        mrusr.Properties.Items.Remove(mrusr.Properties.Items(i))
                        Exit For
                    End If
                Next
            End If

            SAVE_DTFOLDERSEARCH()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    Public Sub SAVE_DTFOLDERSEARCH()
        Try
            ' Rows are joined with "|", skipping empty values, so rows "plan" and "a*.doc" give
            ' "plan|a*.doc". An empty table sets FolderSearch to 0 instead.
            FolderSearch = ""
            If dtfoldersrch.Rows.Count > 0 Then
                For Each dr As DataRow In dtfoldersrch.Rows
                    If dr.Item(0) <> "" Then
                        If FolderSearch = "" Then
                            FolderSearch = dr.Item(0).ToString
                        Else
                            FolderSearch &= "|" & dr.Item(0).ToString
                        End If
                    End If
                Next
            Else
                FolderSearch = 0
            End If
            ' Saved under the upcSearchFolder key, which GotFocus reads back and the Closed
            ' handler writes again for client callers.
            objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.upcSearchFolder, FolderSearch)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
#End Region
#Region "24.Apr.12 Special character enhancement"
    ''' <summary>
    ''' Works through its ByRef argument and always returns Nothing: each "[", "]" and "_" gets a
    ''' backslash before it. For example, "%a_b%" becomes "%a\_b%".
    ''' </summary>
    Function ReplaceSpecialSQLCharacters(ByRef str As String) ' 24.Apr.12
        ReplaceSpecialSQLCharacters = Nothing
        Try
            If str.Contains("[") Then
                str = CStr(str).Replace("[", Chr(92) & "[")
            End If
            If str.Contains("]") Then
                str = CStr(str).Replace("]", Chr(92) & "]")
            End If
            If str.Contains("_") Then
                str = CStr(str).Replace("_", Chr(92) & "_")
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function
#End Region
#Region "search DB"
    Private Sub mruSrchFldr_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles mruSrchFldr.ButtonClick
        ' blnSearch is set before the busy check, so it becomes True even when a click is ignored
        ' as re-entrant.
        blnSearch = True
        Dim strSText As String
        Dim sqlParameter As New ArrayList
        Dim sqlValue As New ArrayList
        Dim sqlParamType As New ArrayList
        Dim sqlValueDirection As New ArrayList
        Dim xSqlDbTypeParamType As New ArrayList
        Dim xSizeParamType As New ArrayList
        ' Guards against a nested search, for example a click processed during
        ' Application.DoEvents below. The Finally block clears the flag on every exit inside the
        ' Try, including the early Exit Sub calls.
        If blnSearchBusy Then Exit Sub
        Try
            blnSearchBusy = True

            ' Search is not run while an "MW" node is focused.
            If trvDir.FocusedNode.Tag.ToString.StartsWith("MW") Then
                Exit Sub
            End If
            ' Button 0 runs the search; any other button, shown after a search as the clear
            ' button, reloads the home view.
            If e.Button Is mruSrchFldr.Properties.Buttons(0) Then
                ' Placeholder text is rejected only while it is still grey, so a user who types
                ' the same words in black can search for them.
                If mruSrchFldr.Text.Trim <> "" And (mruSrchFldr.Text <> My.Resources.Openvault_Search Or mruSrchFldr.ForeColor <> Color.LightGray) Then

                    ' Text containing any of / \ : | < > or a double quote is rejected with
                    ' message A140. Otherwise the text is added to the MRU list.
                    If Checkstring(mruSrchFldr.Text.Trim, "/\:|<>""") = True Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(Me, modOpenvault.Message("A140") & "' / \ : | < > """, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub

                    Else
                        mruSrchFldr.Properties.Items.Add(mruSrchFldr.Text.Trim)
                    End If

                    ' Builds the LIKE pattern: "*.*" becomes "%", "rep*.doc" becomes "rep%.doc",
                    ' and plain "plan" becomes "%plan%".
                    If mruSrchFldr.Text.Trim = "*.*" Then
                        strSText = "%"
                    ElseIf mruSrchFldr.Text.Trim.Contains("*") Then
                        strSText = mruSrchFldr.Text.Trim.Replace("*", "%")
                    Else
                        strSText = "%" & mruSrchFldr.Text.Trim & "%"
                    End If
                    ' Escaping runs before "?" is turned into "_". This way the user's own
                    ' underscores become literal, while "?" still acts as a one-character
                    ' wildcard, so "a_?" becomes "%a\__%".
                    ReplaceSpecialSQLCharacters(strSText)
                    strSText = Replace(strSText, "?", "_")
                    If IntCallFrom = OpenVaultCallFrom.Client Then
                        Update_DtFolderSearch(mruSrchFldr)
                    End If

                    ' Starts each search with a fresh empty result table that has the columns
                    ' copied below.
                    dtSearch = fillSecurity()
                    Dim strWhere As String = ""
                    ' strWhere stays empty unless the search is limited to the current folder and
                    ' the focused node is an "FD" folder.
                    If LookinFor = modOpenvault.LookInFor.CURRENTFOLDER Then
                        If trvDir.FocusedNode.Tag.ToString.StartsWith("FD") Then
                            strWhere = trvDir.FocusedNode.Tag.ToString
                        End If
                    End If


                    ' The five lists run in parallel: each parameter adds exactly one entry to
                    ' every list, in the same order. The NVarChar size is the pattern length plus
                    ' 2.
                    sqlParameter.Add("SRCHQUERY") : sqlValue.Add(strSText) : sqlParamType.Add(1) : xSqlDbTypeParamType.Add(SqlDbType.NVarChar) : xSizeParamType.Add(strSText.Length + 2)
                    sqlParameter.Add("LOOKINFOR") : sqlValue.Add(IIf(LookinFor = modOpenvault.LookInFor.EVERYWHERE, 0, 1)) : sqlParamType.Add(1) : xSqlDbTypeParamType.Add(SqlDbType.SmallInt) : xSizeParamType.Add(10)
                    sqlParameter.Add("SEARCHFILEFOLDER")
                    ' SEARCHFILEFOLDER codes: files-and-folders sends 0 for a new file and 2
                    ' otherwise; folders sends 2; files sends 1 for a new file and 99 otherwise;
                    ' any other choice sends 99.
                    If SearchFor = modOpenvault.SearchFor.FILESANDFOLDER Then
                        If blnIsNewFile Then
                            sqlValue.Add(0)
                        Else
                            sqlValue.Add(2)
                        End If
                    ElseIf SearchFor = modOpenvault.SearchFor.FOLDER Then
                        sqlValue.Add(2)
                    ElseIf SearchFor = modOpenvault.SearchFor.FILES Then
                        If blnIsNewFile Then
                            sqlValue.Add(1)
                        Else
                            sqlValue.Add(99)
                        End If
                    Else
                        sqlValue.Add(99)
                    End If
                    sqlParamType.Add(1) : xSqlDbTypeParamType.Add(SqlDbType.SmallInt) : xSizeParamType.Add(2)

                    ' FOLDERID is DBNull for an everywhere search; otherwise it is strWhere, which
                    ' may be empty.
                    sqlParameter.Add("FOLDERID") : sqlValue.Add(IIf(LookinFor = modOpenvault.LookInFor.EVERYWHERE, System.DBNull.Value, strWhere)) : sqlParamType.Add(1) : xSqlDbTypeParamType.Add(SqlDbType.Char) : xSizeParamType.Add(10)
                    sqlParameter.Add("UID") : sqlValue.Add(strUserId) : sqlParamType.Add(1) : xSqlDbTypeParamType.Add(SqlDbType.Char) : xSizeParamType.Add(6)

                    Dim dsSearchFolder As DataSet = objDB.storeProcedureDataset("SEARCH_OPENVAULT", sqlParameter, sqlValue, "FOLDER", sqlParamType, xSqlDbTypeParamType, xSizeParamType)
                    sqlParameter.Clear() : sqlValue.Clear() : sqlParamType.Clear() : xSqlDbTypeParamType.Clear() : xSizeParamType.Clear()
                    Dim dtrow As DataRow
                    For idx As Integer = 0 To dsSearchFolder.Tables("FOLDER").Rows.Count - 1
                        ' Rows whose id is "FD99999998" are dropped, and only rows the user may
                        ' list are copied, each field as a string.
                        If dsSearchFolder.Tables("FOLDER").Rows(idx)("FFID") <> "FD99999998" Then
                            If FileFolderRight(dsSearchFolder.Tables("FOLDER").Rows(idx)("FFID").ToString, modOpenvault.RIGHT.LIST, Nothing) Then
                                dtrow = dtSearch.NewRow()
                                dtrow("FFID") = dsSearchFolder.Tables("FOLDER").Rows(idx)("FFID").ToString
                                dtrow("FNAME") = dsSearchFolder.Tables("FOLDER").Rows(idx)("FNAME").ToString
                                dtrow("ICONID") = dsSearchFolder.Tables("FOLDER").Rows(idx)("ICONID").ToString
                                dtrow("FDESC") = dsSearchFolder.Tables("FOLDER").Rows(idx)("FDESC").ToString
                                dtrow("MDDATE") = dsSearchFolder.Tables("FOLDER").Rows(idx)("MDDATE").ToString
                                dtrow("SEID") = dsSearchFolder.Tables("FOLDER").Rows(idx)("SEID").ToString
                                dtrow("OWNERID") = dsSearchFolder.Tables("FOLDER").Rows(idx)("OWNERID").ToString
                                dtrow("FSIZE") = dsSearchFolder.Tables("FOLDER").Rows(idx)("FSIZE").ToString
                                dtrow("PATH") = dsSearchFolder.Tables("FOLDER").Rows(idx)("PATH").ToString
                                dtSearch.Rows.Add(dtrow)
                            End If
                        End If
                    Next
                    If Not dsSearchFolder Is Nothing Then
                        dsSearchFolder.Dispose()
                    End If
                    objDB.MemoryRefresh()
                    OptimizeMemory()

                    lvdrfl.Clear()
                    lvdrfl.BeginUpdate()
                    itemcol.Clear()


                    ' Second pass over the kept rows: it checks the LIST right again and rebuilds
                    ' itemcol, which the text filter later reads as its master list.
                    For i As Integer = 0 To dtSearch.Rows.Count - 1
                        If FileFolderRight(dtSearch.Rows(i).Item("FFID").ToString, modOpenvault.RIGHT.LIST, Nothing) Then

                            If dtSearch.Rows(i).Item("FFID").ToString.StartsWith("FL") Then
                                ' Files ("FL" ids) that FilterExtension rejects are left out;
                                ' folders are never filtered this way.
                                If FilterExtension(dtSearch.Rows(i)("FNAME").ToString) = False Then
                                    Continue For
                                End If
                            End If

                            ' The subitems are added in a fixed order: description, size, date,
                            ' security, owner, hidden id, path.
                            Dim lvi As New ListViewItem(dtSearch.Rows(i)("FNAME").ToString) 'display name 'fname or docnum
                            lvi.Tag = dtSearch.Rows(i).Item("FFID").ToString 'folder/file id
                            lvi.SubItems.Add(dtSearch.Rows(i)("FDESC").ToString) ' desc
                            Dim fsize As String
                            If dtSearch.Rows(i).Item("FFID").ToString.StartsWith("FD") Then
                                fsize = ""
                                ' Folder icons are looked up as "AUM" plus ICONID in
                                ' IconArrayMain; file icons come from the file's extension.
                                lvi.ImageIndex = IconArrayMain.IndexOf("AUM" & dtSearch.Rows(i)("ICONID"))
                            Else 'file
                                ' CInt rounds to the nearest even integer, so 1536 bytes gives "2
                                ' KB" and 500 bytes gives "0 KB". A leading "0" is then shown as
                                ' "1 KB", so a non-empty file never shows 0.
                                fsize = CInt(Val(dtSearch.Rows(i)("FSIZE")) / 1024) & " KB"
                                If fsize.Substring(0, 1) = "0" Then
                                    fsize = "1 KB"
                                End If

                                ' Processes pending window messages on each file row; the busy
                                ' flag above prevents a nested search from starting.
                                Application.DoEvents()
                                lvi.ImageIndex = modOpenvault.GetIconIDX(imgMainList, IO.Path.GetExtension(dtSearch.Rows(i)("FNAME").ToString))
                            End If
                            lvi.ToolTipText = dtSearch.Rows(i)("FNAME").ToString '11.2 'tooltip for listview
                            lvi.SubItems.Add(fsize)
                            lvi.SubItems.Add(dtSearch.Rows(i)("MDDATE").ToString) 'date
                            lvi.SubItems.Add(dtSearch.Rows(i)("SEID").ToString) 'security
                            lvi.SubItems.Add(dtSearch.Rows(i)("OWNERID").ToString) 'owner
                            lvi.SubItems.Add(dtSearch.Rows(i).Item("FFID").ToString) 'hidden id 
                            lvi.SubItems.Add(dtSearch.Rows(i)("PATH").ToString) 'path
                            itemcol.Add(lvi)
                        End If
                    Next
                    ' ListView.Clear above also removed the columns, so they are added again
                    ' before the items.
                    AddListviewColumns()
                    lvdrfl.Items.AddRange(itemcol.ToArray)
                    lvdrfl.EndUpdate()

                    mruSrchFldr.ClosePopup()

                    ' After a search, button 0 is tagged "Clear" and hidden while button 1 is
                    ' shown; EditValueChanged reverses this once the text changes.
                    mruSrchFldr.Properties.Buttons(0).Tag = "Clear"
                    mruSrchFldr.Properties.Buttons(0).Visible = False
                    mruSrchFldr.Properties.Buttons(1).Visible = True

                    ' The tree is rebuilt after the search, and its focused node supplies the text
                    ' and image for the combo entry below.
                    trvDir.ClearNodes()
                    FillDocsvauttOnTree()

                    btnUp.Enabled = False
                    ' Requires the combo to already hold at least two items; index 1 is replaced
                    ' by the focused node and selected.
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    imgcmbDir.Properties.Items.AddRange(New Object() {New ImageComboBoxItem(trvDir.FocusedNode.GetValue(0), trvDir.FocusedNode.GetValue(0), trvDir.FocusedNode.StateImageIndex)})
                    imgcmbDir.SelectedIndex = 1
                End If
            Else
                LoadHome()
            End If
            ' Re-applies the file-type selection after both a search and a home reload, but not
            ' after an early exit.
            lkupFileType_EditValueChanged(Nothing, Nothing)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
            blnSearchBusy = False
        End Try
    End Sub
    ''' <summary>
    ''' Returns an empty table whose nine columns receive the copied search fields. MDDATE is typed
    ''' DateTime, so the string copied into it is converted on assignment. On failure the error is
    ''' logged and Nothing is returned.
    ''' </summary>
    Private Function fillSecurity() As DataTable
        Try
            Dim dt As New DataTable
            Dim dc(8) As DataColumn
            dc(0) = New DataColumn("FFID", Type.GetType("System.String"))
            dc(1) = New DataColumn("FNAME", Type.GetType("System.String"))
            dc(2) = New DataColumn("ICONID", Type.GetType("System.Object"))
            dc(3) = New DataColumn("FDESC", Type.GetType("System.String"))
            dc(4) = New DataColumn("MDDATE", Type.GetType("System.DateTime"))
            dc(5) = New DataColumn("SEID", Type.GetType("System.String"))
            dc(6) = New DataColumn("OWNERID", Type.GetType("System.String"))
            dc(7) = New DataColumn("FSIZE", Type.GetType("System.String"))
            dc(8) = New DataColumn("PATH", Type.GetType("System.String"))
            dt.Columns.AddRange(dc)
            Return dt
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            Return Nothing
        End Try
    End Function
    Private Sub mruSrchFldr_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mruSrchFldr.EditValueChanged
        Try
            ' Any text change shows the search button again and hides button 1, so a new query can
            ' be run.
            If mruSrchFldr.Properties.Buttons.Count > 0 Then
                mruSrchFldr.Properties.Buttons(0).Visible = True
                mruSrchFldr.Properties.Buttons(0).Tag = "Search"
                mruSrchFldr.Properties.Buttons(1).Visible = False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    Private Sub mruSrchFldr_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mruSrchFldr.GotFocus
        Try
            ' Clears the grey placeholder on focus and switches to regular black Verdana for
            ' typing.
            If mruSrchFldr.ForeColor = Color.LightGray Or mruSrchFldr.Text = My.Resources.Openvault_Search Then
                mruSrchFldr.Text = ""
                mruSrchFldr.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                mruSrchFldr.ForeColor = Color.Black
            End If
            If IntCallFrom = OpenVaultCallFrom.Client Then
                ' For client callers, the history is reloaded from user settings on each focus and
                ' then pushed into the MRU list.
                FolderSearch = objUserDefaults.GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.upcSearchFolder, Nothing)
                FILL_DTFOLDERSEARCH()
                FillMruFoldersearch(mruSrchFldr)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    Sub FillMruFoldersearch(ByRef mru As MRUEdit)
        Try
            ' Appends each history row's first column to the MRU items without clearing the
            ' existing items first.
            mru.Properties.BeginUpdate()
            For Each dr As DataRow In dtfoldersrch.Rows
                mru.Properties.Items.Add(dr(0).ToString)
            Next
            mru.Properties.EndUpdate()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

#End Region

End Class
