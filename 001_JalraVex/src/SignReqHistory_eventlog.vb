' Holds one activity record for a token and file: who acted, when, from which IP address and
' device, the activity text and the file name. These are exposed through ISignReqHistory_EventLog,
' and the class has no behaviour beyond storing the values.
Imports JalraVex.MelranexRequestLink

Public Class SignReqHistory_eventlog
    Implements ISignReqHistory_EventLog
    Implements IDisposable


    Public Property TokenID As String Implements ISignReqHistory_EventLog.TokenID
    Public Property FileID As String Implements ISignReqHistory_EventLog.FileID
    Public Property RecipientName As String Implements ISignReqHistory_EventLog.RecipientName
    Public Property ActivityDate As Date Implements ISignReqHistory_EventLog.ActivityDate
    Public Property IPAddress As String Implements ISignReqHistory_EventLog.IPAddress
    Public Property Device As String Implements ISignReqHistory_EventLog.Device
    Public Property Activity As String Implements ISignReqHistory_EventLog.Activity
    Public Property FileName As String Implements ISignReqHistory_EventLog.FileName
    Private disposedValue As Boolean

    ''' <summary>
    ''' Only sets disposedValue; nothing is released, so repeated Dispose calls have no further
    ''' effect.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then

            disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
End Class
