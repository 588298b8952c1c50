''' <summary>
''' The directory-user panel that 014's FrmADUser hosts: the members that its designer and form set.
''' </summary>
Public Class ADUserControl
    Inherits UserControl
    Public Property blnTrail As Boolean
    Public Property ConnectionString As String = ""
    Public Property ControlUseAt As UseAt
    Public Property enabledOnlyReadOnlyPropertyforAD As Boolean
    Public Property ExternalUser As Integer
    Public Property NamedUser As Integer
    Public Property ReadonllyUser As Integer
    Public Property RKeyCount As Integer
    Public openFor As Integer

    Public Sub PerformSaveClose(ByVal i As Integer)
        If i = SaveClose.Close AndAlso ParentForm IsNot Nothing Then ParentForm.DialogResult = DialogResult.Cancel
    End Sub
End Class
