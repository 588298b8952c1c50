Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Layout

''' <summary>
''' Scrolls the document grid one row while a drag is held near its top or bottom edge.
''' </summary>
Public Class AutoScrollHelper
    Private ReadOnly view As GridView
    ''' <summary>Height in pixels of the edge band that scrolls.</summary>
    Public Property ScrollThreshold As Integer = 20

    Public Sub New(ByVal view As GridView)
        Me.view = view
    End Sub

    Public Sub ScrollIfNeeded(ByVal hi As GridHitInfo)
        Dim bounds As Rectangle = view.GetViewInfo().Bounds
        If hi.HitPoint.Y < bounds.Top + ScrollThreshold Then
            If view.TopRowIndex > 0 Then view.TopRowIndex -= 1
        ElseIf hi.HitPoint.Y > bounds.Bottom - ScrollThreshold Then
            view.TopRowIndex += 1
        End If
    End Sub
End Class

''' <summary>
''' Scrolls a document's page view one card while a drag is held near its top or bottom edge.
''' </summary>
Public Class LVAutoScrollHelper
    Private ReadOnly view As LayoutView
    Public Property ScrollThreshold As Integer = 20

    Public Sub New(ByVal view As LayoutView)
        Me.view = view
    End Sub

    Public Sub ScrollIfNeeded()
        If view.GridControl Is Nothing Then Return
        Dim p As Point = view.GridControl.PointToClient(Control.MousePosition)
        Dim bounds As Rectangle = view.GetViewInfo().Bounds
        If p.Y < bounds.Top + ScrollThreshold Then
            If view.TopRowIndex > 0 Then view.TopRowIndex -= 1
        ElseIf p.Y > bounds.Bottom - ScrollThreshold Then
            view.TopRowIndex += 1
        End If
    End Sub
End Class
