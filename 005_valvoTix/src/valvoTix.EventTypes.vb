' Defines nested argument classes, enumerations and delegate signatures for handlers of audit,
' checkout, close and full-screen notifications; each argument class is a plain set of public
' fields with no validation or defaults.
Partial Public Class valvoTix
    Inherits System.Windows.Forms.UserControl

    Public Class DocumentCheckoutArg
        Public FileID As String
        Public FileName As String
    End Class

    Public Class AuditEventArg
        Public FileId As String
        Public AuditType As AuditEvent
        Public ExportLocation As String
    End Class

    ''' <summary>
    ''' Values start at 1, so a new AuditEventArg whose AuditType is never set holds zero, which
    ''' matches no named member.
    ''' </summary>
    Public Enum AuditEvent As Integer
        Export = 1
        PrintPreview = 2
    End Enum

    Public Delegate Sub AuditEventChangedEventHandler(e As AuditEventArg)
    Public Delegate Sub ControlClosedEventHandler()
    Public Delegate Sub DocumentCheckoutEventHandler(e As DocumentCheckoutArg)

    Public Enum DocumentLoadStatus As Integer
        Success = 1
        PasswordProtectred = 2
        NoPreview = 3
    End Enum

    Private Enum MouseMode As Integer
        MouseModeDefault = 0
        MouseModeWindowLeveling = 1
    End Enum

    ''' <summary>
    ''' Reuses DocumentCheckoutArg, so full-screen handlers receive the same file ID and file name
    ''' as checkout handlers.
    ''' </summary>
    Public Delegate Sub ShowFullScreenEventHandler(e As DocumentCheckoutArg)

End Class
