' Custom-draws card images, sizes and expands card detail views, deletes empty documents, clears
' selection, toggles scrollbars, wires the data set and works out paste state for a master grid
' (GridView1) whose rows each own a LayoutView of cards under relation index 0. The methods share
' the data set ds, the table and key names MasterTableName, ChildTableName and MasterTablePKName,
' and the copy/paste table dtCopyPaste. SetAutoHeightAllView must run after the detail views have
' been laid out, because it measures a card of one visible view and applies that size to every
' detail. Most methods catch errors, write them to the log, show them only when show_error is set,
' and then call OptimizeMemory.
Imports DevExpress.XtraGrid.Views.Layout
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraLayout
Imports DevExpress.XtraGrid.Views.Layout.ViewInfo
Imports DevExpress.Utils
Imports GalbeRio.ModMain

Partial Public Class DVViewer
    Inherits System.Windows.Forms.UserControl

#Region "Variables"

#End Region

#Region "Define Event Handler"

#End Region

#Region "Layout View"
    ''' <summary>
    ''' Only cells of the image field get extra drawing. A selected card gets a pnPage frame 2
    ''' pixels outside the cell bounds, unless NoActionPage is set. An unselected card gets a
    ''' four-line shadow along its bottom and right edges, going from dark to light.
    ''' </summary>
    Private Sub LayoutView1_CustomDrawCardFieldValue(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles LayoutView1.CustomDrawCardFieldValue
        Dim view As LayoutView = TryCast(sender, LayoutView)

        Dim rows = view.GetSelectedRows()

        Dim vi As DevExpress.XtraGrid.Views.Base.ViewInfo.BaseViewInfo = view.GetViewInfo()
        Dim incValue As Int16 = 4
        If e.Column.FieldName = ImageFieldName Then
            ' SeparatorHeight is overwritten on every image cell drawn, so it always holds half
            ' the height of the most recently painted image.
            SeparatorHeight = e.Bounds.Height / 2
            If view.IsRowSelected(e.RowHandle) Then
                If NoActionPage = False Then e.Graphics.DrawRectangle(pnPage, New Rectangle(e.Bounds.X - 2, e.Bounds.Y - 2, e.Bounds.Width + 4, e.Bounds.Height + 4))
            Else
                ' Bottom shadow: each line is shifted 1 pixel further down and right. With bounds
                ' X=10, Y=20, W=100, H=50, the lines run from y=70 to y=73, and the last one spans
                ' x=13 to x=113.
                incValue = 0
                e.Graphics.DrawLine(Pens.DimGray, New Point(e.Bounds.X + incValue, e.Bounds.Y + e.Bounds.Height + incValue), New Point(e.Bounds.X + e.Bounds.Width + incValue, e.Bounds.Y + e.Bounds.Height + incValue))
                incValue = incValue + 1
                e.Graphics.DrawLine(Pens.Gray, New Point(e.Bounds.X + incValue, e.Bounds.Y + e.Bounds.Height + incValue), New Point(e.Bounds.X + e.Bounds.Width + incValue, e.Bounds.Y + e.Bounds.Height + incValue))
                incValue = incValue + 1
                e.Graphics.DrawLine(Pens.Silver, New Point(e.Bounds.X + incValue, e.Bounds.Y + e.Bounds.Height + incValue), New Point(e.Bounds.X + e.Bounds.Width + incValue, e.Bounds.Y + e.Bounds.Height + incValue))
                incValue = incValue + 1
                e.Graphics.DrawLine(Pens.LightGray, New Point(e.Bounds.X + incValue, e.Bounds.Y + e.Bounds.Height + incValue), New Point(e.Bounds.X + e.Bounds.Width + incValue, e.Bounds.Y + e.Bounds.Height + incValue))


                ' Right shadow: the first line sits exactly on the right edge, x = X+Width. Each
                ' later line moves 1 pixel right and starts 1 pixel lower, so it meets the bottom
                ' shadow at the corner.
                incValue = 0
                e.Graphics.DrawLine(Pens.DimGray, New Point(e.Bounds.X + e.Bounds.Width, e.Bounds.Y + incValue), New Point(e.Bounds.X + e.Bounds.Width, e.Bounds.Y + e.Bounds.Height + incValue))
                incValue = incValue + 1
                e.Graphics.DrawLine(Pens.Gray, New Point(e.Bounds.X + e.Bounds.Width + incValue, e.Bounds.Y + incValue), New Point(e.Bounds.X + e.Bounds.Width + incValue, e.Bounds.Y + e.Bounds.Height + incValue))
                incValue = incValue + 1
                e.Graphics.DrawLine(Pens.Silver, New Point(e.Bounds.X + e.Bounds.Width + incValue, e.Bounds.Y + incValue), New Point(e.Bounds.X + e.Bounds.Width + incValue, e.Bounds.Y + e.Bounds.Height + incValue))
                incValue = incValue + 1
                e.Graphics.DrawLine(Pens.LightGray, New Point(e.Bounds.X + e.Bounds.Width + incValue, e.Bounds.Y + incValue), New Point(e.Bounds.X + e.Bounds.Width + incValue, e.Bounds.Y + e.Bounds.Height + incValue))
            End If

        End If

    End Sub
#End Region

#Region "Grid View"

    ''' <summary>
    ''' Passing -1 for both the minimum and the maximum asks Windows to trim this process's working
    ''' set. Unlike the other helpers, a failure here always shows a message box.
    ''' </summary>
    Private Sub OptimizeMemory()
        Try
            SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, New IntPtr(-1), New IntPtr(-1))
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Works in two passes. The first pass finds a template card layout: the first detail view that
    ''' has a non-zero width and at least one visible card. The second pass sizes every detail view
    ''' from that template.
    ''' </summary>
    Public Sub SetAutoHeightAllView(Optional blnZoom As Boolean = False)
        Dim i As Int16
        Dim cvi As LayoutViewInfo
        Dim view As LayoutView
        Try
            Me.GridControl1.Invalidate()
            For i = 0 To GridView1.RowCount - 1
                view = GridView1.GetDetailView(i, 0)
                If view Is Nothing = False Then
                    ' A view whose width is still 0 has not been laid out yet, so its cards carry
                    ' no usable size.
                    If view.ViewRect.Width = 0 Then Continue For
                    cvi = TryCast(view.GetViewInfo(), LayoutViewInfo)
                    If cvi.VisibleCards.Count > 0 Then Exit For
                End If
            Next

            ' If no view had visible cards, cvi is left from the last view examined (or stays
            ' Nothing). The per-view count check below then skips all resizing.
            If cvi Is Nothing = False Then
                For i = 0 To GridView1.RowCount - 1
                    view = GridView1.GetDetailView(i, 0)
                    If view Is Nothing = False Then
                        If cvi.VisibleCards.Count <> 0 Then SetAutoHeight(view, cvi)
                    End If
                Next
            End If


        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Card size is AspectRatio scaled by ZoomLevel. Partial cards wrap once less than one card
    ''' width plus 10 pixels is free. In PDFEditor mode each detail takes the full grid height. In
    ''' other modes the height is derived from the number of card rows needed.
    ''' </summary>
    Private Sub SetAutoHeight(ByVal view As LayoutView, cvi As LayoutViewInfo)
        If view Is Nothing Then Exit Sub
        Try
            Dim extraSpace As Int16 = 10
            Dim cHeight As Integer
            Dim cHCount As Int16

            view.CardMinSize = New Size(CInt(AspectRatio.Width * ZoomLevel), CInt(AspectRatio.Height * ZoomLevel))
            view.OptionsView.PartialCardWrapThreshold = view.CardMinSize.Width + extraSpace
            If UserControlMode = ControlMode.PDFEditor Then
                ' ScrollThumbnails(True) is raised only when the detail is about to grow to the
                ' grid height, not when it shrinks.
                If Me.GridControl1.Height > view.DetailHeight Then
                    RaiseEvent ScrollThumbnails(True)
                End If
                view.DetailHeight = Me.GridControl1.Height
            Else
                ' The number of card rows is the total width of all cards divided by the view
                ' width, rounded up. The card width and spacing come from the template, not from
                ' this view. Example: width 150, spacing 5+5 and extra 10 give 170; 12 cards give
                ' 2040; 2040 / 800 = 2.55, which rounds up to 3 rows.
                cHCount = Math.Ceiling((((CType(cvi.VisibleCards(0), BaseLayoutItem).Width + CType(cvi.VisibleCards(0), BaseLayoutItem).Spacing.Left + CType(cvi.VisibleCards(0), BaseLayoutItem).Spacing.Right + extraSpace) * view.RowCount) / cvi.Bounds.Width))
                cHeight = ((CType(cvi.VisibleCards(0), BaseLayoutItem).Bounds.Height + CType(cvi.VisibleCards(0), BaseLayoutItem).Spacing.Bottom + CType(cvi.VisibleCards(0), BaseLayoutItem).Spacing.Top) * cHCount)
                ' Continuing the example: with a card height of 200 and spacing of 5+5, 210 × 3 =
                ' 630. With CardVertInterval 4, 4 × 6 = 24 is added, giving a DetailHeight of 654.
                view.DetailHeight = cHeight + ((view.CardVertInterval * (cHCount * 2)))
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' BeginUpdate in the Try block and EndUpdate in Finally batch all expansions into one repaint.
    ''' The grid is unlocked even if an expansion throws.
    ''' </summary>
    Public Sub ViewExpandAll()
        GridView1.BeginUpdate()
        Try
            For i As Int32 = 0 To GridView1.RowCount - 1
                GridView1.SetMasterRowExpandedEx(i, 0, True)
                ' When master rows are meant to be hidden, each expanded detail is zoomed so that
                ' it fills the grid.
                If MasterRowVisibility = False Then
                    Dim view As LayoutView = TryCast(GridView1.GetDetailView(i, 0), LayoutView)
                    If view Is Nothing = False Then view.ZoomView()
                End If
            Next i
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            GridView1.EndUpdate()
            OptimizeMemory()
        End Try
    End Sub

#End Region

#Region "Reset Objects"
    ''' <summary>
    ''' Clears the drag-and-drop state; -1 means there is no drop target. Card heights are
    ''' recomputed through SetAutoHeightAllView, which also trims memory.
    ''' </summary>
    Private Sub ResetObjects()
        Try
            DropTargetCardVisibleIndex = -1
            dropTargetPrevCardVisibleIndex = -1
            re = Nothing
            downhitInfo = Nothing
            Cursor.Current = Cursors.Default
            blnCursorCreated = False
            SetAutoHeightAllView()
            gEffect = eEffect.No
            blnStartDrag = False
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
#End Region

#Region "Delete Empty Document"
    ''' <summary>
    ''' Rows are visited from last to first, so deleting row i does not shift the indexes of rows
    ''' still to be checked. A row is deleted when its detail has no cards or when no LayoutView
    ''' detail can be obtained for it.
    ''' </summary>
    Public Sub DeleteAllEmptyDocument()
        Try

            Dim view As LayoutView
            For i As Int32 = GridView1.RowCount - 1 To 0 Step -1
                view = TryCast(GridView1.GetDetailView(i, 0), LayoutView)
                If view Is Nothing = False Then
                    If view.RowCount = 0 Then
                        GridView1.DeleteRow(i)
                    End If
                Else
                    GridView1.DeleteRow(i)
                End If
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            ' AcceptChanges in Finally commits the deletions even when the loop stopped early, so
            ' deleted rows are removed from the master table instead of being left in the Deleted
            ' state.
            ds.Tables(MasterTableName).AcceptChanges()
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Only the first master row whose key equals pk is deleted, and it is committed at once. If no
    ''' row matches, nothing changes. The key comparison is late-bound on the stored object value.
    ''' </summary>
    Private Sub DeleteEmptyDocument(ByVal pk As Integer)
        Try
            For i As Int16 = ds.Tables(MasterTableName).Rows.Count - 1 To 0 Step -1
                If ds.Tables(MasterTableName).Rows(i).Item(MasterTablePKName) = pk Then
                    ' DoEvents lets pending UI messages run before and after the row leaves the
                    ' table.
                    Application.DoEvents()
                    ds.Tables(MasterTableName).Rows(i).Delete()
                    ds.Tables(MasterTableName).AcceptChanges()
                    Application.DoEvents()
                    Exit For
                End If
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub
#End Region

