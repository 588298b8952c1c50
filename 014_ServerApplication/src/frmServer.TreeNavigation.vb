' Routes the server form's left navigation tree to its tab pages and loads each page's data as the
' page is shown. A focus change in the tree runs one Case, chosen by the focused node's
' first-column text. That Case calls selectTab to bring forward the page whose Tag matches, then
' calls that page's loader. A click on the node that is already focused replays the same handler,
' so its tab opens again. Both handlers log errors through WriteLogServer and show a message box
' only when Show_Error is True.
Imports DevExpress.XtraTreeList
Imports GalbeRio

Partial Public Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Column 0 of the new node decides the tab, and text that matches no Case leaves the form
    ''' unchanged. A node of Nothing throws here, and the Catch below logs it.
    ''' </summary>
    Private Sub trvleft_FocusedNodeChanged(sender As Object, e As FocusedNodeChangedEventArgs) Handles trvleft.FocusedNodeChanged
        Try
            Select Case e.Node.Item(0).ToString
                ' The branch matches either the resource text or the literal "Services".
                Case My.Resources.frmServer_trvLeft_Node1, "Services"
                    selectTab("SERVICE")
                Case My.Resources.frmServer_trvLeft_Node2
                    selectTab("OCR")
                    ' Each branch selects the tab before it loads data, so the loader fills a page
                    ' that is already showing.
                    Display_OCR()
                Case My.Resources.frmServer_trvLeft_Node3

                    selectTab("USER")

                    ' For group nodes, expanding and focusing the first child raises
                    ' FocusedNodeChanged again. The child's own Case then loads the data, and it
                    ' may also switch to a different tab.
                    e.Node.ExpandAll()
                    trvleft.SetFocusedNode(e.Node.Nodes.FirstNode)
                    ' The connection string is handed to the control on every visit, not once.
                    AdConfigUserControl1.ConnectionString = connectionString
                Case My.Resources.frmServer_trvLeft_Node4
                    selectTab("USER")
                    FillUsers()
                Case My.Resources.frmServer_trvLeft_Node5
                    selectTab("GROUPS")
                    FillGroups()
                Case My.Resources.frmServer_trvLeft_Node6
                    AdConfigUserControl1.ConnectionString = connectionString
                    selectTab("AD")
                Case My.Resources.frmServer_trvLeft_Node7
                    selectTab("PROFILE")
                    FillProfile()
                    FillProperties()
                Case My.Resources.frmServer_trvLeft_Node8
                    selectTab("USERLOG")
                    e.Node.ExpandAll()
                    trvleft.SetFocusedNode(e.Node.Nodes.FirstNode)
                Case My.Resources.frmServer_trvLeft_Node9
                    selectTab("WF")
                    ' One loader serves two tabs. The flag is False for plain watch folders and
                    ' True for the advanced import tab.
                    FillWatchFolders(False)
                Case My.Resources.frmServer_trvLeft_Node9_1
                    selectTab("ADVANCEDIMPORT")
                    FillWatchFolders(True)
                Case My.Resources.frmServer_trvLeft_Node10
                    selectTab("AUDITTRAIL")
                    filluser()
                Case My.Resources.frmServer_trvLeft_Node11
                    selectTab("OTHER")
                Case My.Resources.frmServer_trvLeft_Node12
                    selectTab("LICENCE")
                    Licensekey("S")
                Case My.Resources.frmServer_trvLeft_Node13
                    selectTab("ABOUT")
                Case My.Resources.frmServer_trvLeft_Node14
                    selectTab("REPOSITORY")
                    e.Node.ExpandAll()
                    trvleft.SetFocusedNode(e.Node.Nodes.FirstNode)
                Case My.Resources.frmServer_trvLeft_Node15
                    selectTab("REPOSITORY")
                    ' This branch shares the REPOSITORY tab with Node14, but only this branch
                    ' calls DefaultSetting.
                    DefaultSetting()

                Case My.Resources.frmServer_trvLeft_Node16
                    selectTab("EMAILALERT")
                    ' The module's flags are refreshed before the control reads its settings. The
                    ' Node17 branch uses the same order for the setup control.
                    EmailSetup.EmailSetup_AlertModule.RefreshEmailAlertFlags()
                    EmailAlert1.LoadEmailAlertSettings()
                Case My.Resources.frmServer_trvLeft_Node17
                    selectTab("EMAILSETUP")
                    EmailSetup.EmailSetup_AlertModule.RefreshEmailAlertFlags()
                    EmailSetup1.LoadEmailAlertSettings()
                Case My.Resources.frmServer_trvLeft_Node18
                    selectTab("EMAILALERT")
                    e.Node.ExpandAll()
                    trvleft.SetFocusedNode(e.Node.Nodes.FirstNode)
                Case My.Resources.frmServer_trvLeft_Node19
                    selectTab("BR")
                    defaultSettingBackup()
                Case My.Resources.frmServer_trvLeft_Node20
                    selectTab("RESTORE")
                Case My.Resources.frmServer_trvLeft_Node22
                    selectTab("HP")
                Case My.Resources.frmServer_trvLeft_Node23
                    selectTab("FS")
                    FillDocTypes()
                    ShowFullTextStatus()
                Case My.Resources.frmServer_trvLeft_Node21
                    selectTab("RT")
                Case My.Resources.frmServer_trvLeft_Node32
                    selectTab("EX")
                    FillDataExport()
                ' Two different node texts lead to the REPORTS tab.
                Case My.Resources.frmServer_trvLeft_NodeReport, My.Resources.frmServer_trvLeft_Node33
                    selectTab("REPORTS")
                Case My.Resources.frmServer_trvLeft_Node34
                    selectTab("EXTERNALUSER")
                    FillExternalUsers()
                Case My.Resources.frmServer_trvLeft_Node35
                    selectTab("EMAILCAPTURE")
                    FillEmailCapture()
                Case My.Resources.frmServer_trvLeft_Node36
                    selectTab("AUTOEMAILSETUP")

                    e.Node.ExpandAll()
                    trvleft.SetFocusedNode(e.Node.Nodes.FirstNode)
                Case My.Resources.frmServer_trvLeft_ProxySetting
                    selectTab("PROXYSETTING")
                Case My.Resources.frmServer_trvLeft_Node37
                    selectTab("WORKFLOW")
                Case My.Resources.frmServer_trvLeft_Node37
                    selectTab("WORKFLOW")
                Case My.Resources.frmServer_trvLeft_Node38
                    selectTab("AUTOEMAILSETUP")
                    FillEmailJobs()
                Case My.Resources.frmServer_trvLeft_Node39
                    selectTab("EMAILLOGTAB")
                    FillEmailLog()
                Case My.Resources.frmServer_trvLeft_Node40
                    selectTab("CONCURRENT")
                    FillConcurrentUsers()
                Case My.Resources.frmServer_trvLeft_Node41
                    selectTab("DIGITALCERTIFICATE")
                    FillDigitalCertificate()
                Case My.Resources.frmServer_trvLeft_Node42
                    selectTab("DIGITALCERT_CURRENT")
                    ' The same filler is used with True for current certificates and False for
                    ' expired ones.
                    FillCertificates(True)
                Case My.Resources.frmServer_trvLeft_Node43
                    selectTab("DIGITALCERT_EXPIRED")
                    FillCertificates(False)
                Case My.Resources.frmServer_trvLeft_Node44
                    'user log connection
                    selectTab("USERLOG")
                    ' Node44 and Node45 both show the USERLOG tab but fill it with different lists
                    ' from DvUserLog.
                    DvUserLog.FillConnectionLog()
                Case My.Resources.frmServer_trvLeft_Node45
                    'user log connection
                    selectTab("USERLOG")
                    DvUserLog.FillConnectedUsers()
                Case My.Resources.frmServer_trvLeft_Node46 'eForms
                    selectTab("EFORMS")
                    FillEForms()
                Case My.Resources.frmServer_trvLeft_Node47
                    selectTab("USERDEFAULTS")
                    ' The defaults are read once; the control keeps its edits between visits.
                    If Not blnShowUserDefaults Then
                        ' The use-at mode and connection string are set before
                        ' InitiateUserDefault. The flag is set only after that call succeeds, so
                        ' if it throws, the next visit tries again.
                        DvUserDefaults1.ControlUseAt = dvUserDefaults.dvUserDefaults.UseAt.Server
                        DvUserDefaults1.ConnectionString = ConnectionString
                        DvUserDefaults1.InitiateUserDefault()
                        blnShowUserDefaults = True
                    End If
                Case My.Resources.frmServer_trvLeft_Node48
                    selectTab("LOGINSETTINGS")

                Case My.Resources.frmServer_trvLeft_Node51
                    selectTab("ARCHIVEDELETE")
            End Select
        Catch sqlex As Exception
            ' Any exception skips the rest of the branch. The full text is always logged, but it
            ' is shown to the user only when Show_Error is True.
            WriteLogServer(sqlex.ToString())
            If Show_Error = True Then MessageBox.Show(sqlex.ToString())
        End Try
    End Sub

    ''' <summary>A click on the node already focused opens its tab again (the user may have left it by the tab headers).</summary>
    Private Sub trvleft_MouseClick(sender As Object, e As MouseEventArgs) Handles trvleft.MouseClick
        ' The hit is calculated from the click point. Clicking a different node already raises
        ' FocusedNodeChanged on its own, so only a click on the focused node is replayed. The
        ' made-up arguments pass Nothing as the old node, which is safe because the handler reads
        ' only e.Node.
        Dim hit As DevExpress.XtraTreeList.TreeListHitInfo = trvleft.CalcHitInfo(e.Location)
        If hit.Node IsNot Nothing AndAlso hit.Node Is trvleft.FocusedNode Then trvleft_FocusedNodeChanged(trvleft, New FocusedNodeChangedEventArgs(Nothing, hit.Node))
    End Sub

    Sub selectTab(ByVal tag As String)
        Try
            ' Pages are scanned in order and the first page whose Tag equals the given tag is
            ' selected. If no page matches, the current selection stays as it is.
            For Each tabPage As DevExpress.XtraTab.XtraTabPage In tcServer.TabPages
                If tabPage.Tag = tag Then

                    ' Pending window messages are processed before the switch, so queued events
                    ' can run here, before the new page is selected.
                    Application.DoEvents()
                    tcServer.SelectedTabPage = tabPage
                    Exit For
                End If
            Next
        Catch sqlex As Exception
            ' Failures are logged, and shown only when Show_Error is True, the same way as in the
            ' tree handler.
            WriteLogServer(sqlex.ToString())
            If Show_Error = True Then MessageBox.Show(sqlex.ToString())
        End Try
    End Sub


End Class
