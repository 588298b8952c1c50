''' <summary>
''' Contract for a scheduled email job. It holds the job's identity and enable flag, and its target
''' folders with whether they cover files, folders or both. It names a profile and property, and
''' sets timing by duration, time, interval, time format, weekday and month day, with optional index
''' criteria. Implementers load a job with GetDetails and store it with SaveJob in ADD or EDIT mode.
''' They also list profiles and date properties, fetch file IDs, send mail and turn a named schedule
''' on or off.
''' </summary>
Public Interface IEmailJobConfig
    Property JobId As Integer
    Property IsEnable As Boolean
    Property JobName As String
    Property FolderId As List(Of String)
    Property Applyto As ApplyTo
    Property ProfileId As String
    Property PropertyId As String
    Property SendEmailDuration As EmailDuration
    Property SendEmailTime As Short
    Property SendEmailInterval As EmailInterval
    Property EmailResendTime As String
    Property TimeFormat As DayTimeformat
    Property Lastrundate As String
    Property Addcriteria As Boolean
    Property Addindexname As String
    Property Addisnotis As Boolean
    Property Addvalue As String
    Property QualifyExact As Boolean
    Property Runjob As Integer
    Property Weekday As Integer
    Property Monthday As Integer
    Property Username As String
    Function getAllProfile() As DataTable
    Function getDateProperties(ByVal profilename As String) As DataTable
    Sub GetDetails(ByVal JobId As Integer)
    Function SaveJob(ByVal mode As EmailFileOpenMode, Optional ByVal EmailJobConfig As Global.Server_Application.EmailJobConfig.EmailJobConfig = Nothing) As Boolean
    Function getFileID(ByVal dtf As Integer, ByVal ProfileId As String, ByVal Propertyid As String, ByVal dwm As Integer, ByVal l As Integer) As DataTable
    Function sendEmail(ByVal Fid As String) As Integer
    Function setEmailSchedule(ByVal taskname As String, ByVal mode As Boolean) As Integer
End Interface
