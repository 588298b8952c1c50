' Sets up the vault open/select dialog when the form loads. It registers and enables DevExpress
' skins, reads the root node name and the current user's group membership from the database, and
' applies the skin stored in the registry for client or server callers. It then fills the folder
' tree and configures the list view, file-type filter and buttons according to the mode string in
' strOpenFor. Finally it positions the view on a default location or on the location remembered in
' the registry, and adjusts the filter again for the add-in modes. Fields such as strOpenFor,
' IntCallFrom, DefaultLocation and strFileName are read here and must be set before the form is
' shown.
Imports System.IO
Imports System.Resources
Imports DevExpress.UserSkins
Imports DevExpress.Skins
Imports DevExpress.XtraTreeList.Nodes
Imports Microsoft.Win32
Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm
#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' The order of steps matters. Skins are registered before SkinSettings applies one, and
    ''' mainNodeName is read before the combo, txtPath and the registry comparison use it. The tree
    ''' is filled before node1 captures its focused node and before the closing FocusedNode.Tag
    ''' check.
    ''' </summary>
    Private Sub frmOpenvault_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            DevExpress.UserSkins.OfficeSkins.Register()
            BonusSkins.Register()

            SkinManager.EnableFormSkins()

            ' The returned root name is the label used for the root combo entry, the default path
            ' text and the comparison against the remembered registry location.
            mainNodeName = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='ROOTNODE'", False)

            ' Single quotes in the user id are doubled so the value stays inside the SQL literal,
            ' for example O'Neil becomes O''Neil. Any result other than "-1" sets blnIsAdmin.
            If objDB.cmdExecuteScalar("SELECT USERID FROM USERGROUP WHERE USERID='" & Replace(strUserId, "'", "''") & "' AND GROUPID='GR0001'", False) <> "-1" Then
                blnIsAdmin = True
            Else
                blnIsAdmin = False
            End If

            ' Runs before any registry key below is opened.
            createRegistry()

            ' Client callers read the skin from the current-user key and server callers from the
            ' local-machine Server subkey. Any other caller keeps the default skin.
            If IntCallFrom = modOpenvault.OpenVaultCallFrom.Client OrElse IntCallFrom = OpenVaultCallFrom.Retention_Client Then
                Using regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", False)
                    SkinSettings(Me, regKey.GetValue("Skin"))
                End Using
            ElseIf IntCallFrom = OpenVaultCallFrom.Server OrElse IntCallFrom = OpenVaultCallFrom.Server OrElse IntCallFrom = OpenVaultCallFrom.Retention_Server Then
                Using regKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", False)
                    SkinSettings(Me, regKey.GetValue("Skin"))
                End Using
            End If

            ' Only plain Client callers load the remembered folder-search and MRU file-name
            ' settings and build the folder-search data from them.
            If IntCallFrom = modOpenvault.OpenVaultCallFrom.Client Then
                FolderSearch = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.ModifiedFolderSearch, Nothing)
                strfilename_mru = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.ModifiedFilenameWithPath, Nothing)
                createdtfoldersearch()
            End If
            Me.btnCreateLink.Enabled = False
            LoadApplicationIcon(Me)
            firstTime = True
            Me.btnList.Enabled = True
            Me.btnDetails.Enabled = False
            IconArrayMain = New ArrayList
            Filling_ImageCombo()
            ' The root is added with image index 2. Index 1 is the second combo entry, counting
            ' any entries Filling_ImageCombo added ahead of the root.
            imgcmbDir.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(mainNodeName, mainNodeName, 2)})
            imgcmbDir.SelectedIndex = 1
            Me.Location = opnlocation
            txtPath.Properties.ReadOnly = True

            FillDefaultFilterType()
            GetShortcut()

            ' The tree is hidden while FillDocsvauttOnTree populates it.
            trvDir.Visible = False
            trvDir.Columns(0).Width = 200
            lvdrfl.View = View.Details
            FillDocsvauttOnTree()

            node1 = trvDir.FocusedNode
            ' Select only takes effect on a visible control, so the tree is shown just long enough
            ' to take focus and then hidden again.
            trvDir.Visible = True
            trvDir.Select()
            trvDir.Visible = False

            ' The remembered search location and search text are loaded for every caller, unlike
            ' the folder-search settings above.
            LookinFor = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.ModifiedSearchLocation, Nothing)
            SearchFor = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.ModifiedSearchFor, Nothing)

            lkupFileType.Enabled = True

            ' Each mode sets single or multiple selection, the OK button caption and the file
            ' filter, both the lookup's EditValue and StrFilterExt. A mode not listed here keeps
            ' the defaults set above, including the filter chosen by FillDefaultFilterType.
            Select Case strOpenFor

                Case "WORDCOMPARE", "EXCELCOMPARE"
                    lvdrfl.MultiSelect = False
                    btnOk.Text = My.Resources.Button_Select
                    txtPath.Properties.ReadOnly = True
                    MruFilename.Visible = False
                    lkupFileType.EditValue = strOutlookFilter
                    StrFilterExt = strOutlookFilter
                    ' The compare modes keep strFileName in MruFilename even though that box is
                    ' hidden.
                    MruFilename.Text = strFileName


                Case "SCAN"
                    lvdrfl.MultiSelect = False
                    blnIsNewFile = False
                    btnOk.Text = My.Resources.Button_Select
                    EnableDisableTextbox(False)
                    lkupFileType.EditValue = "*.*"
                    StrFilterExt = "*.*"
                    ' Disable new folder And recent options if scanning on clienet
                    If (IntCallFrom = OpenVaultCallFrom.Retention_Client OrElse IntCallFrom = OpenVaultCallFrom.Retention_Server) Then
                        btnNew.Enabled = False
                    End If
                    ' Nav bar items are looked up by name, and the Nothing checks let the form
                    ' load when an item is absent.
                    If (NavBarControl1.Items("RECENT") IsNot Nothing) Then
                        NavBarControl1.Items("RECENT").Enabled = False
                    End If
                    If (NavBarControl1.Items("SEARCH") IsNot Nothing) Then
                        NavBarControl1.Items("SEARCH").Enabled = False
                    End If


                Case "SEARCH", "WTCHFLDR"
                    lvdrfl.MultiSelect = False
                    blnIsNewFile = False
                    btnOk.Text = My.Resources.Button_Select
                    EnableDisableTextbox(False)
                    lkupFileType.EditValue = "*.*"
                    StrFilterExt = "*.*"

                Case "QSEARCH"
                    lvdrfl.MultiSelect = False
                    blnIsNewFile = False
                    btnOk.Text = My.Resources.Button_Select
                    EnableDisableTextbox(False)
                    btnNew.Enabled = False
                    lkupFileType.EditValue = "*.*"
                    StrFilterExt = "*.*"
                    If (NavBarControl1.Items("RECENT") IsNot Nothing) Then
                        NavBarControl1.Items("RECENT").Enabled = False
                    End If
                    If (NavBarControl1.Items("SEARCH") IsNot Nothing) Then
                        NavBarControl1.Items("SEARCH").Enabled = False
                    End If


                Case "RELATION"
                    lvdrfl.MultiSelect = True
                    btnOk.Text = My.Resources.Button_Select
                    txtPath.Properties.ReadOnly = True
                    MruFilename.Visible = False
                    lkupFileType.EditValue = "*.*"
                    StrFilterExt = "*.*"

                Case "TASK"
                    lvdrfl.MultiSelect = True
                    btnOk.Text = My.Resources.Button_Select
                    txtPath.Properties.ReadOnly = True
                    MruFilename.Visible = False
                    btnNew.Enabled = False
                    lkupFileType.Enabled = False
                    lblType.Enabled = False
                    lkupFileType.EditValue = "*.*"
                    StrFilterExt = "*.*"

                ' The path box is replaced by MruFilename at the same position and size. The name
                ' is shown without its extension, and the extension is kept in Tag. For example,
                ' "Report.docx" shows "Report", Tag holds ".docx", and strFileName becomes
                ' "Report". This mode locks the type lookup.
                Case "ADDINS_O" 'Always Single file with New File options
                    lvdrfl.MultiSelect = False
                    btnOk.Text = My.Resources.Button_Create
                    txtPath.Properties.ReadOnly = True
                    ' With blnMultiple set, the proposed name cannot be edited.
                    If blnMultiple = True Then MruFilename.Properties.ReadOnly = True

                    MruFilename.Location = txtPath.Location
                    MruFilename.Size = txtPath.Size
                    MruFilename.Visible = True
                    txtPath.Visible = False
                    MruFilename.Text = Path.GetFileNameWithoutExtension(strFileName)

                    MruFilename.Tag = Path.GetExtension(strFileName)
                    strFileName = Path.GetFileNameWithoutExtension(strFileName)
                    lkupFileType.EditValue = "*.*"
                    lkupFileType.Enabled = False
                    btnNew.Visible = True

                ' Same layout as ADDINS_O, but the type lookup and its label stay enabled and
                ' blnIsNewFile is set. Neither add-in mode sets StrFilterExt here.
                Case "ADDINS"
                    lvdrfl.MultiSelect = False
                    btnOk.Text = My.Resources.Button_Create
                    txtPath.Properties.ReadOnly = True
                    If blnMultiple = True Then MruFilename.Properties.ReadOnly = True

                    MruFilename.Location = txtPath.Location
                    MruFilename.Size = txtPath.Size
                    MruFilename.Visible = True
                    txtPath.Visible = False
                    MruFilename.Text = Path.GetFileNameWithoutExtension(strFileName)

                    MruFilename.Tag = Path.GetExtension(strFileName)
                    strFileName = Path.GetFileNameWithoutExtension(strFileName)
                    lkupFileType.EditValue = "*.*"
                    lkupFileType.Enabled = True
                    lblType.Enabled = True
                    btnNew.Visible = True
                    blnIsNewFile = True

                Case "ADDINSVIEW"
                    lvdrfl.MultiSelect = False
                    btnOk.Text = My.Resources.Button_Create
                    txtPath.Properties.ReadOnly = True
                    lkupFileType.EditValue = strOutlookFilter
                    StrFilterExt = strOutlookFilter
                    MruFilename.Visible = False
                    btnNew.Visible = True
                    btnNew.Enabled = False

                Case "APPEND_PDF_VISAGE" 'single file selected for appending with pdf and filename
                    lvdrfl.MultiSelect = False
                    btnOk.Text = My.Resources.Button_Select
                    txtPath.Properties.ReadOnly = True
                    MruFilename.Visible = False
                    lkupFileType.EditValue = "*.pdf"
                    StrFilterExt = "*.Pdf"
                    MruFilename.Text = strFileName

                Case "MERGE_PDF" 'multiple file selected for appending with pdf
                    lvdrfl.MultiSelect = True
                    btnNew.Enabled = False
                    btnOk.Text = My.Resources.Button_Create
                    txtPath.Properties.ReadOnly = True
                    MruFilename.Visible = False
                    lkupFileType.EditValue = "*.pdf"
                    StrFilterExt = "*.Pdf"

                Case "ONLYFILES" 'Multiple file selection
                    lvdrfl.MultiSelect = True
                    btnNew.Enabled = False
                    btnOk.Text = My.Resources.Button_Select
                    txtPath.Properties.ReadOnly = True
                    MruFilename.Visible = False
                    lkupFileType.EditValue = "*.*"
                    StrFilterExt = "*.*"

                Case "EFORMBROWSEFILE" 'E-form attachement browse

                    lvdrfl.MultiSelect = True
                    btnNew.Enabled = False
                    btnOk.Text = My.Resources.Button_Select
                    txtPath.Properties.ReadOnly = True
                    MruFilename.Visible = False
                    lkupFileType.EditValue = strOutlookFilter
                    StrFilterExt = strOutlookFilter
            End Select


            FillFavtoolbar()

            ' When DefaultLocation is "DV", or FillDefaultData returns False, the view starts at
            ' the root with Up disabled. Otherwise the tree-click handler is run with the load
            ' event's arguments so the default location's contents are shown.
            If DefaultLocation <> "DV" Then
                If (FillDefaultData(DefaultLocation, "")) Then
                    trvdir_Click(sender, e)
                Else
                    strnamepath = mainNodeName
                    txtPath.Text = mainNodeName
                    btnUp.Enabled = False
                End If
            Else
                strnamepath = mainNodeName
                txtPath.Text = mainNodeName
                btnUp.Enabled = False
            End If
            Dim regPath As String

            ' CStr of a missing value yields Nothing, which skips the remembered-location block
            ' entirely.
            Using regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", False)
                regPath = CStr(regKey.GetValue("OpenVault"))
            End Using
            If regPath IsNot Nothing Then

                ' A remembered root shows the root drawer. Any other value is resolved to a folder
                ' path through GetPathFromRegistry.
                If regPath = mainNodeName Then
                    FillDrawer()
                Else
                    Dim FolderPath As String = GetPathFromRegistry(regPath)
                    If FolderPath <> mainNodeName Then
                        If DefaultLocation = "DV" Then
                            ' The read right is checked on the last path segment. For example,
                            ' "Root\Finance\Reports" checks "Reports". A path with no backslash
                            ' gives LastIndexOf -1, so Substring(0) checks the whole string. The
                            ' path is applied only for the "DV" default location, but Up is
                            ' enabled either way.
                            If FileFolderRight(FolderPath.Substring(FolderPath.LastIndexOf("\") + 1), modOpenvault.RIGHT.READ, Nothing) Then
                                setPath(FolderPath)
                            End If
                        End If
                        btnUp.Enabled = True
                    Else
                        ' A stored location that falls back to the root (empty, unknown or not listed) shows the root.
                        FillDrawer()
                    End If
                End If
                ' Whenever a remembered location exists, the first link of the first nav bar item
                ' is selected.
                NavBarControl1.SelectedLink = NavBarControl1.Items(0).Links(0)
            End If
            ' This runs after the location is set and replaces the "*.*" filter chosen earlier for
            ' the add-in modes. ADDINS changes it only for a PDF filter or one of the three Office
            ' conversion filters. ADDINSVIEW always shows the Office document list.
            Select Case strOpenFor
                Case "ADDINS"
                    If strOutlookFilter = "*.Pdf" Then
                        lkupFileType.EditValue = "*.Pdf"

                    ElseIf strOutlookFilter = "MELRANEX_TO_WORD" OrElse strOutlookFilter = "MELRANEX_TO_EXCEL" OrElse strOutlookFilter = "MELRANEX_TO_POWERPOINT" Then
                        lkupFileType.EditValue = "*.doc,*.xls,*.ppt,*.rtf,*.docx,*.xlsx,*.pptx"
                    End If
                Case "ADDINSVIEW"
                    lkupFileType.EditValue = "*.doc, *.xls, *.ppt, *.rtf,*.docx,*.xlsx,*.pptx"

            End Select

            ' A focused node tagged "0" disables Up, whichever path above was taken.
            If trvDir.FocusedNode.Tag = "0" Then
                btnUp.Enabled = False
            End If
        Catch ex As Exception
            ' Errors end the load early with the form partly configured. They are always logged,
            ' and shown in a message box only when show_error is set.
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

End Class
