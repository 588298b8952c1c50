' Exposes the DVViewer control's settings and selection reports over a master grid of documents,
' where each expanded row holds a detail layout view that shows pages as cards, and handles
' dragging pages between those cards. DragOver hit-tests the pointer against the gaps around cards
' and stores the result in shared fields: the bar rectangle re, dropTargetPrevCardVisibleIndex,
' DropTargetCardVisibleIndex and DropTargetMasterRowIndex. It then invalidates the grid so that
' Paint draws the insertion bar. DragDrop relies on the fields the last DragOver left behind to
' give the moved pages fractional order values between their new neighbours. Paint also shades the
' detail views by master selection and marks documents that are pending a cut.
Imports DevExpress.XtraGrid.Views.Layout.ViewInfo
Imports DevExpress.XtraGrid.Views.Layout
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraEditors
Imports DevExpress.Utils.DragDrop
Imports DevExpress.XtraGrid.Views.Base
Imports GalbeRio.ModMain


Partial Public Class DVViewer
    Inherits System.Windows.Forms.UserControl

#Region "GlobalVariable"

#End Region

#Region "GlobalProperty"


#End Region

#Region "Public Property"

    Public Property CurrentPagePosition As Short
        Set(value As Short)
            _CurrentPagePosition = value
        End Set
        Get
            Return _CurrentPagePosition
        End Get
    End Property

    Public Property UserControlMode As ControlMode
        Get
            Return _UserControlMode
        End Get
        Set(value As ControlMode)
            _UserControlMode = value
        End Set
    End Property

    ''' <summary>
    ''' Returns -1 when the focused master row has no detail view yet, for example when it is
    ''' collapsed; otherwise it returns the number of page cards in that view.
    ''' </summary>
    Public ReadOnly Property GetFocusedDocumentPageCount As Short
        Get
            Dim dcView As LayoutView
            dcView = TryCast(GridView1.GetDetailView(GridView1.FocusedRowHandle, 0), LayoutView)
            If dcView Is Nothing Then Return -1
            Return CType(dcView.RowCount, Int16)

        End Get
    End Property

    Public Property GetFocusedPageInfo As DataRow
        Get
            Return _GetFocusedPageInfo
        End Get
        Set(value As DataRow)
            _GetFocusedPageInfo = value
        End Set
    End Property

    Public Property GetFocusedDocInfo As DataRow
        Get
            Return _GetFocusedDocInfo
        End Get
        Set(value As DataRow)
            _GetFocusedDocInfo = value
        End Set
    End Property


    Public Property AspectRatio As SizeF
        Get
            Return _aspectRatio
        End Get
        Set(value As SizeF)
            _aspectRatio = value
        End Set
    End Property

    Public Property SeparatorHeight As Double
        Get
            Return _SeparatorHeight
        End Get
        Set(value As Double)
            _SeparatorHeight = value
        End Set
    End Property

    ''' <summary>
    ''' Width and height are derived once, at assignment, so AspectRatio must be set first. For
    ''' example, 200 with an AspectRatio of (0.75, 1) gives a ThumnailMaxWidth of 150 and a
    ''' ThumnailMaxHeight of 200.
    ''' </summary>
    Public Property MaxThumbnailSize As Integer
        Get
            Return _MaxThumbnailSize
        End Get
        Set(ByVal value As Integer)
            _MaxThumbnailSize = value
            ThumnailMaxWidth = CInt(_MaxThumbnailSize * AspectRatio.Width)
            ThumnailMaxHeight = CInt(_MaxThumbnailSize * AspectRatio.Height)
        End Set
    End Property

    ''' <summary>
    ''' Adds up the selected cards across every detail view that exists, so pages selected in
    ''' several documents are all counted; collapsed rows contribute nothing.
    ''' </summary>
    Public ReadOnly Property GetSelectedPageCount As Integer
        Get
            Dim SelectedPageCount As Integer = 0

            For i As Integer = 0 To GridView1.RowCount - 1
                Dim dcView As LayoutView = TryCast(GridView1.GetDetailView(i, 0), LayoutView)
                If dcView IsNot Nothing Then
                    SelectedPageCount += dcView.SelectedRowsCount
                End If
            Next
            Return SelectedPageCount
        End Get
    End Property

    ''' <summary>
    ''' Collects the selected page rows from all detail views, in master-row order and then in the
    ''' order GetSelectedRows reports them.
    ''' </summary>
    Public ReadOnly Property GetSelectedPageInfo As ArrayList
        Get

            If GridView1 Is Nothing Then Return Nothing
            ' The same list instance is cleared and refilled on each read, so a list returned
            ' earlier changes when the property is read again.
            _GetSelectedPageInfo.Clear()
            For i As Integer = 0 To GridView1.RowCount - 1
                Dim dcView As LayoutView = TryCast(GridView1.GetDetailView(i, 0), LayoutView)
                If dcView IsNot Nothing Then
                    Dim Selectedrows As Int32() = dcView.GetSelectedRows()
                    For j As Int16 = 0 To (Selectedrows.Count - 1)
                        _GetSelectedPageInfo.Add(dcView.GetDataRow(Selectedrows(j)))
                    Next
                End If
            Next
            Return _GetSelectedPageInfo
        End Get
    End Property

    ''' <summary>
    ''' Returns the DataRows of the selected master (document) rows, refilled into a shared list on
    ''' each read.
    ''' </summary>
    Public ReadOnly Property GetSelectedDocInfo As ArrayList
        Get

            If GridView1 Is Nothing Then Return Nothing
            _GetSelectedDocInfo.Clear()
            For i As Integer = 0 To GridView1.RowCount - 1
                If GridView1.IsRowSelected(i) Then
                    _GetSelectedDocInfo.Add(GridView1.GetDataRow(i))
                End If
            Next
            Return _GetSelectedDocInfo
        End Get
    End Property

    Public Property ZoomLevel As Short
        Get
            Return _ZoomLevel
        End Get
        Set(value As Short)
            ' Values larger than MaxThumbnailSize are silently ignored; an accepted value triggers
            ' SetAutoHeightAllView so the views resize.
            If value <= MaxThumbnailSize Then
                _ZoomLevel = value
                SetAutoHeightAllView(True)
            End If
        End Set
    End Property

    Public Property Transparancy As Short
        Get
            Return _Transparancy
        End Get
        Set(value As Short)
            _Transparancy = value
        End Set
    End Property

    'Defines whether the control to be Read only or not
    Public Property SetReadOnly() As Boolean
        Get
            Return _ReadOnly
        End Get
        Set(ByVal value As Boolean)
            ' Assigning True stores True and turns dropping off. The getter returns the stored
            ' flag.
            _ReadOnly = value
            GridControl1.AllowDrop = Not _ReadOnly
        End Set
    End Property

    Public Property MasterRowVisibility() As Boolean
        Get
            Return _MasterRowVisibility
        End Get
        Set(ByVal value As Boolean)
            ' Showing master rows turns off detail zooming. Hiding them (False) enables zoom and
            ' auto-zoom, so one document's pages can take the whole grid. The views are then
            ' re-expanded.
            GridView1.OptionsDetail.AllowZoomDetail = Not value
            GridView1.OptionsDetail.AutoZoomDetail = Not value
            _MasterRowVisibility = value
            ViewExpandAll()
        End Set
    End Property

#End Region

#Region "GridControl1_DragOver"
    ''' <summary>
    ''' Runs on every mouse move during a drag. It decides whether the pointer lies between two
    ''' cards (a Move is allowed) or on a card (no effect), and records where the insertion bar
    ''' goes.
    ''' </summary>
    Private Sub GridControl1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridControl1.DragOver
        Try

            Dim gridCtrl As GridControl = CType(sender, GridControl)
            ' Clearing the bar first means that any path below which finds no gap leaves nothing
            ' for Paint to draw.
            re = Rectangle.Empty

            Dim locPoint As Point = New Point(e.X, e.Y)
            ' Drag coordinates arrive in screen space, and all of the hit tests below use grid
            ' client space.
            locPoint = gridCtrl.PointToClient(locPoint)

            Dim hitinfo As LayoutView = TryCast(gridCtrl.GetViewAt(locPoint), LayoutView)

            Dim childView As LayoutView = TryCast(gridCtrl.GetViewAt(locPoint), LayoutView)

            If childView Is Nothing Then Return


            Dim lvViewInfo As LayoutViewInfo = TryCast(childView.GetViewInfo(), LayoutViewInfo)

            Dim lvHitTest As LayoutViewHitInfo = childView.CalcHitInfo(locPoint)

            ' When the pointer moves into another document's detail view, the whole grid is
            ' repainted so the bar left in the previous view disappears.
            If Not Me.DropTargetMasterRowIndex = childView.SourceRowHandle Then
                GridControl1.Invalidate()
            End If

            Me.DropTargetMasterRowIndex = childView.SourceRowHandle

            ' A pointer over a card body makes DropTargetCardVisibleIndex non-negative. The gap
            ' branches below reset it to -1, which is what enables the Move effect.
            If lvHitTest.InCard Then

                Me.DropTargetCardVisibleIndex = lvHitTest.HitCard.VisibleIndex
            Else
                Me.DropTargetCardVisibleIndex = -1
            End If

            Dim i As Integer = 0

            Dim currCard As LayoutViewCard = Nothing
            Dim nextCard As LayoutViewCard = Nothing

            ' Pair zones need two cards, so the loop only runs when there are at least two visible
            ' cards; a single card is handled after the loop. Each matched branch sets the bar and
            ' exits.
            While i <= lvViewInfo.VisibleCards.Count - 2


                currCard = lvViewInfo.VisibleCards(i)
                nextCard = lvViewInfo.VisibleCards(i + 1)

                ' The zone spans from the middle of the current card to the middle of the next
                ' one. For cards at X 0–100 and 110–210, it is X 50 with width 160−50 = 110.
                Dim r As Rectangle = New Rectangle(
                    CInt(currCard.Bounds.Right - currCard.Bounds.Width / 2),
                    currCard.Bounds.Y,
                    CInt(nextCard.Bounds.X + nextCard.Bounds.Width / 2 - (currCard.Bounds.Right - currCard.Bounds.Width / 2)),
                    nextCard.Bounds.Height)

                childView.InvalidateRect(r)

                If r.Contains(locPoint) Then

                    ' Among the view's separator lines, the one whose start X falls inside the
                    ' zone gives the exact X for the 4-pixel-wide bar, which is drawn 8 pixels
                    ' below the card top.
                    For Each line As Line In lvViewInfo.GetLines()
                        If line.BeginPoint.X > r.X And line.BeginPoint.X < r.Right AndAlso
                   line.BeginPoint.Y + r.Height / 2 > r.Y And line.EndPoint.Y - r.Height / 2 < r.Bottom Then
                            re = New Rectangle(line.BeginPoint.X - 2, currCard.Bounds.Top + 8, 4, CInt(SeparatorHeight))
                            ' Stores the visible index of the card after which the pages will be
                            ' inserted.
                            Me.dropTargetPrevCardVisibleIndex = i
                            Me.DropTargetCardVisibleIndex = -1
                            childView.InvalidateRect(lvViewInfo.Bounds)
                        End If
                    Next

                    Exit While
                End If

                ' The outer-edge zones are checked on every pass, so they can match even while i
                ' is past the first pair.
                Dim firstCard As LayoutViewCard = lvViewInfo.VisibleCards(0)
                Dim lastCard As LayoutViewCard = lvViewInfo.VisibleCards(lvViewInfo.VisibleCards.Count - 1)

                Dim beforeFirstCardRect As Rectangle = New Rectangle(
                        lvViewInfo.ClientBounds.X,
                        firstCard.Bounds.Y,
                        CInt(firstCard.Bounds.X + firstCard.Bounds.Width / 2),
                        firstCard.Bounds.Height)

                If beforeFirstCardRect.Contains(locPoint) Then
                    re = New Rectangle(CInt(firstCard.Bounds.X - childView.CardHorzInterval / 2), beforeFirstCardRect.Y + 8, 4, CInt(SeparatorHeight))
                    ' -111 marks an insertion in front of the first card; DragDrop tests for
                    ' exactly this value.
                    Me.dropTargetPrevCardVisibleIndex = -111
                    Me.DropTargetCardVisibleIndex = -1
                    childView.InvalidateRect(lvViewInfo.Bounds)
                    Exit While
                End If

                ' Runs from the middle of the last card to the right edge of the cards area, so
                ' drops after the final page are placed at the end.
                Dim afterLastCardRect As Rectangle = New Rectangle(
                    CInt(lastCard.Bounds.Right - lastCard.Bounds.Width / 2),
                    lastCard.Bounds.Y,
                    lvViewInfo.ViewRects.CardsRect.Right - lastCard.Bounds.Right,
                    lastCard.Bounds.Height)

                If afterLastCardRect.Contains(locPoint) Then
                    re = New Rectangle(CInt(lastCard.Bounds.Right + childView.CardHorzInterval / 2), afterLastCardRect.Y + 8, 4, CInt(SeparatorHeight))
                    Me.dropTargetPrevCardVisibleIndex = lvViewInfo.VisibleCards.Count - 1
                    Me.DropTargetCardVisibleIndex = -1
                    childView.InvalidateRect(lvViewInfo.Bounds)
                    Exit While
                End If

                Dim beforeCurrentCardRect As Rectangle = New Rectangle(
                            lvViewInfo.ClientBounds.X,
                            currCard.Bounds.Y,
                            CInt(currCard.Bounds.X + currCard.Bounds.Width / 2),
                            currCard.Bounds.Height)

                If (beforeCurrentCardRect.Contains(locPoint)) Then
                    re = New Rectangle(CInt(firstCard.Bounds.X - childView.CardHorzInterval / 2), beforeCurrentCardRect.Y + 8, 4, CInt(SeparatorHeight))
                    ' Inserting before card i means the card in front of the gap is i − 1.
                    Me.dropTargetPrevCardVisibleIndex = i - 1
                    Me.DropTargetCardVisibleIndex = -1
                    childView.InvalidateRect(lvViewInfo.Bounds)
                    Exit While
                End If


                Dim afterCurrentCardRect As Rectangle = New Rectangle(
                    CInt(currCard.Bounds.Right - currCard.Bounds.Width / 2),
                    currCard.Bounds.Y, lvViewInfo.ViewRects.CardsRect.Right - currCard.Bounds.Right,
                    currCard.Bounds.Height)

                ' Only the last card of a wrapped row; gaps inside a row are the pair zones above.
                If nextCard.Bounds.Y <> currCard.Bounds.Y AndAlso afterCurrentCardRect.Contains(locPoint) Then
                    re = New Rectangle(CInt(currCard.Bounds.Right + childView.CardHorzInterval / 2), afterCurrentCardRect.Y + 8, 4, CInt(SeparatorHeight))
                    Me.dropTargetPrevCardVisibleIndex = i
                    Me.DropTargetCardVisibleIndex = -1
                    childView.InvalidateRect(lvViewInfo.Bounds)
                    Exit While
                End If


                i = i + 1
            End While


            ' A single card has no pairs, so only the before (-111) and after (index 0) zones are
            ' possible.
            If lvViewInfo.VisibleCards.Count = 1 Then
                Dim onlyCard As LayoutViewCard = lvViewInfo.VisibleCards(0)
                Dim r As Rectangle = New Rectangle(
                    lvViewInfo.ClientBounds.X,
                    onlyCard.Bounds.Y,
                    CInt(onlyCard.Bounds.X + onlyCard.Bounds.Width / 2),
                    onlyCard.Bounds.Height)
                Dim afterOnlyCardRect As Rectangle = New Rectangle(
                    CInt(onlyCard.Bounds.Right - onlyCard.Bounds.Width / 2),
                    onlyCard.Bounds.Y,
                    lvViewInfo.ViewRects.CardsRect.Right - onlyCard.Bounds.Right,
                    onlyCard.Bounds.Height)

                If (r.Contains(locPoint)) Then
                    re = New Rectangle(CInt(onlyCard.Bounds.X - childView.CardHorzInterval / 2), r.Y + 8, 4, CInt(SeparatorHeight))
                    Me.dropTargetPrevCardVisibleIndex = -111
                    Me.DropTargetCardVisibleIndex = -1
                    childView.InvalidateRect(lvViewInfo.Bounds)
                ElseIf (afterOnlyCardRect.Contains(locPoint)) Then

                    re = New Rectangle(CInt(onlyCard.Bounds.Right + childView.CardHorzInterval / 2), afterOnlyCardRect.Y + 8, 4, CInt(SeparatorHeight))
                    Me.dropTargetPrevCardVisibleIndex = lvViewInfo.VisibleCards.Count - 1
                    Me.DropTargetCardVisibleIndex = -1
                    childView.InvalidateRect(lvViewInfo.Bounds)
                End If
            End If



            ' Auto-scrolling uses the master grid's hit info, and also the layout-view helper when
            ' one exists, so dragging near an edge scrolls to more documents or pages.
            Dim viewHitTest As GridHitInfo = GridView1.CalcHitInfo(locPoint)

            Me.autoScrollHelper_.ScrollIfNeeded(viewHitTest)

            If Me.lvautoScrollHelper_ IsNot Nothing Then
                Me.lvautoScrollHelper_.ScrollIfNeeded()
            End If


            ' Pointing at a card itself is rejected; only the gaps between cards accept the drop.
            If Me.DropTargetCardVisibleIndex = -1 Then
                e.Effect = DragDropEffects.Move
                gEffect = eEffect.Move
            Else
                e.Effect = DragDropEffects.None
                gEffect = eEffect.No
            End If

            ' Works together with GiveFeedback, which turns default cursors off, so this custom
            ' cursor stays visible during the drag.
            Cursor.Current = newcur

            OptimizeMemory()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
