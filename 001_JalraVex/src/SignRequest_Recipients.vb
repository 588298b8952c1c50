''' <summary>
''' Describes one recipient of a sign request: the email address, name, order and status as strings,
''' the token and sub-token that link it to the request, and two nullable dates that may hold no
''' value. Dispose only sets a flag and suppresses finalization; nothing is released.
''' </summary>
Public Class SignRequest_Recipients
    Implements ISignRequestRecipients, IDisposable

    Public Property RecipientEmailID As String Implements ISignRequestRecipients.RecipientEmailID
    Public Property RecipientName As String Implements ISignRequestRecipients.RecipientName
    Public Property Recp_Order As String Implements ISignRequestRecipients.Recp_Order
    Public Property status As String Implements ISignRequestRecipients.status
    Public Property SubTokenID As String Implements ISignRequestRecipients.SubTokenID
    Public Property TokenID As String Implements ISignRequestRecipients.TokenID
    ''' <summary>
    ''' Being nullable, LastActivityDate and SentOn can be Nothing instead of a default date.
    ''' </summary>
    Public Property LastActivityDate As Date? Implements ISignRequestRecipients.LastActivityDate
    Public Property SentOn As Date? Implements ISignRequestRecipients.SentOn

    Private disposedValue As Boolean

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            ' The flag makes a second Dispose call do nothing.
            disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. put cleanup code in 'Dispose(disposing As Boolean)' method
        Dispose(disposing:=True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
