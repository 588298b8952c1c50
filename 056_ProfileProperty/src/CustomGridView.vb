' The grid view that CustomGridControl and RepositoryItemCustomGridLookUpEdit create; its painter
' reads the view's find-filter text to highlight matches.
Public Class CustomGridView
    Inherits DevExpress.XtraGrid.Views.Grid.GridView
End Class
