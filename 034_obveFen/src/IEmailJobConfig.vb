' Declares the settings and operations of an email job: its folder list, profile and property,
' send timing, up to two index criteria, and the calls that load, save, look up files, send and
' schedule it.
Imports System.Collections.Generic
Public Interface IEmailJobConfig
    Property JobId() As Integer
    Property IsEnable() As Boolean
    Property JobName() As String
    ''' <summary>
    ''' A list, so one job can cover several folders; Applyto then chooses files, folders or both.
    ''' </summary>
    Property FolderId() As List(Of String)
    Property Applyto() As ApplyTo
    Property ProfileId() As String
    Property PropertyId() As String
    Property SendEmailDuration() As EmailDuration
    Property SendEmailTime() As Int16
    Property SendEmailInterval() As EmailInterval
    Property EmailResendTime() As String
    Property TimeFormat() As DayTimeformat
    Property Lastrundate() As String
    Property Addcriteria() As Boolean
    Property Addindexname() As String
    Property Addisnotis() As Boolean
    Property Addvalue() As String
    Property AddExtracriteria() As Boolean
    Property AddExtraindexname() As String
    Property AddExtraisnotis() As Boolean
    Property AddExtravalue() As String
    Property QualifyExact() As Boolean
    Property Runjob() As Integer
    Property Weekday() As Integer
    Property Monthday() As Integer
    Property Username() As String
    Property UserGroupIDs() As String
    Property IsConsolidatedEmail() As Boolean
    Function getAllProfile() As DataTable
    Function getDateProperties(ByVal profilename As String) As DataTable

    Sub GetDetails(ByVal JobId As Integer)
    ''' <summary>
    ''' The mode here is the top-level EmailFileOpenMode (ADD or EDIT), not the same-named enum
    ''' nested in MainModule; the config argument is optional and defaults to Nothing.
    ''' </summary>
    Function SaveJob(ByVal mode As EmailFileOpenMode, Optional ByVal EmailJobConfig As EmailJobConfig = Nothing) As Boolean
    Function getFileID(ByVal dtf As Integer, ByVal ProfileId As String, ByVal Propertyid As String, ByVal dwm As Integer, ByVal l As Integer) As DataTable
    Function sendEmail(ByVal Fid As String) As Integer
    Function setEmailSchedule(ByVal taskname As String, ByVal mode As Boolean) As Integer
End Interface
