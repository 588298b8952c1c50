' Declares the types the viewer exposes to callers, its event delegates and a Win32 icon
' structure, then handles row-snapped scrolling, resizing, disposal and the designer layout.
' InitializeComponent builds a master GridView whose rows are documents, each expanding through
' the "Level1" relation into a multi-row LayoutView of page cards with multi-select, no editing
' and hidden scroll bars. The scroll handler snaps only while CALLindex is True and blnStartDrag
' is False, two flags it shares with the rest of the class. The enums and delegates here type
' events such as DragDropPerformed and ScrollThumbnails.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Layout.Events
Imports DevExpress.XtraGrid.Views.Layout
Imports DevExpress.XtraGrid.Views.Layout.ViewInfo
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid
Imports System.Runtime.InteropServices
Imports DevExpress.Data
Imports GalbeRio

Partial Public Class DVViewer
    Inherits System.Windows.Forms.UserControl

#Region "Memeber and Properties"


    ''' <summary>
    ''' Payload of FocusChangedEventHandler: FocusOn tells whether a document, a page or nothing
    ''' holds the selection.
    ''' </summary>
    Public Class FocusArg
        Public FocusOn As SelectionOn
        Public PasteState As Boolean
    End Class

    Public Enum ActionViewMode As Integer
        PageView = 0
        ThumbnailView = 1
    End Enum

    ''' <summary>
    ''' PDFEditor is the mode that changes behaviour in the code shown: drops focus the last moved
    ''' page, Paint skips the document outline and cut overlay, and resizes recompute view heights.
    ''' </summary>
    Public Enum ControlMode As Integer
        SimpleScan = 0
        CaptureSuite = 1
        Assembly = 2
        PDFEditor = 3
    End Enum

    Public Enum CutCopyPasteOperationMode As Integer
        Cut = 0
        Copy = 1
    End Enum

    Public Enum MergeTo As Integer
        MovePrevious = 0
        MoveNext = 1
    End Enum

    Public Enum MoveTo As Integer
        MoveFirst = 0
        MoveLast = 1
        MovePrevious = 2
        MoveNext = 3
    End Enum

    Public Enum SelectionOn As Integer
        Document = 0
        Page = 1
        NoSelection = 2
    End Enum

    ''' <summary>
    ''' DragOver stores Move or No here alongside the DragDropEffects value it sets on the event.
    ''' </summary>
    Public Enum eEffect As Integer
        No = 0
        Move = 1
        Copy = 2
    End Enum

    Public Delegate Sub CopyOperationPerformedEventHandler(success As Boolean)
    Public Delegate Sub CutOperationPerformedEventHandler(success As Boolean)
    Public Delegate Sub DataSourceChangedEventHandler(e As ActionViewMode)
    ''' <summary>
    ''' DragDrop raises this with the sorted selected row handles of the last document it visited
    ''' and the insertion index it computed.
    ''' </summary>
    Public Delegate Sub DragDropPerformedEventHandler(SourcePageID As Integer(), DestPageID As Integer)
    Public Delegate Sub FocusChangedEventHandler(e As FocusArg)
    Public Delegate Sub PasteOperationPerformedEventHandler(updatedNewDocId As Integer)
    Public Delegate Sub PerformDocumentRightClickEventHandler(e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub PerformDoubleClickEventHandler(e As System.Data.DataRow)
    Public Delegate Sub PerformPageRightClickEventHandler(e As System.Windows.Forms.MouseEventArgs)
    ''' <summary>
    ''' blnScrollDown is True when the visible record index moved forward.
    ''' </summary>
    Public Delegate Sub ScrollThumbnailsEventHandler(blnScrollDown As Boolean)
    Public Delegate Sub SelectedPagesDeletedEventHandler(DeletedPageID As Integer())

#End Region

