''' <summary>
''' The group panel that 014's FrmGroups hosts: the members that its designer and form set.
''' </summary>
Public Class DVGroupUserControl
    Inherits UserControl
    Public Property ConnectionString As String = ""
    Public Property ControlUseAt As UseAt
    Public Property strgid As String
    Public Property UserID As String
    Public intsavemode As Short

    Public Sub PerformSaveClose(ByVal i As SaveClose)
        If i = SaveClose.Close AndAlso ParentForm IsNot Nothing Then ParentForm.DialogResult = DialogResult.Cancel
    End Sub
End Class
