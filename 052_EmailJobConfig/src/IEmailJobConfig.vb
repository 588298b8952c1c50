' Declares the enums used by a job's settings and the contract of the email job class. That
' contract covers the stored settings, plus the calls that list profiles and date properties,
' load, save and schedule a job, fetch matching file ids and send an email per file.
#Region "Imports"
Imports System.Collections.Generic
Imports System.Data
#End Region

#Region "ENUM"
''' <summary>
''' Chooses which file lookup main asks for, passed as the first argument of getFileID and
''' getMissedFileID.
''' </summary>
Public Enum ApplyTo
    FileOnly = 0
    FolderOnly = 1
    FilesAndFolders = 2
End Enum

''' <summary>
''' Period the job counts in; main passes it as the dwm argument.
''' </summary>
Public Enum EmailInterval
    Days = 0
    Weeks = 1
    Months = 2
End Enum

''' <summary>
''' Together with QualifyExact, decides whether main negates SendEmailTime before the lookup.
''' </summary>
Public Enum EmailDuration
    Before = 0
    After = 1
End Enum

Public Enum DayTimeformat
    AM = 0
    PM = 1
End Enum
#End Region

Public Interface IEmailJobConfig
#Region "Properties for Email Job Config"

    Property IsEnable As Boolean

    Property FolderId As List(Of String)

    Property Applyto As ApplyTo

    Property ProfileId As String

    Property PropertyId As String

    Property SendEmailTime As Short

    Property SendEmailDuration As EmailDuration

    Property SendEmailInterval As EmailInterval

    Property EmailResendTime As String

    Property TimeFormat As DayTimeformat

    Property Addcriteria As Boolean

    Property Addindexname As String

    Property Addisnotis As Boolean

    Property Addvalue As String

    Property AddExtracriteria As Boolean

    Property AddExtraindexname As String

    Property AddExtraisnotis As Boolean

    Property AddExtravalue As String

    Property QualifyExact As Boolean
    Property Runjob As Integer
    Property Weekday As Integer
    Property Monthday As Integer
    Property Username As String
    Property UserGroupIDs As String
    Property IsConsolidatedEmail() As Boolean

#End Region

#Region "Function for Email Job Config"
    Function getAllProfile() As DataTable
    Function getDateProperties(ByVal profilename As String) As DataTable
    Sub GetDetails(ByVal JobId As Integer)
    Function SaveJob(ByVal mode As EmailFileOpenMode, Optional ByVal EmailJobConfig As EmailJobConfig.EmailJobConfig = Nothing) As Boolean
    Sub setTaskSchedular()
    ''' <summary>
    ''' Going by main's calls, dtf is an ApplyTo value, dwm an EmailInterval and l the signed
    ''' offset, and getMissedFileID also takes the slot date d.
    ''' </summary>
    Function getFileID(ByVal dtf As Integer, ByVal ProfileId As String, ByVal Propertyid As String, ByVal dwm As Integer, ByVal l As Integer) As DataTable
    Function getMissedFileID(ByVal dtf As Integer, ByVal ProfileId As String, ByVal Propertyid As String, ByVal dwm As Integer, ByVal l As Integer, ByVal d As Date) As DataTable
    Function sendEmail(ByVal Fid As String) As Integer
#End Region

End Interface
