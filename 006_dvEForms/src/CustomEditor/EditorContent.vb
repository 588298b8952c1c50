' Displays a TABLE field's data in a grid that fills the control. Setting EditValue to a MyItem
' binds its DataTable and applies its header and editability flags. Any other value unbinds the
' grid.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid

Namespace Global.CustomEditor

    ''' <summary>
    ''' Shows a TABLE field's grid. EditValue takes the field's MyItem.
    ''' </summary>
    Public Class EditorContent
        Inherits System.Windows.Forms.UserControl

        Private ReadOnly grid As New GridControl
        Private ReadOnly view As New GridView
        Private item As MyItem

        Public Sub New()
            grid.MainView = view
            grid.Dock = DockStyle.Fill
            view.OptionsView.ShowGroupPanel = False
            Controls.Add(grid)
        End Sub

        Public Property EditValue As Object
            Get
                Return item
            End Get
            Set(value As Object)
                ' A value that is not a MyItem leaves item as Nothing, so the getter then returns
                ' Nothing rather than the value that was passed in.
                item = TryCast(value, MyItem)
                If item Is Nothing Then
                    grid.DataSource = Nothing
                    Exit Property
                End If
                view.OptionsView.ShowColumnHeaders = item.showColHeader
                view.OptionsBehavior.Editable = item.Edittable
                grid.DataSource = item.dtGrid
            End Set
        End Property
    End Class

End Namespace
