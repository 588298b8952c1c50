Namespace Global.CustomEditor

    ''' <summary>
    ''' The value of a TABLE field: its grid of cells and whether the cells can be edited and the
    ''' column headers shown.
    ''' </summary>
    Public Class MyItem
        Public Property dtGrid As DataTable
        Public Property Edittable As Boolean
        Public Property showColHeader As Boolean
    End Class

End Namespace
