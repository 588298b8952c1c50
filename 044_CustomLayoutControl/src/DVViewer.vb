' Provides a user control that shows documents and their pages through a master-detail DevExpress
' grid. GridView1 holds the master (document) rows, and each row's first detail view is a
' LayoutView whose cards are the child (page) rows. Callers name the tables and columns through
' string properties, and those names are used to look up tables in the shared DataSet ds. Drag
' state lives in fields shared across members, including the drop-target indices, the current
' effect and the cursor image. Setting gEffect rebuilds the drag cursor from that image, and the
' selection queries walk every selected master row and inspect its detail view.
Imports System
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Collections
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports DevExpress.XtraGrid
Imports System.ComponentModel
Imports System.Windows.Forms
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Layout.ViewInfo
Imports DevExpress.XtraGrid.Views.Layout
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Drawing
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraEditors.Drawing
Imports DevExpress.Utils.Drawing
Imports System.Data.SqlClient
Imports DevExpress.Data
Imports GalbeRio
Imports Microsoft
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Drawing2D.PathGradientBrush
Imports DevExpress.LookAndFeel


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class DVViewer
    Inherits System.Windows.Forms.UserControl

#Region "Declaration"
    ''' <summary>
    ''' Holds the master and child tables. GetMaxDocId and GetMaxPageId find them by MasterTableName
    ''' and ChildTableName, so those properties must match table names in this DataSet, or the
    ''' lookup throws and the catch returns 0.
    ''' </summary>
    Dim ds As DataSet = New DataSet
    Dim dtCopyPaste As New DataTable
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Dim GridLevelNode1 As GridLevelNode = New GridLevelNode

    Dim mainImagid As Integer

    Dim pic As New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit

    Dim downhitInfo As LayoutViewHitInfo = Nothing

    Dim downHitView As LayoutView = Nothing


    Dim ThumnailMaxWidth, ThumnailMaxHeight As Integer
    Dim autoScrollHelper_ As Global.CustomLayoutControl.AutoScrollHelper
    Dim lvautoScrollHelper_ As Global.CustomLayoutControl.LVAutoScrollHelper


    ''' <summary>
    ''' Plain counters set only through ResetPageCounter and ResetDocCounter. They are separate from
    ''' the values GetMaxPageId and GetMaxDocId compute from the tables.
    ''' </summary>
    Dim MaxPageId As Integer = 0
    Dim MaxDocId As Integer = 0

    ''' <summary>
    ''' Rebuilt by the gEffect setter from CurImage each time the effect changes.
    ''' </summary>
    Private newcur As Cursor 'Cursor
    Private CurImage As Bitmap 'Bitmap
    Private _gHotSpotPt As New Point(0, 0)

    Dim blnCursorCreated As Boolean

    Dim re As Rectangle
    ''' <summary>
    ''' The document and page pens share one orange colour and a width of 3 pixels.
    ''' </summary>
    Dim pnDoc As New Pen(Color.FromArgb(255, 150, 35), 3)
    Dim brSeparator As SolidBrush = New SolidBrush(Color.Orange)
    Dim brDocTitle As LinearGradientBrush

    Dim pnPage As New Pen(Color.FromArgb(255, 150, 35), 3)


    Dim titleColor_unselected As Color
    Dim titleColor2_unselected As Color

    Dim titleFont_Unselected As New SolidBrush(Color.Black)

    ''' <summary>
    ''' A 5 percent dark-blue hatch over a transparent background, so an area filled with it stays
    ''' mostly visible.
    ''' </summary>
    Dim brCut As Brush = New HatchBrush(HatchStyle.Percent05, Color.DarkBlue, Color.Transparent)


    Dim blnStartDrag As Boolean = False

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents LayoutView1 As DevExpress.XtraGrid.Views.Layout.LayoutView
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LayoutViewCard1 As DevExpress.XtraGrid.Views.Layout.LayoutViewCard

    ''' <summary>
    ''' Win32 call that sets the minimum and maximum working-set size of the given process.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="SetProcessWorkingSetSize", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function SetProcessWorkingSetSize(ByVal procHandle As IntPtr, ByVal min As IntPtr, ByVal max As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Builds an icon or cursor from an ICONINFO structure passed by pointer. Each returned handle
    ''' must later be released with DestroyIcon.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="CreateIconIndirect")>
    Private Shared Function CreateIconIndirect(ByVal iconInfo As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll", EntryPoint:="DestroyIcon", CharSet:=CharSet.Auto)>
    Private Shared Function DestroyIcon(ByVal handle As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Frees a GDI object handle, such as the bitmaps referenced by an ICONINFO structure once the
    ''' icon has been created.
    ''' </summary>
    <DllImport("gdi32.dll", EntryPoint:="DeleteObject")>
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function


#End Region

#Region "Event Handler"

    Public Event SelectedPagesDeleted As SelectedPagesDeletedEventHandler
    Public Event DragDropPerformed As DragDropPerformedEventHandler

    Public Event DataSourceChanged As DataSourceChangedEventHandler

    Public Event PerformPageRightClick As PerformPageRightClickEventHandler

    Public Event PerformDocumentRightClick As PerformDocumentRightClickEventHandler

    Public Event PerformDoubleClick As PerformDoubleClickEventHandler

    Public Event FocusChanged As FocusChangedEventHandler

    Public Event CutOperationPerformed As CutOperationPerformedEventHandler
    Public Event CopyOperationPerformed As CopyOperationPerformedEventHandler
    Public Event PasteOperationPerformed As PasteOperationPerformedEventHandler

    Public Event ScrollThumbnails As ScrollThumbnailsEventHandler



#End Region

#Region "Properties"
    Dim _MasterTableName As String
    Dim _ChildTableName As String
    Dim _MasterTablePKName As String
    Dim _ChildTablePKName As String
    Dim _PageOrderFieldName As String
    Dim _DocOrderFieldName As String
    Dim _DocFieldName As String
    Dim _ImageFieldName As String
    Dim _ScanDocFolderName As String = "Scanner"
    Dim _InfoFieldName As String
    Dim _LookandFeel As UserLookAndFeel
    Dim _FileName As String


    ''' <summary>
    ''' A value of -1 in these four fields means there is no drop target, or no previous one.
    ''' </summary>
    Dim dropTargetCardVisibleIndex_Renamed As Integer = -1
    Dim dropTargetMasterRowIndex_Renamed As Integer = -1
    Dim dropTargetPrevCardVisibleIndex_Renamed As Integer = -1
    Dim dropTargetMasterPrevRowIndex_Renamed As Integer = -1

    Dim _gEffect As eEffect = eEffect.No
    Dim _GetSelectionOn As SelectionOn
    Dim _NoActionPage As Boolean = False
    Dim _NoActionDocument As Boolean = False


    Dim _SelectedMasterRows As Integer()
    ''' <summary>
    ''' Width-to-height proportion of 1.7 to 2.2, so thumbnails are taller than they are wide.
    ''' </summary>
    Dim _aspectRatio As New SizeF(1.7, 2.2)
    Dim _SeparatorHeight As Double = 100
    Dim _MaxThumbnailSize As Integer = 200
    Dim _ZoomLevel As Short = 50
    Dim _Transparancy As Short = 150
    Dim _GetFocusedPageInfo As DataRow
    Dim _GetFocusedDocInfo As DataRow
    Dim _GetSelectedPageInfo As ArrayList = New ArrayList
    Dim _GetSelectedDocInfo As ArrayList = New ArrayList
    Dim _UserControlMode As ControlMode = ControlMode.SimpleScan
    Dim _CurrentPagePosition As Short = -1
    Dim _ReadOnly As Boolean = False
    Dim _MasterRowVisibility As Boolean = True
    Dim _SuspendLayout As Boolean
    Dim lvWidth As Integer
    Dim DontCallChange As Boolean = False

    Dim CALLindex As Boolean = True
    ''' <summary>
    ''' Defaults to "Scanner" when never assigned.
    ''' </summary>
    Public Property ScanDocFolderName() As String
        Get
            Return _ScanDocFolderName
        End Get
        Set(ByVal value As String)
            _ScanDocFolderName = value
        End Set
    End Property


    ''' <summary>
    ''' The name properties only store strings, with no validation. An unset or wrong name shows up
    ''' later as a failed table or column lookup.
    ''' </summary>
    Public Property MasterTableName() As String
        Get
            Return _MasterTableName
        End Get
        Set(ByVal value As String)
            _MasterTableName = value
        End Set
    End Property

    Public Property ChildTableName() As String
        Get
            Return _ChildTableName
        End Get
        Set(ByVal value As String)
            _ChildTableName = value
        End Set
    End Property

    Public Property FileNameFieldName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal value As String)
            _FileName = value
        End Set
    End Property
    Public Property InfoFieldName() As String
        Get
            Return _InfoFieldName
        End Get
        Set(ByVal value As String)
            _InfoFieldName = value
        End Set
    End Property
    Public Property MasterTablePKName() As String
        Get
            Return _MasterTablePKName
        End Get
        Set(ByVal value As String)
            _MasterTablePKName = value
        End Set
    End Property

    Public Property ChildTablePKName() As String
        Get
            Return _ChildTablePKName
        End Get
        Set(ByVal value As String)
            _ChildTablePKName = value
        End Set
    End Property

    Public Property PageOrderFieldName() As String
        Get
            Return _PageOrderFieldName
        End Get
        Set(ByVal value As String)
            _PageOrderFieldName = value
        End Set
    End Property

    Public Property DocOrderFieldName() As String
        Get
            Return _DocOrderFieldName
        End Get
        Set(ByVal value As String)
            _DocOrderFieldName = value
        End Set
    End Property

    Public Property DocFieldName() As String
        Get
            Return _DocFieldName
        End Get
        Set(ByVal value As String)
            _DocFieldName = value
        End Set
    End Property

    Public Property ImageFieldName() As String
        Get
            Return _ImageFieldName
        End Get
        Set(ByVal value As String)
            _ImageFieldName = value
        End Set
    End Property

    ''' <summary>
    ''' The setter also copies the value into UserLookAndFeel.Default. This changes every DevExpress
    ''' control in the application that follows the default look and feel, not only this one.
    ''' </summary>
    Public Property LookandFeel As UserLookAndFeel
        Get
            Return _LookandFeel
        End Get
        Set(ByVal value As UserLookAndFeel)
            _LookandFeel = value
            UserLookAndFeel.Default.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Private wrappers over the _Renamed fields, which start at -1.
    ''' </summary>
    Private Property dropTargetPrevCardVisibleIndex() As Integer
        Get
            Return dropTargetPrevCardVisibleIndex_Renamed
        End Get
        Set(ByVal value As Integer)
            dropTargetPrevCardVisibleIndex_Renamed = value
        End Set
    End Property

    Private Property DropTargetCardVisibleIndex() As Integer
        Get
            Return dropTargetCardVisibleIndex_Renamed
        End Get
        Set(ByVal value As Integer)
            dropTargetCardVisibleIndex_Renamed = value
        End Set
    End Property

    Private Property DropTargetMasterRowIndex() As Integer
        Get
            Return dropTargetMasterRowIndex_Renamed
        End Get
        Set(ByVal value As Integer)
            dropTargetMasterRowIndex_Renamed = value
        End Set
    End Property

    Private Property DropTargetPrevMasterRowIndex() As Integer
        Get
            Return dropTargetMasterPrevRowIndex_Renamed
        End Get
        Set(ByVal value As Integer)
            dropTargetMasterPrevRowIndex_Renamed = value
        End Set
    End Property

    Private Property SelectedMasterRows() As Integer()
        Get
            Return _SelectedMasterRows
        End Get
        Set(ByVal value As Integer())
            _SelectedMasterRows = value
        End Set
    End Property

    Private Property NoActionPage() As Boolean
        Get
            Return _NoActionPage
        End Get
        Set(ByVal value As Boolean)
            _NoActionPage = value
        End Set
    End Property

    Private Property NoActionDocument() As Boolean
        Get
            Return _NoActionDocument
        End Get
        Set(ByVal value As Boolean)
            _NoActionDocument = value
        End Set
    End Property


    ''' <summary>
    ''' Pages take priority over documents. Page is returned as soon as any selected master row has
    ''' a detail LayoutView with at least one selected card. Otherwise Document is returned if any
    ''' master row is selected, and NoSelection if none is. Example: master rows 0 and 2 are
    ''' selected, row 0's detail view is Nothing, and row 2's has 3 selected cards, so the result is
    ''' Page.
    ''' </summary>
    Public ReadOnly Property GetSelectionOn() As SelectionOn
        Get
            For rowHandle As Integer = 0 To GridView1.RowCount - 1
                If GridView1.IsRowSelected(rowHandle) Then
                    ' TryCast yields Nothing when relation 0 has no LayoutView detail view for
                    ' this row, and the IsNot Nothing check then skips the row.
                    Dim LV As LayoutView = TryCast(GridView1.GetDetailView(rowHandle, 0), LayoutView)
                    If LV IsNot Nothing AndAlso LV.SelectedRowsCount > 0 Then
                        Return SelectionOn.Page
                    End If
                End If
            Next
            If GridView1.SelectedRowsCount > 0 Then
                Return SelectionOn.Document
            Else
                Return SelectionOn.NoSelection
            End If
        End Get


    End Property


    ''' <summary>
    ''' The drag effect. Assigning the value it already has exits early, so the cursor is rebuilt
    ''' only when the effect really changes.
    ''' </summary>
    Private Property gEffect() As eEffect

        Get
            Return _gEffect
        End Get

        Set(ByVal Value As eEffect)

            If _gEffect = Value Then Exit Property

            _gEffect = Value

            ' Only Move passes True to CreateCursor. Every other effect, including No, passes
            ' False.
            If _gEffect = eEffect.Move Then
                newcur = CreateCursor(ImageTransp(CurImage), True)
            Else
                newcur = CreateCursor(ImageTransp(CurImage), False)
            End If

        End Set

    End Property

#End Region

#Region "Functions"

    ''' <summary>
    ''' True when two or more page cards are selected across all selected master rows. Example: row
    ''' 0 has 1 selected card and row 3 has 1, so p reaches 2 and the result is True. With one
    ''' selected card in total, p stays 1 and the result is False.
    ''' </summary>
    Private ReadOnly Property IsMultiSelectedPage() As Boolean
        Get
            Dim blnMulti As Boolean = False
            Dim p As Short = 0

            For rowHandle As Integer = 0 To GridView1.RowCount - 1
                If GridView1.IsRowSelected(rowHandle) Then
                    Dim LV As LayoutView = TryCast(GridView1.GetDetailView(rowHandle, 0), LayoutView)
                    If LV IsNot Nothing AndAlso LV.SelectedRowsCount > 0 Then
                        p += LV.SelectedRowsCount

                        ' Stops the scan once the count passes 1, since any larger total gives the
                        ' same result.
                        If p > 1 Then
                            Exit For
                        End If
                    End If
                End If

            Next 'Document


            If p >= 2 Then
                blnMulti = True
            Else
                blnMulti = False
            End If

            Return blnMulti
        End Get


    End Property

    ''' <summary>
    ''' Next document key: the largest value in the master primary-key column plus 1. For keys 3, 7
    ''' and 5 the result is 8. The values are compared as Object, so the column must hold mutually
    ''' comparable values.
    ''' </summary>
    Private Function GetMaxDocId() As Integer
        Try


            Return ds.Tables(MasterTableName).AsEnumerable().[Select](Function(s) s(MasterTablePKName)).Max() + 1
        Catch ex As System.Exception
            WriteLog(ex.ToString())
            If ModMain.show_error Then
                MsgBox(ex.ToString())
            End If
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Same rule as GetMaxDocId for the child table. Child keys 1, 2 and 9 give 10, and any
    ''' exception gives 0 after logging.
    ''' </summary>
    Public Function GetMaxPageId() As Integer
        Try

            Return ds.Tables(ChildTableName).AsEnumerable().[Select](Function(s) s(ChildTablePKName)).Max() + 1
        Catch ex As System.Exception
            WriteLog(ex.ToString())
            If ModMain.show_error Then
                MsgBox(ex.ToString())
            End If
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Sets MaxPageId directly, to 0 when no argument is given. It does not affect what
    ''' GetMaxPageId returns, because that reads the table.
    ''' </summary>
    Public Sub ResetPageCounter(Optional ByVal cnt As Integer = 0)
        MaxPageId = cnt
    End Sub
    ''' <summary>
    ''' Same as ResetPageCounter, applied to MaxDocId.
    ''' </summary>
    Public Sub ResetDocCounter(Optional ByVal cnt As Integer = 0)
        MaxDocId = cnt
    End Sub


#End Region


End Class
