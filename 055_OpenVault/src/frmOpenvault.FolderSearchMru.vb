' Keeps two one-column tables of recent entries, folder searches and file names, and runs a
' folder/file search when Enter is pressed in the search combo. Each table is filled by splitting
' a pipe-delimited string into one row per non-empty piece, so createdtfoldersearch must add the
' DOCNAME column before either fill method writes to column 0. On Enter, the typed pattern becomes
' a SQL LIKE pattern and is passed to the SEARCH_OPENVAULT stored procedure. Rows the user may
' list are copied into dtSearch and then shown in lvdrfl. blnSearchBusy stops a second Enter from
' starting a search while one is still running.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports System.Data
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraGrid.Views.Tile
Imports DevExpress.XtraTreeList.Columns
Imports System.IO
Imports System.Security.Cryptography
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports GalbeRio.ModMain


Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Form Event"

#Region "Form Load & Close Long"

#End Region

#Region "Mrushrfoldr"

#Region "create mru folder search"
    'Search_load In process 
    Public Sub createdtfoldersearch()

        ' Run this once per table instance: adding DOCNAME a second time to the same table throws,
        ' and the Catch below only logs the error.
        Try

            '_____________________________________________ Added(Table Change)" 13/02/2011
            dtfoldersrch.Columns.Add("DOCNAME", Type.GetType("System.String"))
            dtfoldersrch.TableName = "FOLDERSEARCH"
            '_____________________________________________
            dtFileName.Columns.Add("DOCNAME", Type.GetType("System.String"))
            dtFileName.TableName = "FILENAME"
            ' The fill calls come after the columns are added because both write through dr(0).
            fill_dtfoldersearch()
            Fill_DtFileName()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Sub

#End Region

#Region "fill Search FileName"
    Public Sub Fill_DtFileName()

        Try

            ' Clearing first makes each call rebuild the table from the current MRU string instead
            ' of appending to old rows.
            dtFileName.Rows.Clear()

            ' For example, "a.doc||b.xls" splits into three pieces; the empty middle piece is
            ' skipped, giving two rows. Repeated names are kept as separate rows.
            Dim Val() As String = strfilename_mru.Split("|"c)
            For Each s As String In Val
                If s <> "" Then
                    Dim dr As DataRow = dtFileName.NewRow
                    dr(0) = s
                    dtFileName.Rows.Add(dr)
                End If
            Next
            ' AcceptChanges marks the new rows Unchanged, so the table reports no pending edits.
            dtFileName.AcceptChanges()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub
#End Region

#Region "fill_dtfoldersearch"

    Public Sub FILL_DTFOLDERSEARCH()

        Try

            dtfoldersrch.Rows.Clear()

            ' Same pattern as Fill_DtFileName, but the loop below also drops the search box's
            ' prompt text so it never appears as a recent search.
            Dim Val() As String = FolderSearch.Split("|"c)
            For Each s As String In Val
                '___________________________________ Check Text Search Folder
                If s <> "" And s <> My.Resources.Openvault_Search Then
                    Dim dr As DataRow = dtfoldersrch.NewRow
                    dr(0) = s
                    dtfoldersrch.Rows.Add(dr)
                End If
            Next
            dtfoldersrch.AcceptChanges()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub
#End Region

