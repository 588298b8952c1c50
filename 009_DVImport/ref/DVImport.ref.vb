' Reference-only signatures of 009's MainModule.Main and clsIPC (see DVImport.ref.vbproj).
Public Module MainModule
    Public Sub Main(ByVal args() As String)
    End Sub
End Module

Public Class clsIPC
    Public EnableLocalSave As Boolean
    Public ReturnMessageIPC As String
    Public Sub MessageParse(ByVal strMessage As String)
    End Sub
End Class
