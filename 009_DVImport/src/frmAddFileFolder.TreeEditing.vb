' Handles in-place renaming, profile application and removal for the items in the import tree
' trvAdd, and keeps its nodes in step with the SOURCE table of dsTree. An edit is a two-step
' exchange over the shared oldVal field: trvAdd_CellValueChanging stores the name before the edit,
' and trvAdd_CellValueChanged checks the new name against it, puts it back on any rejection,
' renames table rows and descendant DIR paths, then clears it. The two apply buttons push the
' form's profile values through PropProf for every row or for the selected subtrees, copy any
' changed NAME and DIR back into the nodes, and enable import only while no FILEDETAILS row lacks
' rights. Remove deletes the selected items and everything below them from the table, the
' counters, the profile data and the tree.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports MelraNexApp
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.Data
Imports DevExpress.XtraTreeList.StyleFormatConditions
Imports DevExpress.XtraTreeList
Imports MelraNexApp.SplashScreenManager
Imports DevExpress.XtraPrinting
Imports System.IO
Imports ProfileProperty
Imports MelraNexApp.Search
Imports DevExpress.Spreadsheet.Export.Ooxml
Imports GalbeRio

Partial Public Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Each rejection below writes oldVal back into the node and exits, and Finally clears oldVal
    ''' so the next edit can capture a fresh original name.
    ''' </summary>
    Private Sub trvAdd_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.CellValueChangedEventArgs) Handles trvAdd.CellValueChanged

        Try
            Dim newval As String = e.Node("NAME").ToString()

            ' The checks below work on at most the first 250 characters of the typed name.
            If newval.Length > 250 Then
                newval = newval.Substring(0, 250)
            End If


            If newval = "" Then
                XtraMessageBox.Show(Message("A420"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Node("NAME") = oldVal
                Exit Sub
            End If

            ' Rejects a name that is only an extension: ".txt" gives LastIndexOf 0, so the part
            ' before the dot is empty.
            Dim Posi As Integer = newval.LastIndexOf(".")
            If Posi <> -1 Then
                If newval.Substring(0, Posi) = "" Then
                    XtraMessageBox.Show(Message("A711"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    e.Node("NAME") = oldVal
                    Exit Sub
                End If
            End If

            ' Rejects any of the characters Windows forbids in file names, and any name with a
            ' leading dot.
            If Checkstring(newval, "/\:*?<>|" & Chr(34)) = True Or newval.StartsWith(".") Then
                XtraMessageBox.Show(Message("A62") & vbCrLf & "\/:*?<>|" & Chr(34) & " ", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Node("NAME") = oldVal
                Exit Sub
            End If

            'implement extn of earlier name
            Dim itemType As String = e.Node("FILEFOLDER").ToString()
            ' File items (DF, FF) keep their extension: renaming "report.pdf" to "summary.doc"
            ' gives "summary.doc.pdf", and typing "summary" gives "summary.pdf".
            If (itemType = "DF" OrElse itemType = "FF") AndAlso System.IO.Path.GetExtension(newval) <> System.IO.Path.GetExtension(oldVal) Then
                e.Node("NAME") = newval + System.IO.Path.GetExtension(oldVal)
                newval = e.Node("NAME")
            End If
            ' The duplicate check reads the node's current NAME, so it sees the value after the
            ' extension was appended.
            If DuplicateName(e.Node.ParentNode, e.Node) = True Then
                XtraMessageBox.Show(Message("Imp1"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Node("NAME") = oldVal
                Exit Sub
            End If

            ''Rename File and Folders
            If blnNameUpdated = False Then
                Dim folderType As String = e.Node("FILEFOLDER").ToString()
                Select Case folderType
                    ' Folder rename: the node's own DIR, the DIR of every node below it, and every
                    ' SOURCE row at or under the old path are rewritten.
                    Case "F"
                        Dim FolderPath As String = String.Empty
                        ' Rows.Find looks the row up by primary key, so PATH must be the key of
                        ' the SOURCE table.
                        Dim dr As DataRow = dsTree.Tables("SOURCE").Rows.Find(e.Node("PATH"))
                        If dr IsNot Nothing Then
                            Dim index As Integer = dsTree.Tables("SOURCE").Rows.IndexOf(dr)
                            ' The old DIR is saved before it is overwritten, because RenameNode
                            ' and the table loop both need it to find the descendants.
                            Dim Path As String = e.Node("DIR").ToString() 'old Path
                            e.Node("DIR") = ReplaceLastOccurrence(e.Node("DIR").ToString(), oldVal, newval)
                            '''''''OTHERS
                            RenameNode(e.Node, Path, e.Node("DIR").ToString())
                            '''''''''Table
                            For i As Integer = 0 To dsTree.Tables("SOURCE").Rows.Count - 1
                                ' An exact match or a match followed by a separator is needed, so
                                ' renaming "C:\Data\Old" leaves a sibling "C:\Data\Older" alone;
                                ' "C:\Data\Old\Sub" becomes "C:\Data\New\Sub" through the prefix
                                ' swap.
                                If dsTree.Tables("SOURCE").Rows(i).Item("DIR").ToString = Path OrElse dsTree.Tables("SOURCE").Rows(i).Item("DIR").ToString.StartsWith(Path & "\") Then
                                    dsTree.Tables("SOURCE").Rows(i).Item("DIR") = ReplaceFirstOccurrence(dsTree.Tables("SOURCE").Rows(i).Item("DIR"), Path, e.Node("DIR"))
                                End If
                            Next
                        End If
                    ' For EF items, NAME and DIR change in the row, and the same DIR is mirrored
                    ' onto the node.
                    Case "EF"
                        Dim dRow As DataRow = dsTree.Tables("SOURCE").Rows.Find(e.Node("PATH"))
                        dRow("NAME") = newval
                        Dim strDir As String = ReplaceLastOccurrence(dRow("DIR").ToString(), oldVal, newval)
                        dRow("DIR") = strDir
                        e.Node("DIR") = strDir

                    ' Any other type only changes NAME in its row, and the file name box shows the
                    ' new name.
                    Case Else
                        dsTree.Tables("SOURCE").Rows.Find(e.Node("PATH")).Item("NAME") = newval
                        txtfilename.Text = newval
                End Select
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            oldVal = String.Empty
        End Try
    End Sub

#Region "Rename Node"
    ''' <summary>
    ''' Compares curNode's NAME with each sibling, using the root nodes when there is no parent. If
    ''' an exception is caught, the function ends without a Return and yields False.
    ''' </summary>
    Public Function DuplicateName(ByVal parentNode As TreeListNode, ByVal curNode As TreeListNode) As Boolean

        Try

            Dim e As DevExpress.XtraTreeList.Nodes.TreeListNodes
            If parentNode Is Nothing Then
                e = trvAdd.Nodes
            Else
                e = parentNode.Nodes
            End If
            For Each n As TreeListNode In e
                If Not n Is curNode Then
                    If n("NAME") = curNode("NAME") Then
                        Return True
                    End If
                End If
            Next
            Return False
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Finds the first match, removes that many characters and inserts the replacement there.
    ''' Example: "C:\A\B" with "C:\A" → "C:\X" gives idx 0 and "C:\X\B". An absent oldVal gives idx
    ''' -1, Remove throws, and after logging the function returns Nothing.
    ''' </summary>
    Public Function ReplaceFirstOccurrence(str As String, ByRef oldVal As String, ByRef newVal As String) As String
        Try
            Dim idx As Integer = str.IndexOf(oldVal)
            Return str.Remove(idx, oldVal.Length).Insert(idx, newVal)

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Recurses depth first into folder ("F") children before rewriting each child's own DIR. The
    ''' node passed in is not changed here, because the caller has already updated it.
    ''' </summary>
    Public Sub RenameNode(ByVal node As TreeListNode, ByRef oldVal As String, ByRef newVal As String)
        Try
            For Each n As TreeListNode In node.Nodes
                If n("FILEFOLDER").ToString() = "F" Then
                    RenameNode(n, oldVal, newVal)
                End If
                n("DIR") = ReplaceFirstOccurrence(n("DIR").ToString(), oldVal, newVal)
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Returns the PATH of the first EF or FF node reached by following only the first child at
    ''' each level, because both branches exit the loop after one child. Returns an empty string for
    ''' a node with no children.
    ''' </summary>
    Public Function TogetPath(ByVal node As TreeListNode) As String
        Dim target As String = String.Empty

        Try
            For Each n As TreeListNode In node.Nodes
                If n("FILEFOLDER") = "EF" OrElse n("FILEFOLDER") = "FF" Then
                    target = n("PATH")
                    Exit For
                End If
                target = TogetPath(n)
                Exit For
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            TogetPath = target
        End Try

    End Function

    ''' <summary>
    ''' Stores the name only while oldVal is empty, so repeated Changing events during one edit keep
    ''' the original value rather than a half-typed one.
    ''' </summary>
    Private Sub trvAdd_CellValueChanging(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.CellValueChangedEventArgs) Handles trvAdd.CellValueChanging

        Try
            If oldVal Is String.Empty Then
                oldVal = e.Node("NAME")
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' For each selected node, the filter takes its own row plus every row whose PATH starts with
    ''' it and a separator. Quotes are doubled to stay inside the literal. The rows are then applied
    ''' in "SUBFOLDER" mode.
    ''' </summary>
    Private Sub btnApplytoSubFolders_Click(sender As Object, e As EventArgs) Handles btnApplytoSubFolders.Click
        Try
            For i As Integer = 0 To trvAdd.Selection.Count - 1
                Dim selPath As String = trvAdd.Selection(i).GetValue("PATH").ToString
                Dim dr1() As DataRow = dsTree.Tables("SOURCE").Select("PATH = '" & Replace(selPath, "'", "''") & "' OR PATH LIKE '" & Replace((insertEscChar(selPath) & IO.Path.DirectorySeparatorChar & "%"), "'", "''") & "'")
                Dim blnProfValUpdate As Boolean = False
                PropProf.setFiledetailsprofiledata_forimportonly(dr1, String.Empty, String.Empty, String.Empty, txtDesc.Text.Trim, String.Empty, ProfileProperty.ProfileProperty.OCRProf.Preserve, txtNotes.Text.Trim, cmbIcon.Value, lkupWF.EditValue, "SUBFOLDER", trvAdd.FocusedNode.Item("PATH").ToString, True, blnProfValUpdate)

                ' Profile application can change NAME and DIR in the rows, so they are copied back
                ' to the matching nodes; BeginUpdate and EndUpdate batch the repaint.
                If blnProfValUpdate = True Then
                    trvAdd.BeginUpdate()
                    For Each dr As DataRow In dr1
                        Dim node As TreeListNode = trvAdd.FindNodeByFieldValue("PATH", dr("Path"))

                        If Not node Is Nothing Then
                            node("NAME") = dr("NAME")
                            node("DIR") = dr("DIR")
                        End If
                    Next
                    trvAdd.EndUpdate()
                End If
            Next
            ' Import stays disabled while any FILEDETAILS row has HASRIGHTS False.
            If (From k In PropProf.dsFl_Prof.Tables("FILEDETAILS") Select k Where k("HASRIGHTS") = False).Count > 0 Then
                cmdImport.Enabled = False
            Else
                cmdImport.Enabled = True
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try

    End Sub


    Public Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        Try
            ' Nothing is applied until a profile is chosen, whether the value is null or empty.
            If PropProf.lkpProfile.EditValue Is Nothing Then Exit Sub
            If PropProf.lkpProfile.EditValue.ToString() = "" Then
                Exit Sub
            End If


            ' The selected section is stamped on every DF row before the profile is applied.
            If strSecID <> "" Then
                For Each drr In dsTree.Tables("SOURCE").Select("FILEFOLDER='DF'")
                    drr("SECTION") = strSecID
                Next
            End If

            blnDoNotFireProfileChng = True

            ' Select() with no filter returns every current row, so the profile is applied to the
            ' whole import in "ADD" mode.
            Dim dr1() As DataRow = dsTree.Tables("SOURCE").Select()
            Dim blnProfValUpdate As Boolean = False
            PropProf.setFiledetailsprofiledata_forimportonly(dr1, String.Empty, String.Empty, String.Empty, txtDesc.Text.Trim, String.Empty, ProfileProperty.ProfileProperty.OCRProf.Preserve, txtNotes.Text.Trim, cmbIcon.Value, lkupWF.EditValue, "ADD", trvAdd.FocusedNode.Item("PATH").ToString, True, blnProfValUpdate)
            If blnProfValUpdate = True Then
                trvAdd.BeginUpdate()
                For Each dr As DataRow In dr1
                    Dim node As TreeListNode = trvAdd.FindNodeByFieldValue("PATH", dr("Path"))

                    If Not node Is Nothing Then
                        node("NAME") = dr("NAME")
                        node("DIR") = dr("DIR")
                    End If
                Next
                trvAdd.EndUpdate()
            End If

            If (From k In PropProf.dsFl_Prof.Tables("FILEDETAILS") Select k Where k("HASRIGHTS") = False).Count > 0 Then
                cmdImport.Enabled = False
            Else
                cmdImport.Enabled = True
            End If

            blnDoNotFireProfileChng = True
            ' Refills the form controls from the focused node's profile data. The folder button
            ' keeps its previous text, tooltip and tag when FolderNamePath is empty.
            PropProf.getFileDetailsprofiledata(trvAdd.FocusedNode.Item("PATH").ToString)
            lkupWF.EditValue = PropProf.WFID
            cmbIcon.Value = CInt(PropProf.FlagID)

            txtfilename.Text = PropProf.FileName
            txtDesc.Text = PropProf.Desc
            txtNotes.Text = PropProf.Notes

            lkupSection.EditValue = PropProf.Sectionid
            If PropProf.FolderNamePath <> "" Then
                cmdPath.Text = PropProf.FolderNamePath
                cmdPath.ToolTip = PropProf.FolderNamePath
                cmdPath.Tag = PropProf.FolderPath
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces control characters 0–31, DEL (127) and the non-breaking space (160) with a space,
    ''' so length is kept: "a" &amp; vbTab &amp; "b" becomes "a b". On error it returns the string
    ''' as far as it was processed.
    ''' </summary>
    Private Function RemoveUnreadablechrs(ByVal str As String) As String
        Dim sr As String

        Try
            For z As Integer = 0 To 31
                str = str.Replace(Chr(z), " ")
            Next

            str = str.Replace(Chr(127), " ")
            str = str.Replace(Chr(160), " ")
            sr = str
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
            sr = str
        End Try

        Return sr
    End Function

    ''' <summary>
    ''' Editing is off until F2 is pressed, and Up, Down, Escape or Return turn it off again after
    ''' the edit.
    ''' </summary>
    Private Sub trvAdd_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles trvAdd.KeyUp

        Try
            If (e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Escape Or e.KeyCode = Keys.Return) Then
                trvAdd.Columns("NAME").OptionsColumn.AllowEdit = False
                trvAdd.OptionsBehavior.Editable = False
            ElseIf e.KeyCode = Keys.F2 Then
                ' Items from Addins cannot be renamed. ShowEditor opens the editor on the focused
                ' cell.
                If impFrom <> ImportFrom.Addins Then
                    trvAdd.OptionsBehavior.Editable = True
                    trvAdd.Columns("NAME").OptionsColumn.AllowEdit = True
                    trvAdd.ShowEditor()
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' The selected paths are copied first, because deleting nodes inside the loop would change the
    ''' selection being read.
    ''' </summary>
    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click, popRemove.ItemClick
        Try

            Dim dr() As DataRow
            Dim lststrPaths As New ArrayList
            For i As Integer = 0 To trvAdd.Selection.Count - 1
                lststrPaths.Insert(i, trvAdd.Selection(i).GetValue("PATH").ToString)
            Next
            For i As Integer = 0 To lststrPaths.Count - 1
                ' The item itself, and with the separator and trailing % everything below it. Quotes
                ' are doubled so a path with ' stays inside the filter literal.
                dr = dsTree.Tables("SOURCE").Select("PATH = '" & Replace(lststrPaths(i).ToString, "'", "''") & "' OR PATH LIKE '" & Replace((insertEscChar(lststrPaths(i).ToString) & IO.Path.DirectorySeparatorChar & "%"), "'", "''") & "'")

                ' DataTable.Select skips rows already deleted, so a child selected along with its
                ' parent folder is not counted twice. Each row lowers the file or folder counter
                ' by its type and leaves arrFileFolder.
                If dr.Count > 0 Then
                    For Each dro As DataRow In dr
                        If dro("FILEFOLDER") = "DF" OrElse dro("FILEFOLDER") = "FF" Then
                            intFileCount = intFileCount - 1
                        Else
                            intFolderCount = intFolderCount - 1
                        End If
                        If arrFileFolder.Contains(dro("PATH")) = True Then
                            arrFileFolder.Remove(dro("PATH"))
                        End If
                        dro.Delete()
                    Next
                End If
                ' When the table has no rows left, both counters are reset to zero.
                If dsTree.Tables("SOURCE").Rows.Count = 0 Then
                    intFileCount = 0
                    intFolderCount = 0
                End If
                lblCount.Text = intFileCount & " " & My.Resources.Files & " && " & intFolderCount & " " & My.Resources.Folders
                PropProf.RemoveFileDetailsProfileData(lststrPaths(i).ToString)
                Dim node As TreeListNode = trvAdd.FindNodeByFieldValue("PATH", lststrPaths(i).ToString)
                trvAdd.DeleteNode(node)
                ' Outlook items are matched by the last path segment against SUBJECT, and only the
                ' first matching dt row is deleted.
                If impFrom = ImportFrom.Outlook Then
                    For Count As Integer = 0 To dt.Rows.Count - 1
                        If dt.Rows(Count).Item("SUBJECT").ToString = (lststrPaths(i).ToString.Split("\").Last).ToString Then
                            dt.Rows(Count).Delete()
                            Exit For
                        End If
                    Next
                End If
                SetButtons(True)
                ' Once the tree is empty, the image and PDF previews are released and import is
                ' disabled.
                If trvAdd.Nodes.Count = 0 Then
                    ValvoTix1.ReleaseGDPImage()
                    DvPDFViewer1.CloseDoc()
                    cmdImport.Enabled = False
                End If
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub


End Class
