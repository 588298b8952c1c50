' Sets up a DevExpress grid lookup editor whose dropdown uses a custom grid control, view and
' painter, so each cell marks the parts of its text that match the view's extra filter text. The
' repository item registers the editor when its type is first used and creates the custom grid and
' view. After loading, it hands its owning editor to the button painter. The registrator ties the
' name "CustomGridView" to both view and painter creation, which is how CustomGridControl's
' default view is resolved. The button painter also holds lowercase, quote-stripped substring
' search helpers.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Registrator
Imports DevExpress.Data
Imports DevExpress.XtraEditors.Drawing
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraGrid.Views.Base

Public Class CustomGridControl
    Inherits DevExpress.XtraGrid.GridControl
    Protected Overrides Sub RegisterAvailableViewsCore(ByVal collection As DevExpress.XtraGrid.Registrator.InfoCollection)
        MyBase.RegisterAvailableViewsCore(collection)
        ' Adding the registrator here is what lets CreateView("CustomGridView") below find a
        ' factory for that name.
        collection.Add(New CustomGridInfoRegistrator())
    End Sub

    Protected Overrides Function CreateDefaultView() As DevExpress.XtraGrid.Views.Base.BaseView
        ' The name must match CustomGridInfoRegistrator.ViewName, or no registered factory answers
        ' this lookup.
        Return CreateView("CustomGridView")
    End Function
End Class
Public Class CustomGridPainter
    Inherits DevExpress.XtraGrid.Views.Grid.Drawing.GridPainter

    Public Sub New(ByVal view As CustomGridView)
        MyBase.New(view)
    End Sub

    Public Overridable Shadows ReadOnly Property View As CustomGridView
        Get
            Return TryCast(MyBase.View, CustomGridView)
        End Get
    End Property

    Protected Overrides Sub DrawRowCell(ByVal e As DevExpress.XtraGrid.Views.Grid.Drawing.GridViewDrawArgs, ByVal cell As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridCellInfo)
        ' Contains matching lets the filter text be found anywhere inside the cell text, not only
        ' at its start.
        cell.ViewInfo.MatchedStringUseContains = True
        cell.ViewInfo.MatchedString = View.GetExtraFilterText
        cell.State = GridRowCellState.Default
        ' This code line ensures that the cell state change will be discarded when the updating appearance occurs in the UnScrollable area. If this state (Focused) is applied, the updated "Matched" appearance will be immediately repainted by this appearance.
        e.ViewInfo.UpdateCellAppearance(cell)
        MyBase.DrawRowCell(e, cell)
    End Sub
End Class
Public Class CustomGridInfoRegistrator
    Inherits DevExpress.XtraGrid.Registrator.GridInfoRegistrator

    Public Sub New()
    End Sub

    Public Overrides Function CreatePainter(ByVal view As DevExpress.XtraGrid.Views.Base.BaseView) As DevExpress.XtraGrid.Views.Base.BaseViewPainter
        ' A view that is not a GridView reaches the painter as Nothing, while a GridView that is
        ' not a CustomGridView makes CType throw.
        Return New CustomGridPainter(CType(TryCast(view, DevExpress.XtraGrid.Views.Grid.GridView), CustomGridView))
    End Function

    Public Overrides ReadOnly Property ViewName As String
        Get
            Return "CustomGridView"
        End Get
    End Property

    Public Overrides Function CreateView(ByVal grid As DevExpress.XtraGrid.GridControl) As DevExpress.XtraGrid.Views.Base.BaseView
        Dim res As New CustomGridView()
        ' Binds the new view to the grid that asked for it before it is returned.
        res.SetGridControlAccessMetod(grid)
        Return res
    End Function

End Class


<UserRepositoryItem("RegisterCustomGridLookUpEdit")> _
Public Class RepositoryItemCustomGridLookUpEdit
    Inherits RepositoryItemGridLookUpEdit
    Public Const CustomGridLookUpEditName As String = "CustomGridLookUpEdit"
    ''' <summary>
    ''' Runs once before the type is first used, so the editor name is registered before any
    ''' instance exists.
    ''' </summary>
    Shared Sub New()
        RegisterCustomGridLookUpEdit()
    End Sub
    Public Sub New()
    End Sub

    Protected Overrides Sub OnLoaded()
        MyBase.OnLoaded()
        ' Gives the painter the editor that owns this item, once base loading has finished.
        TryCast(Painter, MyButtonEditPainter).Owner = OwnerEdit
    End Sub
    Public Function GetDataController() As DataController
        ' Exposes the protected data controller to callers outside the item.
        Return GetController()
    End Function

    Public Overrides ReadOnly Property EditorTypeName() As String
        Get
            Return RepositoryItemCustomGridLookUpEdit.CustomGridLookUpEditName
        End Get
    End Property


    Dim _TextEditStyleEx As TextEditStyles

    Public Property TextEditStyleEx() As TextEditStyles
        Get
            Return _TextEditStyleEx
        End Get
        Set(ByVal value As TextEditStyles)
            _TextEditStyleEx = value
            ' Keeps the base TextEditStyle in step; setting TextEditStyle directly instead leaves
            ' the getter returning the older stored value.
            TextEditStyle = _TextEditStyleEx
        End Set
    End Property


    Public Shared Sub RegisterCustomGridLookUpEdit()
        ' Maps the editor name to the editor, repository item, view info and painter types, with
        ' the painter created once here at registration.
        EditorRegistrationInfo.Default.Editors.Add(New EditorClassInfo(RepositoryItemCustomGridLookUpEdit.CustomGridLookUpEditName, GetType(CustomGridLookUpEdit), GetType(RepositoryItemCustomGridLookUpEdit), GetType(GridLookUpEditBaseViewInfo), New MyButtonEditPainter(), True))
    End Sub

    Protected Overrides Function CreateViewInstance() As DevExpress.XtraGrid.Views.Base.ColumnView
        Return New CustomGridView()
    End Function

    Protected Overrides Function CreateGrid() As DevExpress.XtraGrid.GridControl
        Return New CustomGridControl()
    End Function

End Class
Public Class MyButtonEditPainter
    Inherits ButtonEditPainter
    ''' <summary>
    ''' Filled in by RepositoryItemCustomGridLookUpEdit.OnLoaded.
    ''' </summary>
    Public Owner As GridLookUpEdit

    Public Sub New()
    End Sub

    Private Function GetStringWithoutQuotes(ByVal findText As String) As String
        ' For example, He said "Hi" becomes he said hi.
        Return findText.ToLower().Replace(ControlChars.Quote, String.Empty)
    End Function
    Private Function FindSubStringStartPosition(ByVal dispalyText As String, ByVal findText As String) As Integer
        Dim searchText As String = GetStringWithoutQuotes(findText)
        ' Both sides are lowercased, so "Main Street" searched for "ST" gives 5. A missing match
        ' gives -1, and an empty search text gives 0.
        Return dispalyText.ToLower.IndexOf(searchText)
    End Function
End Class
