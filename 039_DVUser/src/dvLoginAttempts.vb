''' <summary>
''' The login-attempts panel on 014's frmServer: the members that its designer sets.
''' </summary>
Public Class dvLoginAttempts
    Inherits UserControl
    Public Property ConnectionString As String = ""
    Public Property ControlUseAt As UseAt
    Public Property ScaleFactor As Single = 1
    Public Property TwoFARemDev_Days As Integer
    Public Property TwoFARemDevice As Boolean
    Public Property TwoFAUseApp As Boolean
    Public Property TwoFAUseEmail As Boolean
End Class