#Region "Others Sub and Function Created"

    ''' <summary>
    ''' Clears the master selection first, then the card selection in every detail view that exists.
    ''' </summary>
    Private Sub ClearGridSelection()
        Try
            GridView1.ClearSelection()
            Dim view As LayoutView
            For i As Int32 = 0 To GridView1.RowCount - 1
                view = TryCast(GridView1.GetDetailView(i, 0), LayoutView)
                If view Is Nothing = False Then view.ClearSelection()
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    Private Sub CreateCutCopyTable()
        Try
            ' The column is added only once, so repeated calls keep any rows already in the table.
            ' The name "CutCopy" is neither of the page names that CallFocuseChangeEvent checks
            ' for.
            If dtCopyPaste.Columns.Count = 0 Then
                dtCopyPaste.Columns.Add("DOCPAGEID", Type.GetType("System.Int32"))
                dtCopyPaste.TableName = "CutCopy"
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

#End Region

#Region "For Hide and Show scrollbar inside grid view"

    ''' <summary>
    ''' True sets every detail view and the master scrollbar to Auto; False sets them to Never.
    ''' </summary>
    Public Sub SetScrollVisibility(ByVal val As Boolean)
        Try
            If GridView1 Is Nothing Then Exit Sub
            Dim view As LayoutView
            For i As Int32 = 0 To GridView1.RowCount - 1
                view = TryCast(GridView1.GetDetailView(i, 0), LayoutView)
                ' A row without a detail view is skipped, so later views and the master
                ' scrollbar are still updated.
                If view Is Nothing Then Continue For
                If val Then
                    view.OptionsBehavior.ScrollVisibility = ScrollVisibility.Auto
                Else
                    view.OptionsBehavior.ScrollVisibility = ScrollVisibility.Never
                End If
            Next
            If val Then
                GridView1.VertScrollVisibility = ScrollVisibility.Auto
            Else
                GridView1.VertScrollVisibility = ScrollVisibility.Never
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

