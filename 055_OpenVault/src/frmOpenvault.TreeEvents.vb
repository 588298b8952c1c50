' Drives a folder tree and its path display on this form: hovering moves tree focus to the node
' under the pointer, and clicking acts on that focused node rather than on the click position. The
' click handler picks a branch from the node's Tag, refills the tree through the form's fill
' routines, and replaces the second item of imgcmbDir with the chosen node's name. It then writes
' txtPath and hides the tree. Form-level fields strnamepath, strfolid, blndra, ndSelected and
' mainNodeName are read and updated along the way. Every handler logs exceptions and shows them
' only when show_error is set.
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors.Controls

Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Plain pass-through to _SecurityID with no checks, so Nothing or an empty string is stored as
    ''' given.
    ''' </summary>
    Public Property SecurityID() As String
        Get
            Return Me._SecurityID
        End Get

        Set(ByVal value As String)
            Me._SecurityID = value
        End Set
    End Property

    ''' <summary>
    ''' Plain pass-through to _OwnerID with no checks, so any value is stored unchanged.
    ''' </summary>
    Public Property OwnerID() As String
        Get
            Return Me._OwnerID
        End Get

        Set(ByVal value As String)
            Me._OwnerID = value
        End Set
    End Property

#Region "Controls Events"
#Region "Treeview Events"
    Private Sub trvdir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trvDir.MouseMove
        Try

            ' Focus changes only when the pointer is over a node, so moving over blank tree space
            ' keeps the last focused node, which is what the Click handler will then use.
            If trvDir.CalcHitInfo(New System.Drawing.Point(e.X, e.Y)).Node IsNot Nothing Then
                trvDir.FocusedNode = trvDir.CalcHitInfo(New System.Drawing.Point(e.X, e.Y)).Node
            End If
        Catch ex As Exception
            ' Errors are always written to the log and shown to the user only when show_error is
            ' set; otherwise they are swallowed and the handler simply returns.
            GalbeRio.ModMain.WriteLog(ex.ToString())
            If (GalbeRio.ModMain.show_error) Then
                MessageBox.Show(ex.ToString())
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Reads the focused node's cells and Tag, runs the branch for that Tag, then sets txtPath from
    ''' the root node's Tag and hides the tree.
    ''' </summary>
    Private Sub trvdir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles trvDir.Click
        Dim i As Integer
        Try

            ' Column 3 is the folder value that chooses between the two fill calls in the final
            ' branch; columns 1 and 2 are trimmed later to their last backslash segment, while
            ' strfolid and strnamepath receive them untrimmed.
            Dim strFolderTemp As String = trvDir.FocusedNode(3)
            Dim tempNodeName As String = trvDir.FocusedNode(1)
            Dim tempNodePath As String = trvDir.FocusedNode(2)
            ' The node's state image index is reused as the image of the replacement combo item,
            ' so the combo shows the same icon as the clicked node.
            Dim stateimage As Integer = trvDir.FocusedNode.StateImageIndex

            ' Tag is compared as a string, so a node whose Tag is Nothing falls through every Tag
            ' test to the HasChildren branch.
            If trvDir.FocusedNode.Tag = "0" Then
                trvDir.DeleteNode(trvDir.FocusedNode)

                ' RemoveAt(1) throws if the combo holds fewer than two items, and AddRange
                ' appends, so the new item sits at index 1 only when the list had exactly two
                ' items beforehand.
                imgcmbDir.Properties.Items.RemoveAt(1)
                imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(mainNodeName, mainNodeName, 2)})

                imgcmbDir.SelectedIndex = 1

                ' The tree is refilled before strnamepath and strfolid are reset, and clearing
                ' strfolid here means the later path code uses strnamepath, which now equals
                ' mainNodeName.
                FillDrawer()
                FillDocsvauttOnTree()
                strnamepath = mainNodeName
                strfolid = ""
                btnUp.Enabled = False

            ElseIf trvDir.FocusedNode.Tag = "MW" Then
                ' This branch only refills the workspace; strnamepath, strfolid, the combo and
                ' ndSelected are left as they were.
                FillMyWorkSpace()
            ElseIf trvDir.FocusedNode.Tag = "MWFD" Then
                ' Each MW-prefixed branch below follows the same steps and differs only in the
                ' fill call: the numeric code passed (10, 11, 5, 12, 13, 14) or FillRecentDocument
                ' for MWRA; nodes without children do nothing in that branch.
                If trvDir.FocusedNode.HasChildren Then
                    ' Only the first child is removed before refilling; any other existing
                    ' children stay in place.
                    If trvDir.FocusedNode.Nodes.Count <> 0 Then
                        trvDir.DeleteNode(trvDir.FocusedNode.Nodes(0))
                    End If
                    ' Keeps the text after the last backslash, for example "A\B\C" gives "C";
                    ' without a backslash LastIndexOf returns -1, so the whole string is kept.
                    Dim nodens As String = tempNodeName.Substring(tempNodeName.LastIndexOf("\") + 1)
                    Dim nodepath As String = tempNodePath.Substring(tempNodePath.LastIndexOf("\") + 1)
                    ' blndra is set False on every refill path except the one with a folder value,
                    ' where it is True.
                    blndra = False
                    FillDrawerFoldersMyWorkSpace(nodens, nodepath, 10, Nothing, Nothing, Nothing)
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(nodepath, nodepath, stateimage)})
                    imgcmbDir.SelectedIndex = 1
                    ' The node reference is taken before DeleteNode so it can still be refocused
                    ' and stored in ndSelected after being removed from the tree.
                    Dim ndCurrent As TreeListNode = trvDir.FocusedNode
                    trvDir.DeleteNode(trvDir.FocusedNode)
                    trvDir.SetFocusedNode(ndCurrent)
                    ndSelected = ndCurrent
                End If
            ElseIf trvDir.FocusedNode.Tag = "MWFL" Then
                If trvDir.FocusedNode.HasChildren Then
                    If trvDir.FocusedNode.Nodes.Count <> 0 Then
                        trvDir.DeleteNode(trvDir.FocusedNode.Nodes(0))
                    End If
                    Dim nodens As String = tempNodeName.Substring(tempNodeName.LastIndexOf("\") + 1)
                    Dim nodepath As String = tempNodePath.Substring(tempNodePath.LastIndexOf("\") + 1)
                    blndra = False
                    FillDrawerFoldersMyWorkSpace(nodens, nodepath, 11, Nothing, Nothing, Nothing)
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(nodepath, nodepath, stateimage)})
                    imgcmbDir.SelectedIndex = 1
                    Dim ndCurrent As TreeListNode = trvDir.FocusedNode
                    trvDir.DeleteNode(trvDir.FocusedNode)
                    trvDir.SetFocusedNode(ndCurrent)
                    ndSelected = ndCurrent
                End If
            ElseIf trvDir.FocusedNode.Tag = "MWRA" Then
                If trvDir.FocusedNode.HasChildren Then
                    If trvDir.FocusedNode.Nodes.Count <> 0 Then
                        trvDir.DeleteNode(trvDir.FocusedNode.Nodes(0))
                    End If
                    Dim nodens As String = tempNodeName.Substring(tempNodeName.LastIndexOf("\") + 1)
                    Dim nodepath As String = tempNodePath.Substring(tempNodePath.LastIndexOf("\") + 1)
                    blndra = False
                    FillRecentDocument(nodens, nodepath)
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(nodepath, nodepath, stateimage)})
                    imgcmbDir.SelectedIndex = 1
                    Dim ndCurrent As TreeListNode = trvDir.FocusedNode
                    trvDir.DeleteNode(trvDir.FocusedNode)
                    trvDir.SetFocusedNode(ndCurrent)
                    ndSelected = ndCurrent
                End If
            ElseIf trvDir.FocusedNode.Tag = "MWCO" Then
                If trvDir.FocusedNode.HasChildren Then
                    If trvDir.FocusedNode.Nodes.Count <> 0 Then
                        trvDir.DeleteNode(trvDir.FocusedNode.Nodes(0))
                    End If
                    Dim nodens As String = tempNodeName.Substring(tempNodeName.LastIndexOf("\") + 1)
                    Dim nodepath As String = tempNodePath.Substring(tempNodePath.LastIndexOf("\") + 1)
                    blndra = False
                    FillDrawerFoldersMyWorkSpace(nodens, nodepath, 5, Nothing, Nothing, Nothing)
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(nodepath, nodepath, stateimage)})
                    imgcmbDir.SelectedIndex = 1
                    Dim ndCurrent As TreeListNode = trvDir.FocusedNode
                    trvDir.DeleteNode(trvDir.FocusedNode)
                    trvDir.SetFocusedNode(ndCurrent)
                    ndSelected = ndCurrent
                End If
            ElseIf trvDir.FocusedNode.Tag = "MWRAC" Then
                If trvDir.FocusedNode.HasChildren Then
                    If trvDir.FocusedNode.Nodes.Count <> 0 Then
                        trvDir.DeleteNode(trvDir.FocusedNode.Nodes(0))
                    End If
                    Dim nodens As String = tempNodeName.Substring(tempNodeName.LastIndexOf("\") + 1)
                    Dim nodepath As String = tempNodePath.Substring(tempNodePath.LastIndexOf("\") + 1)
                    blndra = False
                    FillDrawerFoldersMyWorkSpace(nodens, nodepath, 12, Nothing, Nothing, Nothing)
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(nodepath, nodepath, stateimage)})
                    imgcmbDir.SelectedIndex = 1
                    Dim ndCurrent As TreeListNode = trvDir.FocusedNode
                    trvDir.DeleteNode(trvDir.FocusedNode)
                    trvDir.SetFocusedNode(ndCurrent)
                    ndSelected = ndCurrent
                End If
            ElseIf trvDir.FocusedNode.Tag = "MWRAA" Then
                If trvDir.FocusedNode.HasChildren Then
                    If trvDir.FocusedNode.Nodes.Count <> 0 Then
                        trvDir.DeleteNode(trvDir.FocusedNode.Nodes(0))
                    End If
                    Dim nodens As String = tempNodeName.Substring(tempNodeName.LastIndexOf("\") + 1)
                    Dim nodepath As String = tempNodePath.Substring(tempNodePath.LastIndexOf("\") + 1)
                    blndra = False
                    FillDrawerFoldersMyWorkSpace(nodens, nodepath, 13, Nothing, Nothing, Nothing)
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(nodepath, nodepath, stateimage)})
                    imgcmbDir.SelectedIndex = 1
                    Dim ndCurrent As TreeListNode = trvDir.FocusedNode
                    trvDir.DeleteNode(trvDir.FocusedNode)
                    trvDir.SetFocusedNode(ndCurrent)
                    ndSelected = ndCurrent
                End If
            ElseIf trvDir.FocusedNode.Tag = "MWRAN" Then
                If trvDir.FocusedNode.HasChildren Then
                    If trvDir.FocusedNode.Nodes.Count <> 0 Then
                        trvDir.DeleteNode(trvDir.FocusedNode.Nodes(0))
                    End If
                    Dim nodens As String = tempNodeName.Substring(tempNodeName.LastIndexOf("\") + 1)
                    Dim nodepath As String = tempNodePath.Substring(tempNodePath.LastIndexOf("\") + 1)
                    blndra = False
                    FillDrawerFoldersMyWorkSpace(nodens, nodepath, 14, Nothing, Nothing, Nothing)
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(nodepath, nodepath, stateimage)})
                    imgcmbDir.SelectedIndex = 1
                    Dim ndCurrent As TreeListNode = trvDir.FocusedNode
                    trvDir.DeleteNode(trvDir.FocusedNode)
                    trvDir.SetFocusedNode(ndCurrent)
                    ndSelected = ndCurrent
                End If

            ElseIf trvDir.FocusedNode.HasChildren Then

                ' Reached for any other node that has children; the same trimming and combo
                ' replacement run, but the tree change depends on the folder value in column 3.
                If trvDir.FocusedNode.Nodes.Count <> 0 Then
                    trvDir.DeleteNode(trvDir.FocusedNode.Nodes(0))
                End If
                Dim nodens As String = tempNodeName.Substring(tempNodeName.LastIndexOf("\") + 1)
                Dim nodepath As String = tempNodePath.Substring(tempNodePath.LastIndexOf("\") + 1)
                ' In Visual Basic a String compared = Nothing is also True for an empty string, so
                ' an empty column 3 takes this branch as well.
                If strFolderTemp = Nothing Then
                    blndra = False
                    FillDrawerFolders(nodens, nodepath, Nothing, Nothing, Nothing, 3)
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(nodepath, nodepath, stateimage)})
                    imgcmbDir.SelectedIndex = 1
                    ' Save selected node
                    Dim ndCurrent As TreeListNode = trvDir.FocusedNode
                    trvDir.DeleteNode(trvDir.FocusedNode)

                    trvDir.SetFocusedNode(ndCurrent)
                    ' Save node for later
                    ndSelected = ndCurrent
                Else
                    ' With a folder value the focused node stays in the tree and all of its
                    ' children are removed instead.
                    blndra = True
                    FillDrawerFolders(nodens, nodepath, strFolderTemp, Nothing, Nothing, 3)
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(nodepath, nodepath, stateimage)})
                    imgcmbDir.SelectedIndex = 1
                    If trvDir.FocusedNode.HasChildren Then
                        ' Children are deleted from the last index down to 0 so that each removal
                        ' leaves the remaining lower indices valid.
                        For i = trvDir.FocusedNode.Nodes.Count - 1 To 0 Step -1
                            trvDir.DeleteNode(trvDir.FocusedNode.Nodes(i))
                        Next
                    End If
                End If
                ' Both sub-branches store the untrimmed path and name columns, so strfolid can
                ' hold a multi-segment value that the path code below trims again.
                strnamepath = tempNodePath
                strfolid = tempNodeName


            End If
            ' ToString throws if either Tag is Nothing; the exception goes to the Catch, and the
            ' tree then stays visible.
            Dim rootTag As String = trvDir.FocusedNode.RootNode.Tag.ToString()
            Dim focusedtag As String = trvDir.FocusedNode.Tag.ToString()
            If rootTag.StartsWith("MW") Then
                If focusedtag.StartsWith("MW") Then
                    ' A workspace node shows the workspace resource text, a backslash and column 0
                    ' of the focused node.
                    txtPath.Text = My.Resources.imgcmbDir_RootNode_Workspace & "\" & trvDir.FocusedNode(0).ToString()
                Else
                    Dim Namepath As String
                    ' Gives the last segment either way, for example "X\Y\Z" gives "Z" through
                    ' GetFileName, and "X\Y\" is trimmed to "X\Y" and split to give "Y".
                    If strfolid.EndsWith("\") = False Then
                        Namepath = System.IO.Path.GetFileName(strfolid)
                    Else
                        Namepath = strfolid.TrimEnd("\"c).Split("\"c).Last()
                    End If
                    ' Single quotes in the segment are doubled so the value stays one SQL string
                    ' literal; the scalar result is appended after mainNodeName and a backslash.
                    txtPath.Text = mainNodeName & "\" & objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH('" & Namepath.Replace("'", "''") & "','N')", False)
                End If

            Else
                ' Outside the workspace the raw strnamepath is shown, which is mainNodeName after
                ' a Tag "0" click and the clicked node's path after a folder refill.
                txtPath.Text = strnamepath
            End If
            ' The tree is hidden only when the whole handler finishes without an exception.
            trvDir.Visible = False
        Catch ex As Exception
            ' Same handling as the hover handler: always logged, shown only when show_error is
            ' set.
            GalbeRio.ModMain.WriteLog(ex.ToString())
            If (GalbeRio.ModMain.show_error) Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub

#End Region

#End Region

End Class