#Region " C O M M O N    D I A L O G Proxy p/invokes"

    ''' <summary>
    ''' Sequential layout keeps the declared field order so the structure marshals as the Win32
    ''' ICONINFO.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure IconInfo
        ''' <summary>
        ''' Per the Win32 structure, True marks an icon and False a cursor; the hotspot values
        ''' matter only for a cursor.
        ''' </summary>
        Public fIcon As Boolean
        Public xHotspot As Integer
        Public yHotspot As Integer
        Public hbmMask As IntPtr
        Public hbmColor As IntPtr
    End Structure

#Region "DragDrop PreSet"
#End Region

#End Region

#Region "Private Sub"
#Region "LayoutView1"
#End Region

#End Region

#Region "LayoutView1"

    ''' <summary>
    ''' Snaps each scroll to a whole row of cards. The row size is the number of leading visible
    ''' cards that share the first card's Y. With 4 cards per row, a scroll down from index 8
    ''' lands on 12, and a scroll up lands on 4.
    ''' </summary>
    Private Sub LayoutView1_VisibleRecordIndexChanged(sender As Object, e As LayoutViewVisibleRecordIndexChangedEventArgs) Handles LayoutView1.VisibleRecordIndexChanged
        Try
            ' No snapping while a drag is starting, so the view scrolls freely under the dragged
            ' pages.
            If blnStartDrag Then Return
            ' Only runs while CALLindex is True. Clearing it before setting VisibleRecordIndex
            ' makes the nested event raised by that assignment return at once instead of
            ' snapping again.
            If CALLindex = True Then
                CALLindex = False
                Dim view As LayoutView = CType(sender, LayoutView)
                Dim viewInfo As LayoutViewInfo = TryCast(view.GetViewInfo(), LayoutViewInfo)
                ' Counts the cards in the first visible row; it starts at 0 and is the step
                ' applied to the previous index.
                Dim count As Short
                Dim y = 0
                ' With no visible cards, count stays 0, so the index is put back to its
                ' previous value and ScrollThumbnails is still raised.
                If viewInfo.VisibleCards.Count > 0 Then
                    y = viewInfo.VisibleCards(0).Y
                End If
                ' Stops at the first card whose Y differs from the first card's, so a row of 4
                ' cards at Y=10 followed by one at Y=130 gives 4.
                For i As Integer = 0 To viewInfo.VisibleCards.Count - 1
                    If y <> viewInfo.VisibleCards(i).Y Then
                        Exit For
                    End If
                    count = count + 1
                Next
                ' Equal indexes fall to the Else branch and are reported as an upward scroll.
                If e.PrevVisibleRecordIndex < e.VisibleRecordIndex Then
                    view.VisibleRecordIndex = e.PrevVisibleRecordIndex + count
                    RaiseEvent ScrollThumbnails(True)
                Else
                    view.VisibleRecordIndex = e.PrevVisibleRecordIndex - count
                    RaiseEvent ScrollThumbnails(False)
                End If
                ' Re-armed only after the new index is set, so the next user scroll is snapped
                ' again.
                CALLindex = True
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub


#End Region

#Region "All other Private Sub"

    Private Sub DVViewer_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Only PDFEditor mode recomputes card heights on resize, passing False where the ZoomLevel
        ' setter passes True.
        If UserControlMode = ControlMode.PDFEditor Then
            SetAutoHeightAllView(False)
        End If
    End Sub

