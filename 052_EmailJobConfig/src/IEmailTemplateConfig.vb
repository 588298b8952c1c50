' Declares the recipient fields and the attachment file path list of an email template
' configuration.
Imports System.Collections.Generic

Public Interface IEmailTemplateConfig
#Region "Properties of Email Template Configuration"
    Property EmailTo As String
    Property EmailCC As String
    Property EmailBcc As String
    Property AttachmentFileNamePath As List(Of String)

#End Region

End Interface
