' A grid lookup editor that finds rows by case-insensitive "contains" matching on each visible
' row's display text. It also clears the auto-search highlight once the typed text is no longer
' part of the editor's text. The shared constructor registers the matching repository item before
' any instance exists. The shadowed Properties returns the editor's settings typed as that
' repository item.
Imports DevExpress.Data
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Popup
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Melranexdbop.DBConn


Public Class CustomGridLookUpEdit
    Inherits GridLookUpEdit

    ''' <summary>
    ''' A shared constructor runs once, before the first instance is built, so the repository item
    ''' is registered before any editor is created.
    ''' </summary>
    Shared Sub New()
        RepositoryItemCustomGridLookUpEdit.RegisterCustomGridLookUpEdit()
    End Sub
    Public Sub New()
        MyBase.New()
    End Sub
    Protected Overrides Sub OnEditValueChanging(ByVal e As ChangingEventArgs)
        MyBase.OnEditValueChanging(e)
    End Sub

    'Replaced CheckAutoSearchText routine so auto text not displayed/selectioned due to character input 
    Protected Overrides Sub CheckAutoSearchText(ByVal emptyAutoSearchText As Boolean)
        Dim oldText As String = Me.AutoSearchText
        ' Search text is dropped when the editor is neither popped open nor active, or when the
        ' caller asks for it to be emptied.
        If (Not Me.IsPopupOpen And Not Me.IsEditorActive) Or emptyAutoSearchText Then
            Me.AutoSearchText = String.Empty
        End If
        If AutoSearchText.Length > 0 Then
            Dim displayText As String = Me.Text.ToLower
            Dim autoText = Me.AutoSearchText.ToLower
            If Not displayText.Contains(autoText) Then Me.AutoSearchText = String.Empty
        End If
        ' The highlight is cleared and the control repainted only when the search text actually
        ' changed, which avoids a redraw on every key.
        If oldText = AutoSearchText Then
            Return
        Else
            Me.ViewInfo.MatchedString = String.Empty
            Me.Invalidate()
        End If
    End Sub

    'Replaced to take into account filter condition
    Protected Overrides Function FindItem(ByVal text As String, ByVal startIndex As Integer) As Integer
        Dim i As Integer
        If Not IsReady Then Return -1
        ' Rows are scanned from the first visible row. The first row whose display text, derived
        ' from its key, contains the lowercased text wins: "ann" matches "Joanne". Returns -1 when
        ' not ready or when nothing matches.
        Dim controller As DataController = Properties.GetDataController()
        Dim listCount As Integer = controller.VisibleListSourceRowCount
        text = text.ToLower
        For i = 0 To listCount - 1
            Dim key As Object = controller.GetValueEx(i, Properties.ValueMember)
            Dim value As Object = controller.GetValueEx(i, Properties.DisplayMember)
            Dim curString As String = Properties.GetDisplayText(key).ToLower
            If curString.Contains(text) Then Return i
        Next
        Return -1
    End Function

    Public Overrides ReadOnly Property EditorTypeName() As String
        Get
            Return "CustomGridLookUpEdit"
        End Get
    End Property

    ''' <summary>
    ''' TryCast yields Nothing if the underlying repository item is of another type. Content
    ''' serialization makes the designer save the nested settings.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
     Public Shadows ReadOnly Property Properties() As RepositoryItemCustomGridLookUpEdit
        Get
            Return TryCast(MyBase.Properties, RepositoryItemCustomGridLookUpEdit)
        End Get
    End Property
End Class