#End Region

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            ' components can be Nothing when the designer created no container components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base control is disposed even if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(DVViewer))
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        LayoutView1 = New LayoutView()
        GridControl1 = New GridControl()
        GridView1 = New GridView()
        LayoutViewCard1 = New LayoutViewCard()
        CType(LayoutView1, ComponentModel.ISupportInitialize).BeginInit()
        CType(GridControl1, ComponentModel.ISupportInitialize).BeginInit()
        CType(GridView1, ComponentModel.ISupportInitialize).BeginInit()
        CType(LayoutViewCard1, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' LayoutView1
        ' 
        LayoutView1.ActiveFilterEnabled = False
        LayoutView1.Appearance.Card.BackColor = CType(resources.GetObject("LayoutView1.Appearance.Card.BackColor"), Color)
        LayoutView1.Appearance.Card.ForeColor = CType(resources.GetObject("LayoutView1.Appearance.Card.ForeColor"), Color)
        LayoutView1.Appearance.Card.Options.UseBackColor = True
        LayoutView1.Appearance.Card.Options.UseForeColor = True
        LayoutView1.Appearance.CardCaption.BackColor = CType(resources.GetObject("LayoutView1.Appearance.CardCaption.BackColor"), Color)
        LayoutView1.Appearance.CardCaption.ForeColor = CType(resources.GetObject("LayoutView1.Appearance.CardCaption.ForeColor"), Color)
        LayoutView1.Appearance.CardCaption.Options.UseBackColor = True
        LayoutView1.Appearance.CardCaption.Options.UseForeColor = True
        LayoutView1.Appearance.CardCaption.Options.UseTextOptions = True
        LayoutView1.Appearance.CardCaption.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        LayoutView1.Appearance.FieldCaption.ForeColor = CType(resources.GetObject("LayoutView1.Appearance.FieldCaption.ForeColor"), Color)
        LayoutView1.Appearance.FieldCaption.Options.UseForeColor = True
        LayoutView1.Appearance.FocusedCardCaption.BackColor = CType(resources.GetObject("LayoutView1.Appearance.FocusedCardCaption.BackColor"), Color)
        LayoutView1.Appearance.FocusedCardCaption.ForeColor = CType(resources.GetObject("LayoutView1.Appearance.FocusedCardCaption.ForeColor"), Color)
        LayoutView1.Appearance.FocusedCardCaption.Options.UseBackColor = True
        LayoutView1.Appearance.FocusedCardCaption.Options.UseForeColor = True
        LayoutView1.Appearance.HideSelectionCardCaption.BackColor = CType(resources.GetObject("LayoutView1.Appearance.HideSelectionCardCaption.BackColor"), Color)
        LayoutView1.Appearance.HideSelectionCardCaption.ForeColor = CType(resources.GetObject("LayoutView1.Appearance.HideSelectionCardCaption.ForeColor"), Color)
        LayoutView1.Appearance.HideSelectionCardCaption.Options.UseBackColor = True
        LayoutView1.Appearance.HideSelectionCardCaption.Options.UseForeColor = True
        LayoutView1.Appearance.SelectedCardCaption.BackColor = CType(resources.GetObject("LayoutView1.Appearance.SelectedCardCaption.BackColor"), Color)
        LayoutView1.Appearance.SelectedCardCaption.ForeColor = CType(resources.GetObject("LayoutView1.Appearance.SelectedCardCaption.ForeColor"), Color)
        LayoutView1.Appearance.SelectedCardCaption.Options.UseBackColor = True
        LayoutView1.Appearance.SelectedCardCaption.Options.UseForeColor = True
        LayoutView1.Appearance.ViewCaption.ForeColor = CType(resources.GetObject("LayoutView1.Appearance.ViewCaption.ForeColor"), Color)
        LayoutView1.Appearance.ViewCaption.Options.UseForeColor = True
        LayoutView1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        LayoutView1.CardHorzInterval = 10
        LayoutView1.CardMinSize = New Size(85, 110)
        LayoutView1.CardVertInterval = 10
        LayoutView1.DetailAutoHeight = False
        LayoutView1.DetailHeight = 145
        LayoutView1.GridControl = GridControl1
        LayoutView1.Name = "LayoutView1"
        LayoutView1.OptionsBehavior.Editable = False
        LayoutView1.OptionsBehavior.ScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Never
        LayoutView1.OptionsCustomization.AllowSort = False
        LayoutView1.OptionsMultiRecordMode.MultiRowScrollBarOrientation = DevExpress.XtraGrid.Views.Layout.ScrollBarOrientation.Vertical
        LayoutView1.OptionsSelection.MultiSelect = True
        LayoutView1.OptionsView.AllowHotTrackFields = False
        LayoutView1.OptionsView.CardArrangeRule = DevExpress.XtraGrid.Views.Layout.LayoutCardArrangeRule.AllowPartialCards
        LayoutView1.OptionsView.ContentAlignment = ContentAlignment.TopLeft
        LayoutView1.OptionsView.PartialCardWrapThreshold = 100
        LayoutView1.OptionsView.ShowCardBorderIfCaptionHidden = False
        LayoutView1.OptionsView.ShowCardExpandButton = False
        LayoutView1.OptionsView.ShowCardFieldBorders = True
        LayoutView1.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        LayoutView1.OptionsView.ShowHeaderPanel = False
        LayoutView1.OptionsView.ViewMode = DevExpress.XtraGrid.Views.Layout.LayoutViewMode.MultiRow
        LayoutView1.PaintStyleName = "UltraFlat"
        LayoutView1.SynchronizeClones = False
        LayoutView1.TemplateCard = LayoutViewCard1
        ' 
        ' GridControl1
        ' 
        GridControl1.AllowDrop = True
        resources.ApplyResources(GridControl1, "GridControl1")
        GridLevelNode1.LevelTemplate = LayoutView1
        GridLevelNode1.RelationName = "Level1"
        GridControl1.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        GridControl1.LookAndFeel.UseDefaultLookAndFeel = False
        GridControl1.MainView = GridView1
        GridControl1.Name = "GridControl1"
        GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {GridView1, LayoutView1})
        ' 
        ' GridView1
        ' 
        GridView1.Appearance.RowSeparator.BackColor = CType(resources.GetObject("GridView1.Appearance.RowSeparator.BackColor"), Color)
        GridView1.Appearance.RowSeparator.Options.UseBackColor = True
        GridView1.DetailHeight = 200
        GridView1.FocusRectStyle = DrawFocusRectStyle.None
        GridView1.GridControl = GridControl1
        GridView1.GroupRowHeight = 1
        GridView1.LevelIndent = 0
        GridView1.Name = "GridView1"
        GridView1.OptionsBehavior.AllowIncrementalSearch = True
        GridView1.OptionsBehavior.Editable = False
        GridView1.OptionsDetail.AllowExpandEmptyDetails = True
        GridView1.OptionsDetail.ShowDetailTabs = False
        GridView1.OptionsSelection.EnableAppearanceFocusedCell = False
        GridView1.OptionsSelection.EnableAppearanceFocusedRow = False
        GridView1.OptionsSelection.EnableAppearanceHideSelection = False
        GridView1.OptionsSelection.MultiSelect = True
        GridView1.OptionsView.ShowColumnHeaders = False
        GridView1.OptionsView.ShowDetailButtons = False
        GridView1.OptionsView.ShowGroupPanel = False
        GridView1.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.False
        GridView1.OptionsView.ShowIndicator = False
        GridView1.RowHeight = 20
        GridView1.RowSeparatorHeight = 4
        GridView1.VertScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Never
        ' 
        ' LayoutViewCard1
        ' 
        resources.ApplyResources(LayoutViewCard1, "LayoutViewCard1")
        LayoutViewCard1.HeaderButtonsLocation = DevExpress.Utils.GroupElementLocation.AfterText
        LayoutViewCard1.Name = "LayoutViewCard1"
        LayoutViewCard1.OptionsItemText.TextToControlDistance = 5
        LayoutViewCard1.TextLocation = DevExpress.Utils.Locations.Bottom
        ' 
        ' DVViewer
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Dpi
        Controls.Add(GridControl1)
        Name = "DVViewer"
        CType(LayoutView1, ComponentModel.ISupportInitialize).EndInit()
        CType(GridControl1, ComponentModel.ISupportInitialize).EndInit()
        CType(GridView1, ComponentModel.ISupportInitialize).EndInit()
        CType(LayoutViewCard1, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub
End Class