#End Region

#Region "GridControl1_DragDrop"
    ''' <summary>
    ''' Reorders pages using the target left by the last DragOver. Selected pages from every
    ''' document are removed and added again under the target document, with order values that fit
    ''' into the chosen gap.
    ''' </summary>
    Private Sub GridControl1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridControl1.DragDrop
        Try

            Dim gridCtrl As GridControl = CType(sender, GridControl)

            Dim locPoint As Point = gridCtrl.PointToClient((New Point(e.X, e.Y)))
            Dim childView As LayoutView = TryCast(gridCtrl.GetViewAt(locPoint), LayoutView)

            If childView Is Nothing Then Return
            ' A single focused page dropped into the gap directly before or after itself would not
            ' move, so the drag state is reset and nothing changes.
            If Not Me.IsMultiSelectedPage AndAlso childView Is Me.downHitView AndAlso (Me.dropTargetPrevCardVisibleIndex = Me.downHitView.FocusedRowHandle Or (Me.dropTargetPrevCardVisibleIndex + 1) = Me.downHitView.FocusedRowHandle) Then
                ResetObjects()
                Return
            End If

            Dim ht = childView.CalcHitInfo(New Point(e.X, e.Y))

            Dim iCurPageOrder As Double
            Dim movingRowIndex As Int32
            Dim iNextPageOrder As Double
            Dim PageCount As Double
            Dim i As Int32
            Dim dt As DataTable

            Dim SelectedRows As Int32()

            ' Dropping in front of the first page uses the range from (first order − 1) to the
            ' first order. For example, a first order of 1 gives the span 0 to 1.
            If dropTargetPrevCardVisibleIndex = -111 Then
                movingRowIndex = 0
                iCurPageOrder = Convert.ToDouble(childView.GetRowCellValue(movingRowIndex, Me.PageOrderFieldName))
                iNextPageOrder = iCurPageOrder - 1
                i = 1
            Else
                Dim viewInfo1 As LayoutViewInfo = TryCast(childView.GetViewInfo(), LayoutViewInfo)
                If viewInfo1.VisibleCards.Count > 0 Then
                    ' Converts a visible card index into a row handle by adding the number parsed
                    ' from the first visible card's text, less one. For example, first-card text
                    ' "5" and visible index 2 give row 6.
                    dropTargetPrevCardVisibleIndex = CInt(viewInfo1.VisibleCards(0).Text) + dropTargetPrevCardVisibleIndex - 1
                End If

                movingRowIndex = dropTargetPrevCardVisibleIndex
                iNextPageOrder = Convert.ToDouble(childView.GetRowCellValue(movingRowIndex, Me.PageOrderFieldName))

                ' When the gap is after the last row, the upper bound is one more than the lower
                ' bound. Otherwise it is the next row's order value.
                If movingRowIndex + 1 = childView.RowCount() Then
                    iCurPageOrder = iNextPageOrder + 1
                Else
                    iCurPageOrder = CType(childView.GetRowCellValue(movingRowIndex + 1, Me.PageOrderFieldName), Double)
                End If

                i = movingRowIndex + 2
            End If

            ' The gap is split into equal steps, one more than the number of pages moved. For
            ' example, orders 3 and 4 with two pages give steps of 1/3, and the new orders are
            ' 3.333 and 3.667.
            PageCount = (iCurPageOrder - iNextPageOrder) / (GetSelectedPageCount + 1)

            dt = New DataTable
            ' dt only copies the child table's schema. Sorting its view by page order makes the
            ' moved pages keep their relative order inside the gap.
            dt = ds.Tables(Me.ChildTableName).Clone
            dt.DefaultView.Sort = Me.PageOrderFieldName
            Dim newRow As DataRow
            Dim row As Integer

            ' Every expanded document is scanned, so pages selected in other documents are also
            ' moved into the target document.
            For iPageID As Integer = 0 To GridView1.RowCount - 1

                Dim dcView As LayoutView = TryCast(GridView1.GetDetailView(iPageID, 0), LayoutView)
                If dcView Is Nothing Then Continue For
                dt.Rows.Clear()
                SelectedRows = dcView.GetSelectedRows()
                ' The handles are sorted so that the deletions below can run from the highest
                ' handle downward; deleting a lower row first would shift the handles still to be
                ' removed.
                Array.Sort(SelectedRows)

                For j As Integer = 0 To dcView.SelectedRowsCount - 1
                    dt.ImportRow(dcView.GetDataRow(SelectedRows(j)))
                Next

                For j = dcView.SelectedRowsCount - 1 To 0 Step -1
                    dcView.DeleteRow(SelectedRows(j))
                Next

                For row = 0 To dt.DefaultView().Count() - 1
                    iNextPageOrder = iNextPageOrder + PageCount
                    newRow = ds.Tables(Me.ChildTableName).NewRow
                    newRow(Me.PageOrderFieldName) = iNextPageOrder
                    ' The foreign key is taken from the target view's master row, which re-parents
                    ' pages that came from other documents.
                    newRow(Me.MasterTablePKName) = childView.SourceRow(Me.MasterTablePKName)
                    newRow(Me.ChildTablePKName) = dt.DefaultView().Item(row).Row(Me.ChildTablePKName)
                    newRow(Me.FileNameFieldName) = dt.DefaultView().Item(row).Row(Me.FileNameFieldName)
                    newRow(Me.ImageFieldName) = dt.DefaultView().Item(row).Row(Me.ImageFieldName)
                    ds.Tables(Me.ChildTableName).Rows.Add(newRow)
                    movingRowIndex = movingRowIndex + 1
                Next

            Next

            ' Committing makes the deletions and additions the table's new baseline rather than
            ' pending changes.
            ds.Tables(ChildTableName).AcceptChanges()

            ' SelectedRows holds the handles from the last detail view processed, and i is the
            ' position worked out from the target gap.
            RaiseEvent DragDropPerformed(SelectedRows, i)

            ' In PDFEditor mode, focus moves to the last page in dt's sorted view. Any failure
            ' while focusing is ignored so that the completed move stands.
            If UserControlMode = ControlMode.PDFEditor Then
                Try
                    SetPageFocus(CInt(childView.SourceRow(Me.MasterTablePKName)), CInt(dt.DefaultView().Item(dt.DefaultView().Count - 1).Row(ChildTablePKName)))
                Catch ex As Exception
                End Try
            End If

            ResetObjects()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

#End Region

#Region "GridControl1_GiveFeedback"
    Private Sub GridControl1_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles GridControl1.GiveFeedback
        Try
            ' Turning default cursors off lets DragOver's custom cursor show.
            e.UseDefaultCursors = False
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
#End Region

#Region "GridControl1_Paint"
    ''' <summary>
    ''' Draws the insertion bar recorded by DragOver. Outside PDFEditor mode it also tints each
    ''' detail view and outlines selected documents.
    ''' </summary>
    Private Sub GridControl1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GridControl1.Paint
        Try
            ' The bar is drawn only for a gap target, never while the pointer is on a card, and
            ' only when DragOver found a gap.
            If Me.DropTargetCardVisibleIndex = -1 AndAlso re <> Rectangle.Empty Then

                e.Graphics.FillRectangle(brSeparator, re)
            End If

            If UserControlMode = ControlMode.PDFEditor Then Exit Sub
            Dim dcView As LayoutView
            Dim r As GridView
            r = TryCast(CType(sender, GridControl).MainView, GridView)

            For nextRowCount = 0 To GridView1.RowCount - 1
                dcView = TryCast(GridView1.GetDetailView(nextRowCount, 0), LayoutView)
                If dcView IsNot Nothing Then
                    Dim firstChildLVInfo As LayoutViewInfo = TryCast(dcView.GetViewInfo(), LayoutViewInfo)
                    ' Selected documents get a lighter background than unselected ones, and the
                    ' colour is reapplied on each paint.
                    If GridView1.IsRowSelected(nextRowCount) Then

                        dcView.Appearance.ViewBackground.BackColor = Color.WhiteSmoke
                        ' A selected document with no selected pages, when NoActionDocument is
                        ' Nothing, is outlined. The rectangle is extended upward by one master row
                        ' height so the outline also covers the document's header row.
                        If dcView.GetSelectedRows.Count = 0 AndAlso NoActionDocument = Nothing Then
                            Dim rc As Rectangle = firstChildLVInfo.ClientBounds
                            rc.Y = rc.Y - r.RowHeight : rc.Height = rc.Height + r.RowHeight
                            e.Graphics.DrawRectangle(pnDoc, rc)
                        End If
                    ElseIf dcView IsNot Nothing Then
                        dcView.Appearance.ViewBackground.BackColor = Color.Gainsboro
                    End If

                    ' When the copy buffer holds a cut, each document whose key matches a
                    ' DOCPAGEID in it is overlaid with the cut brush. A document listed more than
                    ' once is filled once for each match.
                    If dtCopyPaste.TableName = "DCut" Then
                        For j As Integer = 0 To dtCopyPaste.Rows.Count - 1
                            If Convert.ToInt32(dtCopyPaste.Rows(j)("DOCPAGEID")) = Convert.ToInt32(GridView1.GetRowCellValue(nextRowCount, GridView1.Columns(Me.MasterTablePKName))) Then
                                e.Graphics.FillRectangle(brCut, firstChildLVInfo.ClientBounds)
                            End If
                        Next
                    End If
                End If
            Next
            dcView = Nothing
            r = Nothing

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
#End Region

End Class
