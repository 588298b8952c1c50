' Handles painting, focus and mouse events for a master grid of documents, where each document row
' owns a LayoutView detail whose cards are its pages. Mouse-down handlers set shared flags and
' snapshots (NoActionDocument, SelectedMasterRows, NoActionPage, downhitInfo, blnStartDrag). The
' matching mouse-up, mouse-move and custom-draw handlers read those values and then reset them, so
' the state depends on each press being followed by its release. Focus changes store the current
' document row, the current page row and its 1-based position, then publish them through
' CallFocuseChangeEvent. Every handler except the paint handler logs exceptions through
' ModMain.WriteLog and shows a message box only when show_error is set.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Layout.ViewInfo
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Layout
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Base.ViewInfo
Imports DevExpress.Data
Imports DevExpress.Utils


Partial Public Class DVViewer
    Inherits System.Windows.Forms.UserControl


#Region "Fields"

#End Region

#Region "Events"
#End Region

#Region "Properties"
#End Region

#Region "Methods"

    ''' <summary>
    ''' Change Document Title colours
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GridView1_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles GridView1.CustomDrawCell

        ' Only the document title column is custom-painted; every other cell keeps the grid's
        ' default drawing.
        If e.Column.FieldName = Me.DocFieldName Then

            Dim parentView As GridView = DirectCast(sender, GridView)
            ' The detail at relation index 0 supplies the page count. When no LayoutView detail is
            ' available the result is Nothing, and the title falls back to default drawing.
            Dim pGridInfo As LayoutView = TryCast(parentView.GetDetailView(e.RowHandle, 0), LayoutView)

            If pGridInfo IsNot Nothing Then

                ' A bold copy of the cell font is used by all four branches and disposed once
                ' after them.
                Dim titleFont As New Font(e.Appearance.Font, FontStyle.Bold)
                If parentView.IsRowSelected(e.RowHandle) Then

                    ' While a Ctrl or Shift press on the document grid is in progress, the grid
                    ' may already show extra rows selected. Only rows in the mouse-down snapshot
                    ' are painted as selected, so the highlight matches the selection that MouseUp
                    ' will restore.
                    If Me.NoActionDocument Then

                        If Me.SelectedMasterRows.Contains(e.RowHandle) Then

                            Me.brDocTitle = New Drawing2D.LinearGradientBrush(e.Bounds, System.Drawing.Color.Orange, System.Drawing.Color.NavajoWhite, Drawing2D.LinearGradientMode.Vertical)
                            e.Graphics.FillRectangle(Me.brDocTitle, e.Bounds)
                            ' The text is the display text, a gap, and the PageCount resource
                            ' formatted with the detail's card count, so a document with 12 cards
                            ' shows that format filled with 12. It is drawn 3 px below the cell
                            ' top.
                            e.Graphics.DrawString(" " & e.DisplayText & "          " + String.Format(My.Resources.PageCount, pGridInfo.RowCount), titleFont, Brushes.Black, New Rectangle(e.Bounds.X, e.Bounds.Y + 3, e.Bounds.Width, e.Bounds.Height))
                            brDocTitle.Dispose()

                        Else
                            ' Rows selected by the current Ctrl/Shift press but absent from the
                            ' snapshot are drawn in the unselected style.
                            Me.brDocTitle = New Drawing2D.LinearGradientBrush(e.Bounds, Me.titleColor_unselected, Me.titleColor2_unselected, Drawing2D.LinearGradientMode.Vertical)
                            e.Graphics.FillRectangle(Me.brDocTitle, e.Bounds)
                            ' titleFont_Unselected is passed in the brush position, so it sets the
                            ' text colour of unselected titles.
                            e.Graphics.DrawString(" " & e.DisplayText & "          " + String.Format(My.Resources.PageCount, pGridInfo.RowCount), titleFont, Me.titleFont_Unselected, New Rectangle(e.Bounds.X, e.Bounds.Y + 3, e.Bounds.Width, e.Bounds.Height))
                            brDocTitle.Dispose()
                        End If

                    Else
                        ' This is the ordinary selected-document style, used when no Ctrl/Shift
                        ' press is pending.
                        Me.brDocTitle = New Drawing2D.LinearGradientBrush(e.Bounds, System.Drawing.Color.Orange, System.Drawing.Color.NavajoWhite, Drawing2D.LinearGradientMode.Vertical)
                        e.Graphics.FillRectangle(Me.brDocTitle, e.Bounds)
                        e.Graphics.DrawString(" " & e.DisplayText & "          " + String.Format(My.Resources.PageCount, pGridInfo.RowCount), titleFont, Brushes.Black, New Rectangle(e.Bounds.X, e.Bounds.Y + 3, e.Bounds.Width, e.Bounds.Height))
                        brDocTitle.Dispose()
                    End If

                Else
                    ' Unselected documents get the configurable gradient colours instead of
                    ' orange.
                    Me.brDocTitle = New Drawing2D.LinearGradientBrush(e.Bounds, Me.titleColor_unselected, Me.titleColor2_unselected, Drawing2D.LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(Me.brDocTitle, e.Bounds)
                    e.Graphics.DrawString(" " & e.DisplayText & "          " + String.Format(My.Resources.PageCount, pGridInfo.RowCount), titleFont, Me.titleFont_Unselected, New Rectangle(e.Bounds.X, e.Bounds.Y + 3, e.Bounds.Width, e.Bounds.Height))
                    brDocTitle.Dispose()
                End If
                titleFont.Dispose()

                ' Marking the event handled stops the grid from drawing its own text over the
                ' custom title.
                e.Handled = True
                pGridInfo = Nothing
            End If

        End If

    End Sub

    ''' <summary>
    ''' Undoes whatever document selection change a Ctrl or Shift click made, returning to the
    ''' snapshot taken on mouse down.
    ''' </summary>
    Private Sub GridView1_MouseUp(sender As Object, e As MouseEventArgs) Handles GridView1.MouseUp
        Try

            If Me.NoActionDocument Then
                ' Batching the changes between BeginSelection and EndSelection produces one
                ' selection update instead of one per row.
                Me.GridView1.BeginSelection()
                For i As Integer = 0 To Me.GridView1.RowCount - 1

                    ' With a snapshot of {0, 2}, if a Ctrl click added row 1, the loop reselects 0
                    ' and 2 and unselects 1.
                    If Me.SelectedMasterRows.Contains(i) Then
                        Me.GridView1.SelectRow(i)
                    Else
                        Me.GridView1.UnselectRow(i)
                    End If
                Next
                Me.GridView1.EndSelection()

                ' Clearing the flag makes CustomDrawCell paint from the live selection again.
                Me.NoActionDocument = False
            End If

            Me.CallFocuseChangeEvent()

        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub GridView1_MouseDown(sender As Object, e As MouseEventArgs) Handles GridView1.MouseDown
        Try

            ' Only Shift alone or Ctrl alone matches. Ctrl+Shift together falls into the
            ' plain-click branch.
            If Control.ModifierKeys = Keys.Shift Or Control.ModifierKeys = Keys.Control Then
                Me.NoActionDocument = True
                ' The selected rows are captured before the grid applies the click, so MouseUp can
                ' restore them.
                Me.SelectedMasterRows = Me.GridView1.GetSelectedRows
            Else

                ' A plain click on the document grid clears page selections in every document's
                ' detail, so no page stays selected under another document.
                For i As Integer = 0 To Me.GridView1.RowCount - 1
                    Dim pGridInfo As LayoutView = TryCast(Me.GridView1.GetDetailView(i, 0), LayoutView)
                    If pGridInfo IsNot Nothing Then
                        pGridInfo.ClearSelection()
                    End If
                Next


            End If

            Me.CallFocuseChangeEvent()
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub GridView1_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles GridView1.FocusedRowChanged
        Try

            Me.GetFocusedDocInfo = Me.GridView1.GetDataRow(e.FocusedRowHandle)
            Me.CallFocuseChangeEvent()

        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub LayoutView1_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles LayoutView1.FocusedRowChanged
        Try
            ' DontCallChange lets other code move the card focus without updating or publishing
            ' page info.
            If Me.DontCallChange Then
                Exit Sub
            End If

            If e.FocusedRowHandle >= 0 Then
                Dim view As LayoutView = CType(sender, LayoutView)

                Me.GetFocusedPageInfo = view.GetDataRow(e.FocusedRowHandle)
                ' The position is 1-based: handle 0 becomes 1. A negative handle (no focused card)
                ' resets the info to Nothing and -1.
                Me.CurrentPagePosition = CShort(e.FocusedRowHandle + 1)

            Else
                Me.GetFocusedPageInfo = Nothing
                Me.CurrentPagePosition = -1
            End If

            Me.CallFocuseChangeEvent()
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub LayoutView1_MouseUp(sender As Object, e As MouseEventArgs) Handles LayoutView1.MouseUp
        Try
            ' A release ends any drag that MouseDown prepared.
            Me.blnCursorCreated = False
            Me.blnStartDrag = False

            Dim oView As LayoutView = CType(sender, LayoutView)

            Dim info As LayoutViewHitInfo = oView.CalcHitInfo(New Point(e.X, e.Y))

            ' Focus follows the card under the pointer on release. This replaces the page info
            ' MouseDown took from the row that was focused before the click.
            If info.RowHandle >= 0 Then

                Me.GetFocusedPageInfo = oView.GetDataRow(info.RowHandle)
                Me.CurrentPagePosition = CShort(info.RowHandle + 1)
                oView.FocusedRowHandle = info.RowHandle
            End If

            ' NoActionPage is set by a Ctrl/Shift click on a card when the first selected document
            ' has no selected pages. The release then discards the card selection and page info
            ' that the click produced.
            If Me.NoActionPage Then
                oView.ClearSelection()
                Me.NoActionPage = False

                Me.GetFocusedPageInfo = Nothing
                Me.CurrentPagePosition = -1

            End If

            Call Me.CallFocuseChangeEvent()

        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub LayoutView1_MouseDown(sender As Object, e As MouseEventArgs) Handles LayoutView1.MouseDown
        Try

            Dim pt As Point = New Point(e.X, e.Y)
            pt = Me.GridControl1.PointToClient(pt)


            Dim LayoutView1 As LayoutView = CType(sender, LayoutView)

            Dim pGridView1 As GridView = TryCast(Me.GridControl1.MainView, GridView)

            ' Both "ignore this click" flags start cleared on every press and are only re-set by
            ' the Ctrl/Shift branches below.
            Me.NoActionPage = False
            Me.NoActionDocument = False


            ' Cleared here so that MouseMove can only start a drag after a press that hit a card.
            Me.downhitInfo = Nothing


            Dim VI As LayoutViewInfo = TryCast(LayoutView1.GetViewInfo(), LayoutViewInfo)
            Dim HI As LayoutViewHitInfo = LayoutView1.CalcHitInfo(New Point(e.X, e.Y))


            Me.blnStartDrag = True

            Dim blnCalledFromRow As Boolean = False

            If e.Button = MouseButtons.Left Then

                ' Check for the row data.
                If HI.RowHandle >= 0 Then

                    ' The pressed view and hit info are kept for LayoutView1_MouseMove to decide
                    ' when to start dragging.
                    Me.downHitView = LayoutView1

                    Me.downhitInfo = HI
                    blnCalledFromRow = True

                    ' This reads the card focused at press time, not the hit card; MouseUp later
                    ' corrects it to the hit card.
                    Me.GetFocusedPageInfo = LayoutView1.GetDataRow(LayoutView1.FocusedRowHandle)
                    Me.CurrentPagePosition = CShort(LayoutView1.FocusedRowHandle + 1)

                Else

                    Me.GetFocusedPageInfo = Nothing
                    Me.CurrentPagePosition = -1
                End If

                If Control.ModifierKeys <> Keys.Control And Control.ModifierKeys <> Keys.Shift Then
                    If blnCalledFromRow = True Then
                        ' A plain click on a card clears every page selection and every document
                        ' selection. It then selects and focuses the document that owns this
                        ' detail, whose handle is SourceRowHandle, and loads its picture.
                        For i As Integer = 0 To Me.GridView1.RowCount - 1
                            Dim pGridInfo As LayoutView = TryCast(Me.GridView1.GetDetailView(i, 0), LayoutView)
                            If pGridInfo IsNot Nothing Then
                                pGridInfo.ClearSelection()
                            End If
                            pGridView1.UnselectRow(i)
                        Next

                        pGridView1.SelectRow(LayoutView1.SourceRowHandle)

                        pGridView1.FocusedRowHandle = LayoutView1.SourceRowHandle

                        GetPicture()
                    Else
                        ' A plain click on empty space in a detail also selects its document but
                        ' skips GetPicture.
                        For i As Integer = 0 To Me.GridView1.RowCount - 1
                            Dim pGridInfo As LayoutView = TryCast(Me.GridView1.GetDetailView(i, 0), LayoutView)
                            If pGridInfo IsNot Nothing Then
                                pGridInfo.ClearSelection()
                            End If
                            pGridView1.UnselectRow(i)
                        Next

                        pGridView1.FocusedRowHandle = LayoutView1.SourceRowHandle

                        pGridView1.SelectRow(LayoutView1.SourceRowHandle)
                    End If

                ElseIf Control.ModifierKeys = Keys.Control Then

                    ' For a Ctrl click on a card, only the first selected document with a
                    ' LayoutView detail is examined. If it has selected pages, this document joins
                    ' the selection; otherwise NoActionPage makes MouseUp discard the page
                    ' selection.
                    If blnCalledFromRow = True Then
                        For i As Integer = 0 To Me.GridView1.RowCount - 1
                            If Me.GridView1.IsRowSelected(i) Then
                                Dim pGridInfo As LayoutView = TryCast(Me.GridView1.GetDetailView(i, 0), LayoutView)
                                If pGridInfo IsNot Nothing Then
                                    If pGridInfo.SelectedRowsCount > 0 Then
                                        pGridView1.SelectRow(LayoutView1.SourceRowHandle)
                                        pGridView1.FocusedRowHandle = LayoutView1.SourceRowHandle
                                        GetPicture()
                                        Exit For
                                    Else
                                        Me.NoActionPage = True
                                        GetPicture()
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    Else
                        ' For a Ctrl click on empty detail space, nothing changes when the first
                        ' selected document has selected pages. Otherwise this detail's document
                        ' toggles: a first click selects it, and a second unselects it.
                        For i As Integer = 0 To Me.GridView1.RowCount - 1
                            If Me.GridView1.IsRowSelected(i) Then
                                Dim pGridInfo As LayoutView = TryCast(Me.GridView1.GetDetailView(i, 0), LayoutView)
                                If pGridInfo IsNot Nothing Then
                                    If pGridInfo.SelectedRowsCount > 0 Then
                                        Exit For
                                    Else
                                        If pGridView1.IsRowSelected(LayoutView1.SourceRowHandle) Then
                                            pGridView1.UnselectRow(LayoutView1.SourceRowHandle)
                                            Exit For
                                        Else
                                            pGridView1.SelectRow(LayoutView1.SourceRowHandle)
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If

                ElseIf Control.ModifierKeys = Keys.Shift Then
                    ' A Shift click on a card follows the same rules as a Ctrl click on a card. A
                    ' Shift click on empty space changes nothing here.
                    If blnCalledFromRow = True Then
                        For i As Integer = 0 To Me.GridView1.RowCount - 1
                            If Me.GridView1.IsRowSelected(i) Then
                                Dim pGridInfo As LayoutView = TryCast(Me.GridView1.GetDetailView(i, 0), LayoutView)
                                If pGridInfo IsNot Nothing Then
                                    If pGridInfo.SelectedRowsCount > 0 Then
                                        pGridView1.SelectRow(LayoutView1.SourceRowHandle)
                                        pGridView1.FocusedRowHandle = LayoutView1.SourceRowHandle
                                        GetPicture()

                                        Exit For
                                    Else

                                        Me.NoActionPage = True
                                        GetPicture()

                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If

            ElseIf e.Button = MouseButtons.Right Then
                ' Check for the row data.
                If HI.InCard Then

                    ' Screen coordinates from MousePosition are passed instead of view
                    ' coordinates, so listeners can place a context menu directly.
                    Dim e2 As MouseEventArgs = New MouseEventArgs(MouseButtons.Right, e.Clicks, MousePosition.X, MousePosition.Y, e.Delta)
                    RaiseEvent PerformPageRightClick(e2)

                ElseIf HI.InBounds Then
                    ' A right click inside the view but outside any card is reported as a
                    ' document-level click.
                    Dim e2 As MouseEventArgs = New MouseEventArgs(MouseButtons.Right, e.Clicks, MousePosition.X, MousePosition.Y, e.Delta)
                    RaiseEvent PerformDocumentRightClick(e2)

                End If
            End If

            ' When the detail's visible area is shorter than one card, the master grid is asked to
            ' scroll, using that visible height as the threshold.
            If VI.Bounds.Height < LayoutView1.CardMinSize.Height Then

                Dim hit As GridHitInfo = Me.GridView1.CalcHitInfo(New Point(e.X, e.Y))
                Me.autoScrollHelper_.ScrollThreshold = VI.Bounds.Height
                Me.autoScrollHelper_.ScrollIfNeeded(hit)
            End If


        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
        Finally
            ' OptimizeMemory runs after every mouse down, mouse move and double-click, including
            ' when an exception was logged.
            Me.OptimizeMemory()
        End Try
    End Sub

    Private Sub LayoutView1_MouseMove(sender As Object, e As MouseEventArgs) Handles LayoutView1.MouseMove
        Try

            Dim pView1 As LayoutView = CType(sender, LayoutView)


            ' A drag can only begin while the left button is held after a press that hit a card.
            If e.Button = MouseButtons.Left And (Not Me.downhitInfo Is Nothing) Then

                Dim dragSize As System.Drawing.Size = SystemInformation.DragSize


                ' The no-drag box is DragSize wide, centred on the press point. With a hit at
                ' (100,50) and a 4×4 drag size, the box covers x 98–101 and y 48–51, so moving to
                ' (102,50) starts the drag.
                If Not New System.Drawing.Rectangle(New Point(CType(Me.downhitInfo.HitPoint.X - dragSize.Width / 2, Integer), CType(Me.downhitInfo.HitPoint.Y - dragSize.Height / 2, Integer)), dragSize).Contains(New Point(e.X, e.Y)) Then

                    ' Verify if the row to drag is not the last one.
                    If Me.downhitInfo.RowHandle < pView1.RowCount Then
                        If pView1.RowCount = 0 Then
                            Return
                        End If

                        ' The dragged payload is the pressed card's DataRow, offered with the Move
                        ' effect.
                        Dim dr As System.Data.DataRow = pView1.GetDataRow(Me.downhitInfo.RowHandle)

                        ' Initiate the drag and drop operation.
                        pView1.GridControl.DoDragDrop(dr, DragDropEffects.Move)


                        ' DoDragDrop returns only after the drop finishes. Clearing downhitInfo
                        ' prevents a second drag in the same press, and Handled stops the view
                        ' from processing the move itself.
                        Me.downhitInfo = Nothing
                        DXMouseEventArgs.GetMouseArgs(e).Handled = True
                    End If
                End If
            End If


        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
        Finally
            Me.OptimizeMemory()
        End Try
    End Sub

    Private Sub LayoutView1_DoubleClick(sender As Object, e As EventArgs) Handles LayoutView1.DoubleClick
        Try

            Dim LayoutView1 As LayoutView = CType(sender, LayoutView)


            ' The double-click event is raised only when at least one card is selected, and it
            ' passes the focused card's row.
            If LayoutView1.SelectedRowsCount > 0 Then
                RaiseEvent PerformDoubleClick(LayoutView1.GetDataRow(LayoutView1.FocusedRowHandle))
            End If


        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
        Finally
            Me.OptimizeMemory()
        End Try
    End Sub

#End Region

End Class
