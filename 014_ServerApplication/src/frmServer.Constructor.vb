' Builds the server administration form: field initializers load the SQL instance, credentials,
' database name, document location and backup flag from the product's LocalMachine registry key,
' and declare Win32 service access flags plus grid editor items. The constructor then walks the
' left navigation tree and matches each node's designer caption against fixed English text. It
' swaps in the resource caption and shows or hides the node from edition and feature flags. Next
' it binds the two workflow-history controls to the current user and connection string. Dispose
' releases the designer container before the base form.
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPivotGrid
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.Win32
Imports Microsoft.Win32.TaskScheduler
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraCharts
Imports DevExpress.XtraBars
Imports System.ServiceProcess
Imports GalbeRio
Imports EmailSetup
Imports System.DirectoryServices.AccountManagement
Imports DevExpress.XtraTreeList.Nodes
Imports DVUser
Imports DVUser.DVGroup
Imports DVUser.User
Imports DVSendEmail.DVMailSetting
Imports DVSendEmail.DVSendEMail
Imports DVSendEmail.DVEmailLog

Partial Public Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm
#Region "Global Variables & Properties"
    Dim dtskin As New DataTable
    Dim dtPathLong As New DataTable
    Private dtEmailLog As New DataTable
    Private dtUserLog As New DataTable
    Dim PieChart As New DevExpress.XtraCharts.ChartControl
    Dim bk As New Backup
    Dim mainFolderName As String = "Melranex backup "
    Dim fullFoldername As String = "Full"
    ''' <summary>
    ''' Each registry initializer opens the key afresh, and VB runs them at the start of New, before
    ''' its Try. A missing key therefore makes OpenSubKey return Nothing, and the GetValue call
    ''' throws out of the constructor itself rather than into its Catch.
    ''' </summary>
    Dim backupflag As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("backupflag")
    ''' <summary>
    ''' Reads the same DocsLocation value as strdocs below, so the two fields start equal.
    ''' </summary>
    Dim strDocsLocation As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DocsLocation")
    Dim RenameSafeFolder As String = "DVSB Data_temp"
    Private exception_flag As Boolean = False
    Dim dtstart As New RepositoryItemDateEdit
    Dim dtEnd As New RepositoryItemDateEdit
    Friend WithEvents dvpNotifyIcon As New NotifyIcon()
    Dim blnBkSets As Boolean = False
    Dim fireRestart As Boolean = False
    Public WithEvents chk As New RepositoryItemCheckEdit
    Private WithEvents rephypDigCert As New RepositoryItemHyperLinkEdit
    Private WithEvents rephypSetTask As New RepositoryItemHyperLinkEdit
    Private WithEvents repRunAt As New RepositoryItemTextEdit, repStatus As New RepositoryItemTextEdit
    ''' <summary>
    ''' A factor of 1 means sizes are used unscaled until something assigns another value.
    ''' </summary>
    Private scaleFactor As Double = 1
    Dim blnShowUserDefaults As Boolean = False

    ''' <summary>
    ''' These flags mirror Win32 Service Control Manager access-right values and are kept as
    ''' Integers so they can be combined with Or.
    ''' </summary>
    Dim SC_MANAGER_CREATE_SERVICE As Integer = &H2
    Dim SERVICE_WIN32_OWN_PROCESS As Integer = &H10
    Dim SERVICE_ERROR_NORMAL As Integer = &H1
    Dim STANDARD_RIGHTS_REQUIRED As Integer = &HF0000
    Dim SERVICE_QUERY_CONFIG As Integer = &H1
    Dim SERVICE_CHANGE_CONFIG As Integer = &H2
    Dim SERVICE_QUERY_STATUS As Integer = &H4
    Dim SERVICE_ENUMERATE_DEPENDENTS As Integer = &H8
    Dim SERVICE_START As Integer = &H10
    Dim SERVICE_STOP As Integer = &H20
    Dim SERVICE_PAUSE_CONTINUE As Integer = &H40
    Dim SERVICE_INTERROGATE As Integer = &H80
    Dim SERVICE_USER_DEFINED_CONTROL As Integer = &H100
    ''' <summary>
    ''' Combining every listed right with the standard rights mask gives &amp;HF0000 Or &amp;H1FF =
    ''' &amp;HF01FF, the full-access mask for a service handle.
    ''' </summary>
    Dim SERVICE_ALL_ACCESS As Integer = STANDARD_RIGHTS_REQUIRED Or SERVICE_QUERY_CONFIG Or SERVICE_CHANGE_CONFIG Or SERVICE_QUERY_STATUS Or SERVICE_ENUMERATE_DEPENDENTS Or _
                SERVICE_START Or SERVICE_STOP Or SERVICE_PAUSE_CONTINUE Or SERVICE_INTERROGATE Or SERVICE_USER_DEFINED_CONTROL
    Dim SERVICE_AUTO_START As Integer = &H2
    Public collationChanged As Boolean = False
    Private sqlinstance As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SQLInstanceName")
    Private dbpswd As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SAPwd")
    Private databasename As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBName")
    Private strdocs As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DocsLocation")
    ''' <summary>
    ''' GetValue returns an Object that is converted implicitly, so a missing value becomes False
    ''' here and Nothing in the String fields above.
    ''' </summary>
    Private sqlinstancebyus As Boolean = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("InstallDBbyUs")
    Dim blnMoverepositoryMessage As Boolean = True
    Dim strTempNetworkFolder As String = "dvWriteChk"
    Dim blnForException As Boolean = True
    Dim chkCopyEroor As Boolean = True
    Dim blnDBExists As Boolean = True
#End Region

    ''' <summary>
    ''' Captions are localized by matching the designer's English text, so the matching works only
    ''' on the first pass. After a node is renamed its text no longer equals any Case, and a node
    ''' with no matching Case keeps its designer caption and visibility.
    ''' </summary>
    Public Sub New()
        Try
            InitializeComponent()
            trvleft.OptionsBehavior.EnableFiltering = False
            ' Only top-level nodes and the children of specific parents are visited; deeper levels
            ' and children of unlisted parents are left as designed.
            For Each trvnode As DevExpress.XtraTreeList.Nodes.TreeListNode In trvleft.Nodes
                Select Case trvnode(0).ToString
                    Case "Services"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node1
                    Case "OCR"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node2
                    Case "Users/Groups"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node3
                        ' Children are matched by their own captions, so the same label under
                        ' another parent gets separate handling in that parent's loop.
                        For Each trvnode1 As DevExpress.XtraTreeList.Nodes.TreeListNode In trvnode.Nodes
                            Select Case trvnode1(0).ToString
                                Case "Users"
                                    trvnode1(0) = My.Resources.frmServer_trvLeft_Node4
                                Case "Groups"
                                    trvnode1(0) = My.Resources.frmServer_trvLeft_Node5
                                Case "AD Settings"
                                    trvnode1(0) = My.Resources.frmServer_trvLeft_Node6
                                Case "External Users"
                                    trvnode1(0) = My.Resources.frmServer_trvLeft_Node34
                                    ' External Users under Users/Groups is hidden unless
                                    ' ShowExternalUser is set, while the top-level External Users
                                    ' case below changes only the caption.
                                    trvnode1.Visible = ShowExternalUser
                                Case "Concurrent Users"
                                    trvnode1(0) = My.Resources.frmServer_trvLeft_Node40
                                Case "User Defaults"
                                    ' User Defaults under Users/Groups appears only for the
                                    ' enterprise edition.
                                    trvnode1.Visible = blnEnterpriseEdition
                                    trvnode1(0) = My.Resources.frmServer_trvLeft_Node47
                            End Select
                        Next
                    ' Users, Groups and AD Settings are also matched at the top level, so the
                    ' captions get localized whether those nodes sit under Users/Groups or
                    ' directly in the tree.
                    Case "Users"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node4
                    Case "Groups"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node5
                    Case "AD Settings"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node6
                    Case "External Users"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node34
                    Case "Profiles/Indexes"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node7
                    Case "User Connections"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node8
                        For Each trvnode1 As DevExpress.XtraTreeList.Nodes.TreeListNode In trvnode.Nodes
                            Select Case trvnode1(0).ToString
                                Case "Connection Log"
                                    ' The three connection sub-nodes are forced visible,
                                    ' overriding any hidden state set in the designer.
                                    trvnode1.Visible = True
                                    trvnode1(0) = My.Resources.frmServer_trvLeft_Node44
                                Case "Current"
                                    trvnode1.Visible = True
                                    trvnode1(0) = My.Resources.frmServer_trvLeft_Node45
                                Case "Login Settings"
                                    trvnode1.Visible = True
                                    trvnode1(0) = My.Resources.frmServer_trvLeft_Node48
                            End Select
                        Next
                    Case "Watch Folders"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node9
                    Case "Advanced Import"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node9_1
                        ' Equivalent to assigning ShowAdvanceImport straight to Visible.
                        If ShowAdvanceImport Then
                            trvnode.Visible = True
                        Else
                            trvnode.Visible = False
                        End If
                    Case "Email Capture"
                        trvnode.Visible = ShowEmailCapture
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node35
                    Case "Email Reminder Jobs"
                        ' IIf evaluates all its arguments and returns Object, converted to Boolean
                        ' here. For example, with both edition flags False and ShowEmailCapture
                        ' True, the result is ShowEmailCapture, so the node is shown. With either
                        ' edition flag True, it is always shown.
                        trvnode.Visible = IIf(blnUltimate OrElse blnEnterpriseEdition, True, ShowEmailCapture)
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node36
                        For Each trvnode1 As DevExpress.XtraTreeList.Nodes.TreeListNode In trvnode.Nodes
                            Select Case trvnode1(0).ToString
                                Case "Email Jobs"
                                    trvnode1(0) = My.Resources.frmServer_trvLeft_Node38
                                Case "Email Log"
                                    trvnode1(0) = My.Resources.frmServer_trvLeft_Node39
                            End Select
                        Next
                    Case "Audit Trail"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node10
                    Case "Others"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node11
                    Case "Licensing"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node12
                    Case "About"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node13
                    Case "Repository"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node14
                        ' Repository groups Settings, Backup and Restore, which reuse the captions
                        ' of the same-named top-level nodes matched further down.
                        For Each trvnode1 As DevExpress.XtraTreeList.Nodes.TreeListNode In trvnode.Nodes
                            Select Case trvnode1(0).ToString
                                Case "Settings"
                                    trvnode1(0) = My.Resources.frmServer_trvLeft_Node15
                                Case "Backup"
                                    trvnode1(0) = My.Resources.frmServer_trvLeft_Node19
                                Case "Restore"
                                    trvnode1(0) = My.Resources.frmServer_trvLeft_Node20
                            End Select
                        Next
                    Case "Settings"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node15
                    Case "Email Alerts"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node16
                    Case "Email Setup"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node17
                    Case "Alerts"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node18
                        ' Alerts reuses the Email Alerts and Email Setup captions of the top-level
                        ' cases for its children.
                        For Each trvnode1 As DevExpress.XtraTreeList.Nodes.TreeListNode In trvnode.Nodes
                            Select Case trvnode1(0).ToString
                                Case "Email Alerts"
                                    trvnode1(0) = My.Resources.frmServer_trvLeft_Node16
                                Case "Email Setup"
                                    trvnode1(0) = My.Resources.frmServer_trvLeft_Node17
                            End Select
                        Next
                    Case "Backup"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node19
                    Case "Restore"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node20
                    Case "Retention"
                        ' Retention, Export, Reports and Workflow each take their visibility from
                        ' a single feature flag before their caption is set.
                        trvnode.Visible = ShowRetetion
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node21
                    Case "Full-Text Search"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node23
                    Case "Help"
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node22
                    Case "Export"
                        trvnode.Visible = ShowExport
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node32
                    Case "Reports"
                        trvnode.Visible = ShowReport
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node33
                    Case "Workflow"
                        trvnode.Visible = ShowWorkFlow
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node37
                    Case "Concurrent Users"
                        'Concurrent User License
                        trvnode.Visible = True
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node40
                    Case "Digital Signatures"
                        trvnode.Visible = True
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node41
                        ' Both certificate sub-nodes are forced visible along with their parent.
                        For Each trvnode_DgtCert As DevExpress.XtraTreeList.Nodes.TreeListNode In trvnode.Nodes
                            Select Case trvnode_DgtCert(0).ToString
                                Case "Current/Active"
                                    trvnode_DgtCert.Visible = True
                                    trvnode_DgtCert(0) = My.Resources.frmServer_trvLeft_Node42
                                Case "Revoked/Expired"
                                    trvnode_DgtCert.Visible = True
                                    trvnode_DgtCert(0) = My.Resources.frmServer_trvLeft_Node43
                            End Select
                        Next
                    ' E-Forms is only made visible; its caption keeps the designer text because no
                    ' resource is assigned.
                    Case "E-Forms"
                        'Changes for E-Forms
                        trvnode.Visible = True
                    Case "Delete and Archive Policy"
                        ' The Delete and Archive Policy node appears only in the enterprise
                        ' edition.
                        trvnode.Visible = blnEnterpriseEdition
                        trvnode(0) = My.Resources.frmServer_trvLeft_Node51
                End Select
            Next

            'set the property of the history control
            ctrShowHistory.UserID = strUserId
            ' strUserId and connectionString must already hold the logged-in user and database
            ' connection when the form is constructed, because both history controls copy them
            ' here.
            ctrShowHistory.ConnectionString = connectionString
            ' ctrShowHistory shows digital-signature history with no owner filter
            ' (HistoryFor.None). An empty FileID means no particular file is selected yet.
            ctrShowHistory.ControlUseAt = dvWFHistory.dvWFHistory.UseAt.DigitalSignature
            ctrShowHistory.ControlHistoryFor = dvWFHistory.dvWFHistory.HistoryFor.None
            ctrShowHistory.FileID = ""

            DvSingatureLog.UserID = strUserId
            DvSingatureLog.ConnectionString = connectionString
            DvSingatureLog.ControlUseAt = dvWFHistory.dvWFHistory.UseAt.DigitalSignature
            ' DvSingatureLog shows the same digital-signature history scoped to the user, with no
            ' special view mode and no file selected.
            DvSingatureLog.ControlHistoryFor = dvWFHistory.dvWFHistory.HistoryFor.User
            DvSingatureLog.LogViewMode = dvWFHistory.ViewMode.None
            DvSingatureLog.FileID = ""
        Catch ex As Exception
            ' The full exception text, including its stack trace, is shown. Construction then
            ' continues, so the tree may be only partly localized and the history controls may be
            ' left unconfigured.
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is Nothing when the designer created no container-owned components, so the
        ' check avoids disposing a null container. It also runs only on explicit disposal, not
        ' from finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form must be disposed last so that its child controls are released after the
        ' designer container.
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' WithEvents lets Handles clauses on this manager and the bar controls below attach their
    ''' event handlers automatically.
    ''' </summary>
    Friend WithEvents bmGuard As DevExpress.XtraBars.BarManager
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl

End Class