#Region "mruFolderSearch KeyPress"
    ''' <summary>
    ''' Set on Enter and cleared in Finally. It matters because Application.DoEvents inside the
    ''' result loop can process another queued Enter before the first search ends.
    ''' </summary>
    Private blnSearchBusy As Boolean
    '--------------------------------------------------------------------------
    ' Date(YYYYMMDD)  : 07/07/2009
    '--------------------------------------------------------------------------
    '“*” : Represent to all file with any extension.
    '“?” : present to only 1 character if many character on file name is no matter .
    Private Sub mruSrchFldr_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mruSrchFldr.KeyPress
        ' This is set for every key press, not only Enter.
        blnSearch = True
        Dim strSearch As String
        Dim arrParamName As New ArrayList
        Dim arrParamValue As New ArrayList
        Dim arrDirection As New ArrayList
        Dim arrDbType As New ArrayList
        Dim arrSize As New ArrayList
        ' A repeated Enter while a search is running returns before the Try, so the Finally never
        ' resets the flag that the running search owns.
        If e.KeyChar = ControlChars.Cr AndAlso blnSearchBusy Then Exit Sub
        Try
            If e.KeyChar = ControlChars.Cr Then
                blnSearchBusy = True
                ' Buttons(0) is visible only before a search. After a search it is hidden, so the
                ' next Enter goes to LoadHome instead.
                If mruSrchFldr.Properties.Buttons(0).Visible Then
                    ' Text equal to the prompt still searches when its colour is not the gray
                    ' prompt colour, which means the user really typed it.
                    If mruSrchFldr.Text.Trim <> "" And (mruSrchFldr.Text <> My.Resources.Openvault_Search Or mruSrchFldr.ForeColor <> Color.LightGray) Then
                        ' This rejects names with path or reserved characters. Exit Sub inside the
                        ' Try still runs Finally, so blnSearchBusy is reset.
                        If modOpenvault.Checkstring(mruSrchFldr.Text.Trim, "/\:|<>""") Then
                            XtraMessageBox.Show(Me, modOpenvault.Message("A140") & "' / \ : | < > """, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        ' Each search is added to the dropdown items; duplicates are not checked
                        ' here.
                        mruSrchFldr.Properties.Items.Add(mruSrchFldr.Text.Trim)
                        ' Examples: "*.*" becomes "%"; "rep*.doc" becomes "rep%.doc"; "plan"
                        ' becomes "%plan%". The next step turns "a?c" into "%a_c%", so ? matches
                        ' one character.
                        If mruSrchFldr.Text.Trim = "*.*" Then
                            strSearch = "%"
                        ElseIf mruSrchFldr.Text.Trim.Contains("*") Then
                            strSearch = mruSrchFldr.Text.Trim.Replace("*", "%")
                        Else
                            strSearch = "%" & mruSrchFldr.Text.Trim & "%"
                        End If
                        strSearch = Replace(strSearch, "?", "_")
                        Dim dsSearch As DataSet
                        Dim drSearch As DataRow
                        Dim strSize, strFolderId As String
                        If modOpenvault.IntCallFrom = modOpenvault.OpenVaultCallFrom.Client Then
                            Update_DtFolderSearch(mruSrchFldr)
                        End If
                        ' dtSearch is replaced by the table fillSecurity returns, which must have
                        ' the FFID, FNAME and other columns filled below.
                        dtSearch = fillSecurity()
                        strFolderId = ""
                        ' A current-folder search only uses the focused node when its tag starts
                        ' with "FD"; otherwise strFolderId stays empty.
                        If LookinFor = modOpenvault.LookInFor.CURRENTFOLDER AndAlso trvDir.FocusedNode.Tag.ToString.StartsWith("FD") Then
                            strFolderId = trvDir.FocusedNode.Tag.ToString
                        End If
                        ' The five ArrayLists are parallel: index i of each describes the same
                        ' parameter, so entries must be added in the same order in every list.
                        arrParamName.Add("SRCHQUERY")
                        arrParamValue.Add(strSearch)
                        arrDirection.Add(1)
                        arrDbType.Add(SqlDbType.NVarChar)
                        arrSize.Add(strSearch.Length + 2)
                        arrParamName.Add("LOOKINFOR")
                        ' LOOKINFOR is sent as 0 for EVERYWHERE and as 1 for any other scope.
                        arrParamValue.Add(IIf(LookinFor = modOpenvault.LookInFor.EVERYWHERE, 0, 1))
                        arrDirection.Add(1)
                        arrDbType.Add(SqlDbType.SmallInt)
                        arrSize.Add(10)
                        arrParamName.Add("SEARCHFILEFOLDER")
                        ' SEARCHFILEFOLDER: SearchFor 0 sends 0 for a new file, else 2; FOLDER
                        ' sends 2; FILES with blnIsNewFile sends 1; every other case sends 99.
                        If SearchFor = 0 Then
                            If blnIsNewFile Then
                                arrParamValue.Add(0)
                            Else
                                arrParamValue.Add(2)
                            End If
                        ElseIf SearchFor = modOpenvault.SearchFor.FOLDER Then
                            arrParamValue.Add(2)
                        ElseIf SearchFor = modOpenvault.SearchFor.FILES And blnIsNewFile Then
                            arrParamValue.Add(1)
                        Else
                            arrParamValue.Add(99)
                        End If
                        arrDirection.Add(1)
                        arrDbType.Add(SqlDbType.SmallInt)
                        arrSize.Add(2)
                        arrParamName.Add("FOLDERID")
                        ' FOLDERID is DBNull for EVERYWHERE. Otherwise it is strFolderId, which
                        ' may be empty; Math.Max keeps the declared size at 1 or more in that
                        ' case.
                        arrParamValue.Add(IIf(LookinFor = modOpenvault.LookInFor.EVERYWHERE, DBNull.Value, strFolderId))
                        arrDirection.Add(1)
                        arrDbType.Add(SqlDbType.Char)
                        arrSize.Add(Math.Max(strFolderId.Length, 1))
                        arrParamName.Add("UID")
                        arrParamValue.Add(modOpenvault.strUserId)
                        arrDirection.Add(1)
                        arrDbType.Add(SqlDbType.Char)
                        arrSize.Add(6)
                        ' The result table is named "FOLDER", and that is the name the loop below
                        ' reads.
                        dsSearch = modOpenvault.objDB.storeProcedureDataset("SEARCH_OPENVAULT", arrParamName, arrParamValue, "FOLDER", arrDirection, arrDbType, arrSize)
                        arrParamName.Clear()
                        arrParamValue.Clear()
                        arrDirection.Clear()
                        arrDbType.Clear()
                        arrSize.Clear()
                        ' The first pass copies only the rows whose FFID the user holds the LIST
                        ' right on.
                        For i As Integer = 0 To dsSearch.Tables("FOLDER").Rows.Count - 1
                            If modOpenvault.FileFolderRight(dsSearch.Tables("FOLDER").Rows(i)("FFID").ToString, modOpenvault.RIGHT.LIST, Nothing) Then
                                drSearch = dtSearch.NewRow
                                drSearch("FFID") = dsSearch.Tables("FOLDER").Rows(i)("FFID").ToString
                                drSearch("FNAME") = dsSearch.Tables("FOLDER").Rows(i)("FNAME").ToString
                                drSearch("ICONID") = dsSearch.Tables("FOLDER").Rows(i)("ICONID").ToString
                                drSearch("FDESC") = dsSearch.Tables("FOLDER").Rows(i)("FDESC").ToString
                                drSearch("MDDATE") = dsSearch.Tables("FOLDER").Rows(i)("MDDATE").ToString
                                drSearch("SEID") = dsSearch.Tables("FOLDER").Rows(i)("SEID").ToString
                                drSearch("OWNERID") = dsSearch.Tables("FOLDER").Rows(i)("OWNERID").ToString
                                drSearch("FSIZE") = dsSearch.Tables("FOLDER").Rows(i)("FSIZE").ToString
                                drSearch("PATH") = dsSearch.Tables("FOLDER").Rows(i)("PATH").ToString
                                dtSearch.Rows.Add(drSearch)
                            End If
                        Next
                        If dsSearch IsNot Nothing Then
                            dsSearch.Dispose()
                        End If
                        modOpenvault.objDB.MemoryRefresh()
                        modOpenvault.OptimizeMemory()
                        ' Updates between BeginUpdate and EndUpdate are drawn once at the end, not
                        ' once per item.
                        lvdrfl.Clear()
                        lvdrfl.BeginUpdate()
                        itemcol.Clear()
                        For j As Integer = 0 To dtSearch.Rows.Count - 1
                            If modOpenvault.FileFolderRight(dtSearch.Rows(j)("FFID").ToString, modOpenvault.RIGHT.LIST, Nothing) Then
                                ' Folders always pass; rows with an "FL" id must also pass
                                ' FilterExtension on their name.
                                If Not dtSearch.Rows(j)("FFID").ToString.StartsWith("FL") OrElse FilterExtension(dtSearch.Rows(j)("FNAME").ToString) Then
                                    Dim lvItem As New ListViewItem(dtSearch.Rows(j)("FNAME").ToString)
                                    lvItem.Tag = dtSearch.Rows(j)("FFID").ToString
                                    lvItem.SubItems.Add(dtSearch.Rows(j)("FDESC").ToString)
                                    If dtSearch.Rows(j)("FFID").ToString.StartsWith("FD") Then
                                        strSize = ""
                                        lvItem.ImageIndex = modOpenvault.IconArrayMain.IndexOf("AUM" & dtSearch.Rows(j)("ICONID"))
                                    Else
                                        ' FSIZE bytes are divided by 1024 and rounded by CInt:
                                        ' 1536 gives 1.5, which becomes "2 KB". 300 gives 0, and
                                        ' "0 KB" is shown as "1 KB".
                                        strSize = CInt(Val(dtSearch.Rows(j)("FSIZE")) / 1024).ToString & " KB"
                                        If strSize.Substring(0, 1) = "0" Then
                                            strSize = "1 KB"
                                        End If
                                        ' This keeps the form responsive on large result sets, and
                                        ' it is why re-entry through blnSearchBusy is possible.
                                        Application.DoEvents()
                                        lvItem.ImageIndex = modOpenvault.GetIconIDX(imgMainList, Path.GetExtension(dtSearch.Rows(j)("FNAME").ToString))
                                    End If
                                    lvItem.ToolTipText = dtSearch.Rows(j)("FNAME").ToString
                                    ' Subitem order is name, description, size, date, SEID,
                                    ' OWNERID, FFID, PATH; the columns added by AddListviewColumns
                                    ' must follow this order.
                                    lvItem.SubItems.Add(strSize)
                                    lvItem.SubItems.Add(dtSearch.Rows(j)("MDDATE").ToString)
                                    lvItem.SubItems.Add(dtSearch.Rows(j)("SEID").ToString)
                                    lvItem.SubItems.Add(dtSearch.Rows(j)("OWNERID").ToString)
                                    lvItem.SubItems.Add(dtSearch.Rows(j)("FFID").ToString)
                                    lvItem.SubItems.Add(dtSearch.Rows(j)("PATH").ToString)
                                    itemcol.Add(lvItem)
                                End If
                            End If
                        Next
                        AddListviewColumns()
                        lvdrfl.Items.AddRange(itemcol.ToArray)
                        lvdrfl.EndUpdate()
                        ' Swapping the buttons records that results are showing, so the next Enter
                        ' branches to LoadHome.
                        mruSrchFldr.ClosePopup()
                        mruSrchFldr.Properties.Buttons(0).Tag = "Clear"
                        mruSrchFldr.Properties.Buttons(0).Visible = False
                        mruSrchFldr.Properties.Buttons(1).Visible = True
                        trvDir.ClearNodes()
                        FillDocsvauttOnTree()
                        btnUp.Enabled = False
                        ' The second combo entry is replaced with the focused tree node, so at
                        ' least two items must exist here.
                        imgcmbDir.Properties.Items.RemoveAt(1)
                        imgcmbDir.Properties.Items.AddRange(New Object() {New ImageComboBoxItem(CStr(trvDir.FocusedNode.GetValue(0)), trvDir.FocusedNode.GetValue(0), trvDir.FocusedNode.StateImageIndex)})
                        imgcmbDir.SelectedIndex = 1
                    End If
                Else
                    LoadHome()
                End If
                ' This runs after every Enter that gets this far, whether it searched, did
                ' nothing, or called LoadHome.
                lkupFileType_EditValueChanged(Nothing, Nothing)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
            ' Only Enter sets the busy flag, so only Enter clears it.
            If e.KeyChar = ControlChars.Cr Then
                blnSearchBusy = False
            End If
        End Try
    End Sub
#End Region

#End Region

#End Region

End Class
