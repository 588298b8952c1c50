Partial Public Module MainModule
    ''' <summary>
    ''' The state an Office add-in keeps across its host's events (imported by the Excel add-in): the check-out tag of
    ''' the opened document, its path from the last IPC reply, whether to stamp, whether a check-out came from the
    ''' add-in and whether the add-in closes the document itself.
    ''' </summary>
    Public Class publicVariable
        Public Shared StrTag As String
        Public Shared strPath As String
        Public Shared blnDoStamp As Boolean
        Public Shared blnAddinsCheckOut As Boolean
        Public Shared blnCheckinClose As Boolean
    End Class
End Module
