''' <summary>
''' Carries one file's ID, name, stored path and the token it belongs to, as plain auto-properties
''' behind ISignRequestFileInfo. Dispose releases nothing; it only sets a flag and suppresses
''' finalization.
''' </summary>
Public Class SignRequest_FileInfo
    Implements ISignRequestFileInfo, IDisposable

    Private disposedValue As Boolean

    Public Property FileID As String Implements ISignRequestFileInfo.FileID
    Public Property FileName As String Implements ISignRequestFileInfo.FileName
    Public Property FileNamePath As String Implements ISignRequestFileInfo.FileNamePath
    Public Property TokenID As String Implements ISignRequestFileInfo.TokenID

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            ' The flag makes a second Dispose call do nothing; no other member reads it.
            disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. put cleanup code in 'Dispose(disposing As Boolean)' method
        Dispose(disposing:=True)
        ' The class declares no finalizer, so this call only tells the runtime that none needs to
        ' run.
        GC.SuppressFinalize(Me)
    End Sub

End Class
