' Holds the sender, recipients, subject, body and attachment paths of one email, with any number
' of attachments kept in a list.
Imports System.Collections.Generic
Public Interface IEmailTemplateConfig
    Property FromName() As String
    Property FromEmail() As String
    Property EmailTo() As String
    Property EmailCC() As String
    Property EmailBcc() As String
    Property Subject() As String
    Property EmailBody() As String
    Property AttachmentFileNamePath() As List(Of String)
End Interface
