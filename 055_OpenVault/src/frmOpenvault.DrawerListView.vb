' Fills and drives the vault browser's drawer list: it loads icons into shared image lists,
' creates the root tree node, lists drawers the user may see, and handles clicks, double-clicks
' and keys on the list. Rows come from stored procedures through objDB and become ListViewItems
' whose Tag carries an id whose prefix ("FD", "FL", "MW", "SS") selects what each handler does.
' Filling_ImageCombo must run before FillDrawer, because drawer icons are found by looking up
' "AUM" plus the icon id in IconArrayMain, whose positions match imgMainList. AddListviewColumns
' defines hidden columns 4 to 6 for security id, owner id and folder id, and the click handler
' reads the folder id back from column 6 to resolve paths. Security rows from each drawer load are
' merged into the shared dsSecurityRight.
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports System.IO
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.Utils
Imports System.Deployment.Application
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraNavBar
Imports GalbeRio

Partial Public Class frmOpenvault : Inherits DevExpress.XtraEditors.XtraForm
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The favourite item's Tag prefix picks the action: "FD" opens a folder shortcut, "SS" runs a
    ''' saved search identified by the first six characters of the Tag, and any other prefix does
    ''' nothing.
    ''' </summary>
    Private Sub FavItem_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        Try
            If e.Item.Tag.ToString.StartsWith("FD") Then
                ' When FillDefaultData cannot load the shortcut's target, a warning is shown and
                ' the shortcut is removed instead of showing the folder.
                If FillDefaultData(e.Item.Tag, "CREATESHORTCUT") Then
                    pnlSpaceser.Visible = True
                    pnlProfileSearch.Visible = False : pnlSaveSearch.Visible = False
                    ' Reuses the tree click handler so the list is refreshed for the folder that
                    ' FillDefaultData just set up.
                    trvdir_Click(sender, e) : btnNew.Enabled = True : btnUp.Enabled = False
                Else
                    XtraMessageBox.Show(Message("A2"), strDVTitleClient.ToString, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    RemoveShortcut()
                End If
            ElseIf e.Item.Tag.ToString.StartsWith("SS") Then
                ExecuteSaveSearch(e.Item.Tag.ToString.Substring(0, 6))
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Locks or unlocks the file-name entry controls together; the file type selection is cleared
    ''' in both cases.
    ''' </summary>
    Public Sub EnableDisableTextbox(ByVal blnStatus As Boolean)
        Try
            txtPath.Properties.ReadOnly = Not blnStatus
            MruFilename.Visible = blnStatus
            lkupFileType.Enabled = blnStatus
            lkupFileType.EditValue = "" : lblType.Enabled = blnStatus
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Keeps one index space for all icon lists: position n in imgMainList, glyphimgcol, iconCombo
    ''' and IconArrayMain is the same icon, so IconArrayMain.IndexOf(key) gives an image index. For
    ''' example, with 5 design-time images, IconArrayMain becomes {0,"","","",""}, the return icon
    ''' goes to index 5 keyed "DVRTN", and the first database icon goes to index 6 keyed "AUM" plus
    ''' its ICONID.
    ''' </summary>
    Public Sub Filling_ImageCombo()
        Try
            ' Copies the design-time images first so glyphimgcol starts with the same indices as
            ' imgMainList.
            For m = 0 To imgMainList.Images.Count - 1
                glyphimgcol.Images.Add(imgMainList.Images.Item(m))

            Next

            trvDir.StateImageList = glyphimgcol
            Dim i As Integer
            ' Read before the return icon is added, so i is exactly the index that icon receives
            ' below.
            i = imgMainList.Images.Count
            iconCombo.SmallImages = glyphimgcol ''For Combo support Layout Control
            NavBarControl1.LargeImages = glyphimgcol
            lvdrfl.SmallImageList = imgMainList
            lvdrfl.LargeImageList = imgMainList

            imgcmbDir.Properties.SmallImages = glyphimgcol
            imgcmbDir.Properties.LargeImages = glyphimgcol

            iconCombo.Items.AddRange(New ImageComboBoxItem() {New ImageComboBoxItem("", 0, 0)})
            IconArrayMain.Add(0) ''default icon 
            Dim x As Int16
            ' Runs to Count-2 because combo item 0 was already added above, giving one combo item
            ' per existing image.
            For x = 0 To imgMainList.Images.Count - 2
                iconCombo.Items.AddRange(New ImageComboBoxItem() {New ImageComboBoxItem("", x + 1, x + 1)})
                IconArrayMain.Add("")
            Next
            Dim strAssemblyIcoreference1 As String
            strAssemblyIcoreference1 = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name.ToString()
            Dim s As IO.Stream
            Dim icn As System.Drawing.Icon
            Dim img As Image
            ''Return icon
            s = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream((GetType(modOpenvault)), "rtn.ico")
            icn = New Icon(s)
            imgMainList.Images.Add(icn)
            glyphimgcol.Images.Add(icn.ToBitmap)
            iconCombo.Items.AddRange(New ImageComboBoxItem() {New ImageComboBoxItem("", i, i)})
            IconArrayMain.Add("DVRTN")
            ' ICONLIST takes no parameters; both lists are left empty.
            arrParam = New ArrayList : arrValue = New ArrayList
            arrParam.Clear() : arrValue.Clear()
            Dim dtsdrivers As DataSet = New DataSet
            dtsdrivers = objDB.storeProcedureDataset("ICONLIST", arrParam, arrValue)
            For j As Int16 = 0 To dtsdrivers.Tables(0).Rows.Count - 1
                If IsDBNull(dtsdrivers.Tables(0).Rows(j).Item("ICON")) = False Then
                    ' The inner Try means one unreadable image only skips that row; later icons
                    ' still load.
                    Try
                        Dim picbytes As Byte() = DirectCast(dtsdrivers.Tables(0).Rows(j).Item("ICON"), Byte())
                        Dim ms As New MemoryStream(picbytes)
                        img = Image.FromStream(ms)
                        imgMainList.Images.Add(img)
                        glyphimgcol.Images.Add(img)
                        ' Count-1 is the index of the image just added, keeping the combo item
                        ' aligned with imgMainList.
                        iconCombo.Items.AddRange(New ImageComboBoxItem() {New ImageComboBoxItem("", imgMainList.Images.Count - 1, imgMainList.Images.Count - 1)})
                        IconArrayMain.Add("AUM" & dtsdrivers.Tables(0).Rows(j).Item("ICONID"))
                    Catch ex As Exception
                        WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
                    End Try
                End If
            Next

        Catch ex As Exception
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Creates the single top-level node (parent -1) with Tag and id column "0" and mainNodeName as
    ''' its name, then focuses it so later code finds a focused node.
    ''' </summary>
    Private Sub FillDocsvauttOnTree()
        Try
            Dim rtn As TreeListNode
            rtn = trvDir.AppendNode(New Object() {mainNodeName}, -1, -1, -1, 2)
            rtn.Tag = "0"
            rtn.Item(1) = "0"
            rtn.Item(2) = mainNodeName
            trvDir.SetFocusedNode(rtn) ''as by default set First focus 
        Catch ex As Exception
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Tests a file name against StrFilterExt, a comma-separated list such as "*.doc, *.pdf",
    ''' ignoring case under Cl_En. No filter passes everything; if the text after the last dot of
    ''' the whole filter is "*", everything passes; a name with no extension fails. Example: "a.PDF"
    ''' gives ".PDF", and "*.PDF" equals the trimmed pattern "*.pdf" upper-cased, so True. An
    ''' exception logs and returns the default False.
    ''' </summary>
    Private Function FilterExtension(ByVal fname As String) As Boolean
        Try
            Dim f_ext As String = Path.GetExtension(fname)
            If (StrFilterExt IsNot Nothing) Then
                If StrFilterExt.Substring(StrFilterExt.LastIndexOf(".") + 1).ToUpper(Cl_En) = "*" Then
                    f_ext = "*"
                End If

                If f_ext = "" Then
                    Return False
                ElseIf f_ext = "*" Then
                    Return True
                End If
                For Each pattern As String In StrFilterExt.Split(","c)
                    If pattern.Trim().ToUpper(Cl_En) = ("*" & f_ext).ToUpper(Cl_En) Then Return True
                Next
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' SELECTDRFL returns drawer rows in table 0 and security rows in table 1. Drawers the user
    ''' does not own must pass the LIST right; lstsecurityid caches security ids already granted so
    ''' later rows with the same SEID skip the check, while denied ids are not cached and are
    ''' checked again.
    ''' </summary>
    Private Sub FillDrawer()
        Dim dtsdrfllist As DataSet
        Dim itemtoadd As ListViewItem
        Dim drfltblsecurity As DataTable
        Dim lstsecurityid As ArrayList = New ArrayList
        Try
            ' ListView.Clear removes columns as well as items, so AddListviewColumns rebuilds them
            ' further down.
            lvdrfl.Clear()
            arrParam = New ArrayList : arrParam.Add("INTID") : arrParam.Add("FLID") : arrParam.Add("UID")
            arrValue = New ArrayList : arrValue.Add(1) : arrValue.Add(0) : arrValue.Add(strUserId)
            dtsdrfllist = objDB.storeProcedureDataset("SELECTDRFL", arrParam, arrValue)
            arrValue = Nothing : arrParam = Nothing
            drfltblsecurity = New DataTable
            dtsdrfllist.Tables(1).TableName = "SECURITY"
            drfltblsecurity = dtsdrfllist.Tables("SECURITY")
            Try
                ' The SECURITYID plus USERID key lets Merge update matching rows in
                ' dsSecurityRight rather than adding duplicates; if the key cannot be set, the
                ' error is ignored and the table is merged without it.
                drfltblsecurity.PrimaryKey = New DataColumn() {drfltblsecurity.Columns("SECURITYID"), drfltblsecurity.Columns("USERID")}
            Catch ex As Exception
            End Try
            ' dsSecurityRight is created once with the SecurityTableSchema shape and then
            ' accumulates security rows across loads.
            If dsSecurityRight Is Nothing Then
                dsSecurityRight = New DataSet
                Dim tblsecurityTemp As DataTable = New DataTable
                tblsecurityTemp = SecurityTableSchema()
                dsSecurityRight.Merge(tblsecurityTemp)
            End If
            dsSecurityRight.Merge(drfltblsecurity)


            lvdrfl.BeginUpdate()
            ' Items are gathered in itemcol and added in one AddRange between BeginUpdate and
            ' EndUpdate.
            itemcol.Clear()



            For i = 0 To dtsdrfllist.Tables(0).Rows.Count - 1
                'Need to select folder data if it is not DVR 
                If (dtsdrfllist.Tables(0).Rows(i).Item("FOLDERID") <> "FD99999998") Then
                    If (strUserId <> dtsdrfllist.Tables(0).Rows(i).Item("OWNERID") AndAlso Not lstsecurityid.Contains(dtsdrfllist.Tables(0).Rows(i).Item("SEID"))) Then
                        Dim dr() As DataRow = drfltblsecurity.Select("SECURITYID='" & dtsdrfllist.Tables(0).Rows(i).Item("SEID") & "'")
                        If (Not (FileFolderRight(dtsdrfllist.Tables(0).Rows(i).Item("SEID"), dtsdrfllist.Tables(0).Rows(i).Item("OWNERID"), modOpenvault.RIGHT.LIST, , dr))) Then
                            Continue For
                        End If
                        lstsecurityid.Add(dtsdrfllist.Tables(0).Rows(i).Item("SEID"))
                    End If
                    itemtoadd = New ListViewItem(dtsdrfllist.Tables(0).Rows(i).Item("DFNAME").ToString)
                    ' IndexOf gives -1 when that icon was not loaded by Filling_ImageCombo, so the
                    ' item shows no image.
                    itemtoadd.ImageIndex = IconArrayMain.IndexOf("AUM" & dtsdrfllist.Tables(0).Rows(i).Item("ICONID"))
                    itemtoadd.Tag = dtsdrfllist.Tables(0).Rows(i).Item("FOLDERID").ToString 'Tag as Id
                    itemtoadd.ToolTipText = dtsdrfllist.Tables(0).Rows(i).Item("DFNAME").ToString
                    itemtoadd.SubItems.Add(dtsdrfllist.Tables(0).Rows(i).Item("DFDESC").ToString)
                    ' Drawers have no size, so the Size column stays blank.
                    itemtoadd.SubItems.Add("")
                    itemtoadd.SubItems.Add(dtsdrfllist.Tables(0).Rows(i).Item("MDDATE").ToString)
                    ' Subitem order must match AddListviewColumns: columns 4, 5 and 6 hold
                    ' security id, owner id and folder id, and lvdrfl_Click reads column 6.
                    itemtoadd.SubItems.Add(dtsdrfllist.Tables(0).Rows(i).Item("SEID").ToString)  ''Security id
                    itemtoadd.SubItems.Add(dtsdrfllist.Tables(0).Rows(i).Item("OWNERID").ToString)  ''Owner id
                    itemtoadd.SubItems.Add(dtsdrfllist.Tables(0).Rows(i).Item("FOLDERID").ToString)  ''Folder id
                    itemcol.Add(itemtoadd)
                End If
            Next
            blnSearch = False
            ' Removing the sorter keeps the order returned by the procedure; blnSearch is reset
            ' first so the rebuilt columns have no Path column.
            lvdrfl.ListViewItemSorter = Nothing
            AddListviewColumns()
            lvdrfl.Items.AddRange(itemcol.ToArray)
            lvdrfl.EndUpdate()
            ''Clear datatable from sub form 
            dtsdrfllist.Dispose() : drfltblsecurity.Dispose()
            objDB.sqlcmd.Dispose()

            ' The OK button is enabled only for the create modes and the QSEARCH and WTCHFLDR
            ' modes; otherwise its state is left unchanged.
            If (btnOk.Text = My.Resources.Button_CreateHotkey Or btnOk.Text = My.Resources.Button_Create) Then
                btnOk.Enabled = True
            End If
            If strOpenFor = "QSEARCH" Or strOpenFor = "WTCHFLDR" Then
                btnOk.Enabled = True
            End If
        Catch ex As Exception
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Exits when columns already exist so they are never duplicated; to rebuild them, clear the
    ''' list first as FillDrawer does. Columns 0 to 3 are visible, 4 to 6 are zero-width data
    ''' columns, and 7 (Path) exists only when blnSearch is True.
    ''' </summary>
    Public Sub AddListviewColumns()
        Try
            If lvdrfl.Columns.Count > 0 Then Exit Sub
            lvdrfl.Columns.Clear()
            lvdrfl.Columns.Add(My.Resources.Cap_Name, 300, HorizontalAlignment.Left)
            lvdrfl.Columns.Add(My.Resources.Cap_Description, 250, HorizontalAlignment.Left)
            lvdrfl.Columns.Add(My.Resources.Cap_Size, 75, HorizontalAlignment.Right)
            lvdrfl.Columns.Add("Modified", 140, HorizontalAlignment.Left)

            lvdrfl.Columns.Add("", 50, HorizontalAlignment.Left) 'For Security Id
            lvdrfl.Columns.Add("", 50, HorizontalAlignment.Left) 'For Owner Id
            lvdrfl.Columns.Add("", 50, HorizontalAlignment.Left) 'For Folder Id
            If blnSearch = True Then
                lvdrfl.BeginUpdate() : lvdrfl.View = View.Details : lvdrfl.EndUpdate()
                lvdrfl.Columns.Add(My.Resources.Cap_Path, 250, HorizontalAlignment.Left)
                lvdrfl.Columns(7).Width = 250
            Else
                lvdrfl.BeginUpdate() : lvdrfl.View = View.Details : lvdrfl.EndUpdate()
            End If

            lvdrfl.Columns(4).Width = 0
            lvdrfl.Columns(5).Width = 0 : lvdrfl.Columns(6).Width = 0
            ' With no selected link the ?. yields Nothing, the comparison is False, and the label
            ' stays "Modified".
            If NavBarControl1.Groups(0).SelectedLink?.ItemName = "RECENT" Then
                lvdrfl.Columns(3).Text = "Accessed"
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the form hides the directory tree, as clicking or entering the list does.
    ''' </summary>
    Private Sub frmOpenVault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
        Try
            trvDir.Visible = False
        Catch ex As Exception
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Records the selected file id, updates Create Link and resolves the item's full path from the
    ''' folder id in hidden column 6. ABSOLUTENAMEPATH returns "id path&gt;name path"; for example
    ''' "A\B\C&gt;Docs\Sub\Item" gives txtPath = mainNodeName\Docs\Sub\Item, strfolid = "\A\B" and
    ''' strnamepath = mainNodeName\Docs\Sub.
    ''' </summary>
    Private Sub lvdrfl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvdrfl.Click
        trvDir.Visible = False
        Try
            If lvdrfl.Items.Count = 0 Or IntCallFrom = OpenVaultCallFrom.Retention_Server Then
                btnCreateLink.Enabled = False
            End If
            ' strFileIdSelected changes only when exactly one file is selected; otherwise it keeps
            ' its previous value.
            If lvdrfl.SelectedItems.Count = 1 AndAlso lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("FL") Then
                strFileIdSelected = lvdrfl.SelectedItems(0).Tag.ToString
            End If
            If lvdrfl.SelectedItems.Count > 0 Then
                If lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("FD") And Not (IntCallFrom = OpenVaultCallFrom.Retention_Server) Then
                    btnCreateLink.Enabled = True
                ElseIf lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("FL") Then
                    btnCreateLink.Enabled = False
                End If
                Dim li_Tag As String = lvdrfl.SelectedItems(0).Tag
                Dim li_Text As String = lvdrfl.SelectedItems(0).Text


                'strfolid,strnamepath
                If lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("FL") Or lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("FD") Then
                    ' Quotes in the id are doubled so the value stays inside the SQL string
                    ' literal.
                    Dim locationstring As String = objDB.cmdExecuteScalar("SELECT DBO.ABSOLUTENAMEPATH('" & lvdrfl.SelectedItems(0).SubItems(6).Text.Replace("'", "''") & "','X')")
                    txtPath.Text = mainNodeName & "\" & locationstring.ToString.Split(">").Last
                    If (locationstring.ToString.Split(">").First.ToString.Contains("\")) Then
                        strfolid = "\" & locationstring.ToString.Split(">").First.ToString.Substring(0, locationstring.ToString.Split(">").First.ToString.LastIndexOf("\"))
                    Else
                        strfolid = ""
                    End If
                    If locationstring.ToString.Split(">").Last.ToString.Contains("\") Then
                        strnamepath = mainNodeName & "\" & locationstring.ToString.Split(">").Last.ToString.Substring(0, locationstring.ToString.Split(">").Last.ToString.LastIndexOf("\"))
                    Else
                        strnamepath = mainNodeName
                    End If
                Else
                    ' Items that are neither files nor folders show the workspace root followed by
                    ' their Description column text.
                    txtPath.Text = My.Resources.imgcmbDir_RootNode_Workspace & "\" & lvdrfl.SelectedItems(0).SubItems(1).Text
                End If
                If Not trvDir.FocusedNode Is Nothing Then
                    ' When the focused tree node is an "MW" node, the search folder box and New
                    ' are disabled and the box is cleared.
                    If trvDir.FocusedNode.Tag.ToString.StartsWith("MW") Then
                        mruSrchFldr.Enabled = False : btnNew.Enabled = False : mruSrchFldr.Text = ""
                    Else
                        mruSrchFldr.Enabled = True : btnNew.Enabled = True
                    End If
                End If
                ' The retention modes turn New off whatever the branch above set.
                If IntCallFrom = OpenVaultCallFrom.Retention_Server Or IntCallFrom = OpenVaultCallFrom.Retention_Client Then
                    btnNew.Enabled = False
                End If

            End If
            If lvdrfl.SelectedItems.Count > 0 AndAlso lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("FL") Then
                ' In ADDINS_O mode with multiple selection allowed, the file name box is left
                ' unchanged; in every other case it takes the file name without extension.
                If Not strOpenFor = "ADDINS_O" OrElse (strOpenFor = "ADDINS_O" AndAlso Not blnMultiple) Then
                    MruFilename.Text = Path.GetFileNameWithoutExtension(lvdrfl.SelectedItems(0).Text)
                End If
            End If

        Catch ex As Exception
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Double-clicking checks the LIST right on the selected item (except "MW" items), enters it
    ''' through OnEnterDrawerFolder, sets button states for the current strOpenFor mode, and, when
    ''' the item was a file, finishes by calling btnOk_Click so a double-click acts like OK.
    ''' </summary>
    Private Sub lvdrfl_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvdrfl.DoubleClick
        Dim ToolT As String = ""
        Try
            If lvdrfl.SelectedItems.Count = 0 Then Exit Sub
            If lvdrfl.SelectedItems(0).Selected = True Then
                Dim strFilterFolderName As String = ""
                If strFilterFolderName.Length <> 0 AndAlso strFilterFolderName.ToString <> "-1" Then 'PARENT FOLDER NAME
                    If Not FileFolderRight(strFilterFolderName, modOpenvault.RIGHT.LIST) Then
                        XtraMessageBox.Show(Me, Message("A10"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                Else
                    If Not lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("MW") Then
                        If Not FileFolderRight(lvdrfl.SelectedItems(0).Tag, modOpenvault.RIGHT.LIST) Then
                            XtraMessageBox.Show(Me, Message("A10"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                        ' ToolT is set only after the right check passes, so only a permitted file
                        ' triggers the OK call below.
                        ToolT = lvdrfl.SelectedItems(0).Tag
                    End If
                End If
            End If
            btnCreateLink.Enabled = False
            OnEnterDrawerFolder()
            ' Moves focus back to myNode in the tree when it is not already focused.
            If Not myNode Is Nothing Then
                If myNode.Focused = False Then trvDir.FocusedNode = myNode : trvDir.Focus()
            End If
            If lvdrfl.Items.Count = 0 Then btnCreateLink.Enabled = False
            If (btnOk.Text = My.Resources.Button_CreateHotkey Or btnOk.Text = My.Resources.Button_Create Or btnOk.Text = My.Resources.Button_OpenHotkey Or btnOk.Text = My.Resources.Button_Open) Then
                btnOk.Enabled = True
            End If
            If (strOpenFor = "ADDINS") Then
                btnOk.Enabled = True
            End If
            If (strOpenFor = "SCAN") Then
                btnOk.Enabled = True
            End If
            If (strOpenFor = "TASK") Then
                btnNew.Enabled = False
            End If
            If strOpenFor = "QSEARCH" Or strOpenFor = "WTCHFLDR" Then
                btnOk.Enabled = True : btnNew.Enabled = False
            End If
            ' Set before the btnOk_Click call below.
            blnDoubleClick = True
            If ToolT.ToString.StartsWith("FL") Then
                Call btnOk_Click(Nothing, Nothing)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Private Sub lvdrfl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvdrfl.Enter
        trvDir.Visible = False
    End Sub

    ''' <summary>
    ''' Enter opens a file through btnOk_Click or enters a folder; with nothing selected,
    ''' SelectedItems(0) throws and the Catch logs it. Ctrl+A selects every item, and Backspace goes
    ''' up a level when btnUp is enabled.
    ''' </summary>
    Private Sub lvdrfl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvdrfl.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                If lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("FL") Then
                    btnOk_Click(sender, e)
                Else
                    Call OnEnterDrawerFolder()
                End If
            End If
            If e.Control And e.KeyCode = Keys.A Then
                Dim ki As Int16
                For ki = 0 To lvdrfl.Items.Count - 1
                    lvdrfl.Items.Item(ki).Selected = True
                Next
            End If
            If e.KeyCode = Keys.Back Then
                If btnUp.Enabled Then btnUp.PerformClick()
            End If
        Catch ex As Exception
            WriteLog(ex.ToString) : If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

#End Region

#Region " For GUI PART "

#End Region

End Class
