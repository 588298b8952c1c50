' Declares the state and control references for a form that combines a tree list of folders, a
' file list view, navigation-bar shortcuts and image lists. The constructor builds the controls
' through InitializeComponent, and Dispose releases the component container. The plain fields hold
' tree nodes, path strings, selection lists and keyboard flags that the form's other members
' share.
Imports System
Imports System.Data
Imports System.Drawing
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Runtime.Remoting
Imports System.Security.Permissions
Imports System.Management
Imports DevExpress.XtraTreeList.Nodes
Partial Public Class frmImport
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Windows Form Designer generated code "
    Dim Node As DevExpress.XtraTreeList.Nodes.TreeListNode
    Dim Node1 As DevExpress.XtraTreeList.Nodes.TreeListNode
    Dim Node2 As DevExpress.XtraTreeList.Nodes.TreeListNode
    Dim TempNode1 As DevExpress.XtraTreeList.Nodes.TreeListNode
    Dim ndMyComp As DevExpress.XtraTreeList.Nodes.TreeListNode
    Dim ndMyDoc As DevExpress.XtraTreeList.Nodes.TreeListNode
    Dim ndMyNetwork As DevExpress.XtraTreeList.Nodes.TreeListNode
    ''' <summary>
    ''' Both start at -1, which is outside any valid zero-based index.
    ''' </summary>
    Dim idx As Short = -1, _iconIndex As Integer = -1
    ''' <summary>
    ''' Only strnew is explicitly set to an empty string; the others start as Nothing, though VB's =
    ''' operator treats Nothing and "" as equal.
    ''' </summary>
    Dim strnamepath, strdfid, strdfname, strdrname As String, strnew As String = ""
    Dim blnfloppy, blnfocus As Boolean
    Public WithEvents imglstMain As System.Windows.Forms.ImageList
    Friend WithEvents pnlListbox As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblType As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents imgSpecialIcon16 As System.Windows.Forms.ImageList
    Friend WithEvents imgColMain_org As DevExpress.Utils.ImageCollection
    Friend WithEvents imgMainCol_used As DevExpress.Utils.ImageCollection
    Friend WithEvents ImageListIcons As System.Windows.Forms.ImageList
    Dim gridList As ArrayList
    Private m_SortingColumn As ColumnHeader
    Friend WithEvents FileListView As System.Windows.Forms.ListView

    Dim prvnode As TreeListNode = Nothing
    Public DefaultLocation As String
    ''' <summary>
    ''' "*.*" is the Windows wildcard that matches every file name.
    ''' </summary>
    Dim StrFilterExt As String = "*.*"
    ''' <summary>
    ''' The table and the list below are created with the form, so they exist before any method uses
    ''' them; dtRow is one shared row reference that starts as Nothing.
    ''' </summary>
    Dim dtTree As New DataTable
    Dim dtRow As DataRow
    Dim blnDelPress As Boolean = False
    Dim drvCurr As String
    Dim itemcol As New List(Of ListViewItem)
    ''' <summary>
    ''' Public fields like this one can be set or read by the code that creates the form, before or
    ''' after showing it.
    ''' </summary>
    Public FolderSelect As Boolean = False
    Public strNewDefaultLoc As String
    Dim ItemNo As Short = 0
    Dim PrevItemNo As Short = 0
    ''' <summary>
    ''' An untyped ArrayList, so items read from it must be cast back to their real type.
    ''' </summary>
    Dim arrSelectedItems As New ArrayList
    Dim blnCtrlKeyPresed As Boolean = False
    Dim blnNewFolderCreated As Boolean = False
    Dim blnShiftKeyPressed As Boolean = False
    Dim blnEditLable As Boolean = False
    Dim strNewFolderPath As String = ""

    ''' <summary>
    ''' InitializeComponent must run before any control field is used; until then those fields are
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only for an explicit Dispose call, when managed components may still
        ' be released; the base class is disposed in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, assigning a control to one connects that
    ''' control's events to any Handles handlers, and reassigning the field moves those connections
    ''' to the new control.
    ''' </summary>
    Friend WithEvents lvlLookIn As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents NavBarControl1 As DevExpress.XtraNavBar.NavBarControl
    Friend WithEvents navShortCut As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents navDesktop As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents navMyDoc As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents navMyComp As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents navNetwork As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents txtPath As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnUp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnList As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDetails As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents trvDir As DevExpress.XtraTreeList.TreeList
    Friend WithEvents btnNew As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lkupFileType As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents trvDrawCol As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents trvIdCol As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents trvName As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents trvDrid As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents DirectoryImageComboBox As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents imgMainList As System.Windows.Forms.ImageList
    Private strNewFolderName As String = ""
    Friend WithEvents ImgSmall As ImageList
#End Region

End Class
