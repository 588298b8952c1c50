''' <summary>
''' Declares one sent-email log record, covering the job, status, sent date, sender, recipients,
''' subject, body, attachment and error text, plus an addLog call that takes a job configuration
''' object.
''' </summary>
Public Interface IEmailLog
#Region "Properties of Email Log"

    Property LogId As Integer
    Property JobId As Integer
    Property JobName As Integer
    Property status As Boolean
    Property SentDate As String
    Property FromEmail As String
    Property FromTo As String
    Property ToEmail As String
    Property Cc As String

    Property Bcc As String
    Property Subject As String
    Property EmailBody As String
    Property FromName As String
    Property AttachmentID As String
    Property AttachmentName As String
    Property ErrorMessage As String

#End Region
#Region "Functions for Email Log"
    Function addLog(ByVal EmailJobConfig As EmailJobConfig.EmailJobConfig) As Object
#End Region
End Interface