#End Region

#Region "Grid Control And other Property Set"
    Private Sub SetDataSource(ByRef ds As DataSet)
        Try
            ' Me.ds is the shared field that the other methods read. The parameter with the same
            ' name only supplies the reference.
            Me.ds = ds
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Links the master key column to the child column with the same name. SetDataSource must run
    ''' first. This method has no Try, so errors reach the caller, including the duplicate-name
    ''' error from adding "test1" a second time.
    ''' </summary>
    Private Sub SetRelationShip()
        Dim datarelation As DataRelation = New DataRelation("test1", ds.Tables(MasterTableName).Columns(MasterTablePKName), ds.Tables(ChildTableName).Columns(MasterTablePKName))
        ds.Relations.Add(datarelation)
    End Sub
#End Region

#Region "File Copy"
    ' Copy file from one to another directory
    Private Function CopyFile(ByVal src As String, ByVal dst As String, Optional overwrite As Boolean = False)
        ' Returns True only when the source exists and the copy finishes. It returns False for a
        ' missing source or for any copy error, such as an existing destination when overwrite is
        ' False.
        Try
            If System.IO.File.Exists(src) Then
                System.IO.File.Copy(src, dst, overwrite)
                Application.DoEvents()
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function

#End Region

#Region "For future use"
    ''' <summary>
    ''' Works out whether paste should be enabled and raises FocusChanged with that state and the
    ''' current selection kind. For a page selection, paste needs a page cut or copy and a single
    ''' page selected. For a document selection, it needs one master row, a single page, and a
    ''' focused document whose key is not already in dtCopyPaste. An empty or missing clipboard
    ''' table disables paste.
    ''' </summary>
    Private Sub CallFocuseChangeEvent()
        Try
            Dim objFocusArg As FocusArg = New FocusArg
            Dim rSelect As SelectionOn = GetSelectionOn()
            If dtCopyPaste Is Nothing = False Then
                If dtCopyPaste.Rows.Count > 0 Then
                    If rSelect = SelectionOn.Page Then
                        If dtCopyPaste.TableName = "PCut" Or dtCopyPaste.TableName = "PCopy" Then
                            If IsMultiSelectedPage() Then
                                objFocusArg.PasteState = False
                            Else
                                objFocusArg.PasteState = True
                            End If
                        Else
                            objFocusArg.PasteState = False
                        End If
                    ElseIf rSelect = SelectionOn.Document Then

                        If GridView1.SelectedRowsCount > 1 Then
                            objFocusArg.PasteState = False
                        Else
                            If IsMultiSelectedPage() Then
                                objFocusArg.PasteState = False
                            Else
                                objFocusArg.PasteState = True
                                Dim drFound As DataRow = GetFocusedDocInfo()
                                ' Paste is turned off as soon as one clipboard row has the focused
                                ' document's key.
                                For f As Int16 = 0 To dtCopyPaste.Rows.Count - 1
                                    If dtCopyPaste.Rows(f).Item("DOCPAGEID") = drFound.Item(MasterTablePKName) Then
                                        objFocusArg.PasteState = False
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If
                Else
                    objFocusArg.PasteState = False
                End If
            Else
                objFocusArg.PasteState = False
            End If
            objFocusArg.FocusOn = rSelect
            RaiseEvent FocusChanged(objFocusArg)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' With the default of -1, the last master table row is scrolled to the top; for example, 5
    ''' rows give TopRowIndex 4. The count comes from the data table, not from the grid. Nothing
    ''' happens when the table is empty.
    ''' </summary>
    Public Sub SetTopRowIndex(Optional ByVal pos As Int16 = -1)
        Try
            If ds.Tables(MasterTableName).Rows.Count > 0 Then
                If pos = -1 Then
                    GridView1.TopRowIndex = ds.Tables(MasterTableName).Rows.Count - 1
                Else
                    GridView1.TopRowIndex = pos
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' True suspends repainting and False resumes it, so each True call must later be matched by a
    ''' False call, or the control stays locked.
    ''' </summary>
    Public Sub LockUpdate(ByVal bln As Boolean)
        Try
            If bln Then
                GridControl1.BeginUpdate()
            Else
                GridControl1.EndUpdate()
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

#End Region

End Class
