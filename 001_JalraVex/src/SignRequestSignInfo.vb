''' <summary>
''' Holds the details of one signature placement (file, token and sub-token, page number, size,
''' location, field type and key) as plain auto-properties behind ISignRequestSignInfo. Dispose
''' releases nothing and only sets a flag.
''' </summary>
Public Class SignRequestSignInfo
    Implements ISignRequestSignInfo, IDisposable

    Private disposedValue As Boolean

    Public Property FileID As String Implements ISignRequestSignInfo.FileID
    Public Property SignSize As String Implements ISignRequestSignInfo.SignSize
    Public Property SignLocation As String Implements ISignRequestSignInfo.SignLocation
    Public Property TokenID As String Implements ISignRequestSignInfo.TokenID
    Public Property SubTokenID As String Implements ISignRequestSignInfo.SubTokenID
    Public Property IDKey As String Implements ISignRequestSignInfo.IDKey
    Public Property FieldType As String Implements ISignRequestSignInfo.FieldType
    Public Property PageNum As Integer Implements ISignRequestSignInfo.PageNum

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            ' The flag makes a second Dispose call do nothing; no other member reads it.
            disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. put cleanup code in 'Dispose(disposing As Boolean)' method
        Dispose(disposing:=True)
    End Sub
End Class
