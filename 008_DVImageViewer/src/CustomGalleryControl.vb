Imports DevExpress.XtraBars.Ribbon

''' <summary>
''' The thumbnail gallery of DVViewer: a GalleryControl whose groups are drawn by
''' CustomGalleryItemGroupPainter, which pushes items aside while pages are dragged.
''' </summary>
Public Class CustomGalleryControl
    Inherits GalleryControl

    ''' <summary>1 when the drop goes after the item under the cursor, 0 when before it.</summary>
    Public Property MoveIndex As Integer
    ''' <summary>True between BeginDrag and EndDrag.</summary>
    Public ReadOnly Property IsDragDrop As Boolean
        Get
            Return blnDrag
        End Get
    End Property
    Private blnDrag As Boolean

    Protected Overrides Function CreateGallery() As GalleryControlGallery
        Return New CustomGallery(Me)
    End Function

    Public Sub BeginDrag()
        blnDrag = True
    End Sub

    Public Sub EndDrag()
        blnDrag = False
        MoveIndex = 0
        Invalidate(True)
    End Sub

    Private Class CustomGallery
        Inherits GalleryControlGallery
        Public Sub New(ByVal control As GalleryControl)
            MyBase.New(control)
        End Sub
        Protected Overrides Function CreateItemGroupPainter() As DevExpress.XtraBars.Ribbon.Drawing.GalleryControlItemGroupPainter
            Return New CustomGalleryItemGroupPainter()
        End Function
    End Class
End Class
