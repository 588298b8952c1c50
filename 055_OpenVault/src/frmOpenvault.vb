' Declares the state of a DevExpress XtraForm: tree list nodes and columns, search editors and
' panels, a content-search grid, and the strings, data tables and Boolean flags that the form's
' methods share.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports System.Drawing
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraBars
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO.Directory
Imports System.IO.Path
Imports System.IO
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports System.Math
Imports System.Collections


Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' Subscribers must match the NewCabinetFolderEventHandler delegate signature, and raising the
    ''' event calls each subscriber in turn.
    ''' </summary>
    Public Event NewCabinetFolder As NewCabinetFolderEventHandler
    ''' <summary>
    ''' Both strings are Public and start as Nothing, not an empty string, so readers must check for
    ''' Nothing before using string members.
    ''' </summary>
    Public FolderSearch, strfilename_mru As String

    Public Node, node1 As DevExpress.XtraTreeList.Nodes.TreeListNode

    Public DefaultLocation As String                                'To set the Default location.
    Public LastID As String                                         'To store the last id.

    ''' <summary>
    ''' Because the field is WithEvents, any Handles clause on it follows whatever item is currently
    ''' assigned, so assigning a new item moves those handlers to it.
    ''' </summary>
    Dim WithEvents FavItem As DevExpress.XtraBars.BarButtonItem     'Favourites popup ENtry line.
    Dim strMaxTag As String
    Dim StrFilterExt As String
    Dim strItemSelected As String

    Dim myNode As DevExpress.XtraTreeList.Nodes.TreeListNode        'Holds the treelist nodes.

    Dim opnlocation As Point                                        'Holds the window location.
    Dim m_SortingColumn As ColumnHeader
    Dim strOpenFor As String
    Public strFileName As String

    ''' <summary>
    ''' Starts False until code sets it.
    ''' </summary>
    Dim blnMultiple As Boolean                                  ' Boolean flag

    Dim strOutlookFilter As String                              'Holds Outlook Filter values for Reminders.
    Dim itemToRemove As NavBarItem
    Dim nbarSelectedLink As NavBarItemLink
    Dim ndSelected As Nodes.TreeListNode


    Dim strFileIdSelected As String

    ''' <summary>
    ''' Being WithEvents, Handles clauses can bind to this list's events, and it is reachable from
    ''' outside the form because it is Public.
    ''' </summary>
    Public WithEvents imgMainList As System.Windows.Forms.ImageList

    ''' <summary>
    ''' Friend limits these controls to code in the same assembly.
    ''' </summary>
    Friend WithEvents SEID As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents OWRID As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents pnlSpaceser As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtFilter As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblFilter As DevExpress.XtraEditors.LabelControl
    Friend WithEvents mruSrchFldr As DevExpress.XtraEditors.MRUEdit
    ''' <summary>
    ''' Holds Nothing until a table is assigned, so reads before that fail.
    ''' </summary>
    Dim dtSearch As DataTable
    Friend WithEvents lblSearch As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnSearchOption As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents MruFilename As DevExpress.XtraEditors.MRUEdit
    Public mainNodeName As String
    Friend WithEvents pnlProfileSearch As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlContentSearch As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlProfileData As DevExpress.XtraEditors.PanelControl
    Friend WithEvents gdContentSearch As DevExpress.XtraGrid.GridControl
    ''' <summary>
    ''' These objects stay Nothing until assigned, and both flags start False.
    ''' </summary>
    Dim dssavesearch As DataSet
    Dim blnrefine As Boolean
    Dim blnedit As Boolean
    Dim dtProp As DataTable
    Private components As System.ComponentModel.IContainer
    Dim _SecurityID As String
    Dim _OwnerID As String
    ''' <summary>
    ''' Starts False.
    ''' </summary>
    Dim blntxteditvaluechanged As Boolean

End Class
