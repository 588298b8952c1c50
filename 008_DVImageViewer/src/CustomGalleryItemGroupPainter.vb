' Paints a gallery item group and, while the owning CustomGalleryControl reports a drag in
' progress, slides item images sideways to open a gap at the pointer's drop position. Draw runs
' the base painting first. It then records in MoveIndex which half of an item the pointer is over
' and pushes same-row images away from the hovered one by about motionSpan pixels. Images in other
' rows, or in every row once the pointer leaves the group, are eased back toward centre by motion
' pixels per paint. CreateItemInfo forces every item into the normal visual state.
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraBars.Ribbon.Drawing
Imports DevExpress.XtraBars.Ribbon.Gallery
Imports DevExpress.XtraBars.Ribbon.ViewInfo


''' <summary>
''' 自定，实现了gallery拖拽功能
''' </summary>
Public Class CustomGalleryItemGroupPainter
    Inherits GalleryControlItemGroupPainter

    ''' <summary>
    ''' Step in pixels for the same-row push loops, which repeat until an image reaches or passes
    ''' Bounds.X plus or minus motionSpan, so the final offset can overshoot that mark by less than
    ''' one step.
    ''' </summary>
    Private motionExpand As Integer = 4
    ''' <summary>
    ''' Step in pixels for recentring; each Draw call moves an image by only one step, so an image
    ''' returns to centre over several paints.
    ''' </summary>
    Private motion As Integer = 4
    ''' <summary>
    ''' Horizontal distance from the cell's left edge that a pushed image is moved to, to the left
    ''' or to the right.
    ''' </summary>
    Private motionSpan As Integer = 24

    Public Sub New()
    End Sub

    ''' <summary>
    ''' 对拖拽效果进行干预，重新绘制了项目的位置
    ''' </summary>
    Public Overrides Sub Draw(cache As DevExpress.Utils.Drawing.GraphicsCache, viewInfo As GalleryItemGroupViewInfo, gi As ImageGalleryInfoArgs)
        MyBase.Draw(cache, viewInfo, gi)

        ' CType throws if the gallery is not a GalleryControlGallery hosted in a
        ' CustomGalleryControl, so this painter only works inside that control.
        Dim _CustomGallery As CustomGalleryControl = CType(CType(viewInfo.Gallery, GalleryControlGallery).GalleryControl, CustomGalleryControl)
        If _CustomGallery.IsDragDrop = False Then Return

        Dim n As Integer
        '拖拽位置标志
        Dim p As Point = _CustomGallery.PointToClient(Control.MousePosition)
        '只对一行进行处理
        If viewInfo.Bounds.Contains(p) Then
            For i As Integer = 0 To viewInfo.Items.Count - 1
                ' For an item at X 100 with width 101 the midpoint is 150.5, since / divides as
                ' floating point, so a pointer at X 151 gives MoveIndex 1 and X 150 gives 0.
                If viewInfo.Items(i).Bounds.Contains(p) Then
                    '靠前还是靠后
                    If (_CustomGallery.PointToClient(Control.MousePosition).X > (viewInfo.Items(i).Bounds.X + viewInfo.Items(i).Bounds.Width / 2)) Then
                        _CustomGallery.MoveIndex = 1
                    Else
                        _CustomGallery.MoveIndex = 0
                    End If
                End If

                ' The rearrangement starts only when the pointer is over the image itself, not
                ' over the rest of the item's cell.
                If viewInfo.Items(i).ImageContentBounds.Contains(p) Then
                    '该行下一个前移
                    For j As Integer = 0 To viewInfo.Items.Count - 1
                        ' Items count as one row when their Bounds.Y values are equal; items to
                        ' the left are pushed left and items to the right are pushed right.
                        If viewInfo.Items(i).Bounds.Y = viewInfo.Items(j).Bounds.Y Then
                            If viewInfo.Items(j).Bounds.X < viewInfo.Items(i).Bounds.X Then
                                ' Example: with Bounds.X 100 and the image at X 110, the loop runs
                                ' while X > 76 and steps 110, 106 and so on down to 78, then stops
                                ' at 74.
                                While (viewInfo.Items(j).ImageContentBounds.X > viewInfo.Items(j).Bounds.X - motionSpan)
                                    viewInfo.Items(j).ImageContentBounds = New Rectangle(viewInfo.Items(j).ImageContentBounds.X - motionExpand, viewInfo.Items(j).ImageContentBounds.Y, viewInfo.Items(j).ImageContentBounds.Width, viewInfo.Items(j).ImageContentBounds.Height)
                                End While
                            ElseIf viewInfo.Items(j).Bounds.X > viewInfo.Items(i).Bounds.X Then
                                While (viewInfo.Items(j).ImageContentBounds.X < viewInfo.Items(j).Bounds.X + motionSpan)
                                    viewInfo.Items(j).ImageContentBounds = New Rectangle(viewInfo.Items(j).ImageContentBounds.X + motionExpand, viewInfo.Items(j).ImageContentBounds.Y, viewInfo.Items(j).ImageContentBounds.Width, viewInfo.Items(j).ImageContentBounds.Height)
                                End While
                            Else
                                ' The hovered item itself moves away from the half under the
                                ' pointer, left when the pointer is on its right half and right
                                ' otherwise.
                                If (_CustomGallery.PointToClient(Control.MousePosition).X > (viewInfo.Items(i).Bounds.X + viewInfo.Items(i).Bounds.Width / 2)) Then
                                    '最前了，最后一个该变位置，回到最后，最后一个跟着变
                                    While (viewInfo.Items(j).ImageContentBounds.X > viewInfo.Items(j).Bounds.X - motionSpan)
                                        viewInfo.Items(j).ImageContentBounds = New Rectangle(viewInfo.Items(j).ImageContentBounds.X - motionExpand, viewInfo.Items(j).ImageContentBounds.Y, viewInfo.Items(j).ImageContentBounds.Width, viewInfo.Items(j).ImageContentBounds.Height)
                                    End While
                                Else
                                    '该变位置
                                    While (viewInfo.Items(j).ImageContentBounds.X < viewInfo.Items(j).Bounds.X + motionSpan)
                                        viewInfo.Items(j).ImageContentBounds = New Rectangle(viewInfo.Items(j).ImageContentBounds.X + motionExpand, viewInfo.Items(j).ImageContentBounds.Y, viewInfo.Items(j).ImageContentBounds.Width, viewInfo.Items(j).ImageContentBounds.Height)
                                    End While
                                End If
                            End If
                        Else
                            '其他行
                            For k As Integer = j To j
                                '如果下一个的位置不再它中央，那么处理
                                If viewInfo.Items(i).Bounds.Y <> viewInfo.Items(k).Bounds.Y Then
                                    ' Centred X is ImageClientBounds.X plus half the spare width.
                                    ' For example, client X 100, client width 120 and content
                                    ' width 80 give n = 20 and a target of 120, so an image at 112
                                    ' reaches it in two paints.
                                    n = Math.Floor((viewInfo.Items(k).ImageClientBounds.Width - viewInfo.Items(k).ImageContentBounds.Width) / 2)
                                    If Not (viewInfo.Items(k).ImageClientBounds.X + n = viewInfo.Items(k).ImageContentBounds.X) Then
                                        If viewInfo.Items(k).ImageContentBounds.X < viewInfo.Items(k).ImageClientBounds.X + n Then
                                            viewInfo.Items(k).ImageContentBounds = New Rectangle(viewInfo.Items(k).ImageContentBounds.X + motion, viewInfo.Items(k).ImageContentBounds.Y, viewInfo.Items(k).ImageContentBounds.Width, viewInfo.Items(k).ImageContentBounds.Height)
                                        Else
                                            viewInfo.Items(k).ImageContentBounds = New Rectangle(viewInfo.Items(k).ImageContentBounds.X - motion, viewInfo.Items(k).ImageContentBounds.Y, viewInfo.Items(k).ImageContentBounds.Width, viewInfo.Items(k).ImageContentBounds.Height)
                                        End If
                                    End If

                                End If
                            Next
                        End If
                    Next
                    ' Only the first item whose image contains the pointer is handled, and the
                    ' later items are not examined in this paint.
                    Exit Sub
                End If
            Next
        Else
            '移动到非这一行，全恢复到中央
            For i As Integer = 0 To viewInfo.Items.Count - 1
                ' Same one-step-per-paint recentring as for other rows, applied to every item in
                ' the group because the pointer is outside it.
                n = Math.Floor((viewInfo.Items(i).ImageClientBounds.Width - viewInfo.Items(i).ImageContentBounds.Width) / 2)
                If Not (viewInfo.Items(i).ImageClientBounds.X + n = viewInfo.Items(i).ImageContentBounds.X) Then
                    If viewInfo.Items(i).ImageContentBounds.X < viewInfo.Items(i).ImageClientBounds.X + n Then
                        viewInfo.Items(i).ImageContentBounds = New Rectangle(viewInfo.Items(i).ImageContentBounds.X + motion, viewInfo.Items(i).ImageContentBounds.Y, viewInfo.Items(i).ImageContentBounds.Width, viewInfo.Items(i).ImageContentBounds.Height)
                    Else
                        viewInfo.Items(i).ImageContentBounds = New Rectangle(viewInfo.Items(i).ImageContentBounds.X - motion, viewInfo.Items(i).ImageContentBounds.Y, viewInfo.Items(i).ImageContentBounds.Width, viewInfo.Items(i).ImageContentBounds.Height)
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Resets each item's state to Normal, so hover, pressed and selected looks are never drawn and
    ''' items look unchanged while they are dragged and repainted.
    ''' </summary>
    Protected Overrides Function CreateItemInfo(item As GalleryItemViewInfo, gi As ImageGalleryInfoArgs) As GalleryItemInfoArgs
        Dim result As GalleryItemInfoArgs = MyBase.CreateItemInfo(item, gi)
        '重置选中状态，使1.所有item恢复原状 2.拖动时重绘
        result.State = DevExpress.Utils.Drawing.ObjectState.Normal
        Return result
    End Function
End Class
