''' <summary>
''' The user panel that 014's FrmDVnewuser hosts: the members that its designer and form set.
''' </summary>
Public Class DVUserControl
    Inherits UserControl
    Public Property Active As Boolean
    Public Property Authentication As String
    Public Property blnTrail As Boolean
    Public Property ConcUserkey As Integer
    Public Property ConnectionString As String = ""
    Public Property ControlUseAt As UseAt
    Public Property EKeyCount As Integer
    Public Property Email As String
    Public Property enabledOnlyReadOnlyProperty As Boolean
    Public Property ExternalUser As Integer
    Public Property FullName As String
    Public Property Groups As String
    Public Property KeyCount As Integer
    Public Property NamedUser As Integer
    Public Property OpenMode As Integer
    Public Property ReadonllyUser As Integer
    Public Property ReadOnlyUser As Boolean
    Public Property RKeyCount As Integer
    Public Property scaleFactor As Single = 1
    Public Property UserID As String
    Public Property UserName As String
    Public openFor As Integer
    Public intSaveMode As Short

    Public Sub PerformSaveClose(ByVal i As Integer)
        If i = SaveClose.Close AndAlso ParentForm IsNot Nothing Then ParentForm.DialogResult = DialogResult.Cancel
    End Sub
End Class
