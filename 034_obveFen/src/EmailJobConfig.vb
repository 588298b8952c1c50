' Stores the settings and email template of one scheduled email job, and moves them between the
' object, the database and the Windows Task Scheduler. GetDetails fills the properties from three
' result tables: the job row, the template row and the attachment rows. SaveJob writes the
' properties back, takes the job id the procedure returns, and then saves one attachment row per
' entry, using GetPath to turn stored paths into their saved form. setEmailSchedule reads
' EmailResendTime, TimeFormat, Runjob, Weekday, Monthday and JobId, so those must be set first,
' for example by GetDetails. The lookup functions getAllProfile, getDateProperties and getFileID
' read only their arguments, not instance state.
Imports System
Imports System.Data
Imports Microsoft.Win32.TaskScheduler
Imports GalbeRio


Public Class EmailJobConfig
    Implements IEmailJobConfig
    Implements IEmailTemplateConfig
    Implements IDisposable
    ''' <summary>
    ''' Starts as After, so a new instance reports After until GetDetails or the setter changes it.
    ''' Dispose sets it back to Before.
    ''' </summary>
    Dim _sendemailduration As EmailDuration = EmailDuration.After

    Private _Applyto As ApplyTo
    ''' <summary>
    ''' Kept as text. setEmailSchedule parses it with TimeSpan.Parse and reads the hour as a 12-hour
    ''' value alongside TimeFormat, and SaveJob sends it as a DateTime parameter. A value such as
    ''' "07:30" satisfies both.
    ''' </summary>
    Private _EmailResendTime As String
    ''' <summary>
    ''' GetDetails fills it by splitting the comma-separated FOLDERLIST column, and SaveJob joins it
    ''' back with commas. Entries should therefore not contain commas themselves.
    ''' </summary>
    Private _FolderId As List(Of String)

    Private _IsEnable As Boolean
    Private _JobId As Integer
    Private _JobName As String
    Private _ProfileId As String
    Private _PropertyId As String
    Private _SendEmailInterval As EmailInterval
    Private _SendEmailTime As Short
    Private _TimeFormat As DayTimeformat
    ''' <summary>
    ''' When loaded by GetDetails, each entry is at the same index as its id in _listId. SaveJob
    ''' sends every entry both as the attachment id and, after resolving it, as the stored path.
    ''' </summary>
    Private _AttachmentFileNamePath As List(Of String)
    Private _EmailBcc As String
    Private _EmailBody As String
    Private _EmailCC As String
    Private _EmailTo As String
    Private _FromEmail As String
    Private _FromName As String
    Private _Subject As String
    ''' <summary>
    ''' An empty value, or Nothing, is saved as a database null when a job is edited. A new job
    ''' always saves a null here.
    ''' </summary>
    Private _Lastrundate As String
    ''' <summary>
    ''' This field and the three after it hold the primary criterion. SaveJob may exchange them with
    ''' the four extra-criterion fields, depending on which of the two flags is set.
    ''' </summary>
    Private _Addcriteria As Boolean
    Private _Addindexname As String
    Private _Addisnotis As Boolean
    Private _Addvalue As String
    Private _QualifyExact As Boolean
    ''' <summary>
    ''' Selects the trigger in setEmailSchedule: 0 gives a daily trigger, 1 a weekly trigger, and
    ''' any other value a monthly trigger.
    ''' </summary>
    Private _Runjob As Integer
    ''' <summary>
    ''' The single day of the month used by the monthly trigger. SaveJob replaces 0 with -99 on this
    ''' object before sending it.
    ''' </summary>
    Private _Monthday As Integer
    ''' <summary>
    ''' Used as a bit position for the weekly trigger: the day flag is 2 raised to this value.
    ''' </summary>
    Private _Weekday As Integer
    ''' <summary>
    ''' Filled by GetDetails from the USERNAME column. SaveJob sends JobOwner, not this field, as
    ''' the USERNAME parameter.
    ''' </summary>
    Private _UserName As String
    ''' <summary>
    ''' Attachment ids rebuilt by GetDetails, in the same order as AttachmentFileNamePath. Neither
    ''' interface exposes it.
    ''' </summary>
    Private _listId As List(Of String)
    Private _JobOwner As String
    Private _AddExtracriteria As Boolean
    Private _AddExtraindexname As String
    Private _AddExtraisnotis As Boolean
    Private _AddExtravalue As String
    Private _IsConsolidatedEmail As Boolean
    ''' <summary>
    ''' SaveJob uses its length as the parameter size, so it must hold a string, not Nothing, before
    ''' saving.
    ''' </summary>
    Private _UserGroupIDs As String

    Public Property Applyto As ApplyTo Implements IEmailJobConfig.Applyto
        Get
            Return _Applyto
        End Get
        Set(value As ApplyTo)
            _Applyto = value
        End Set
    End Property

    Public Property EmailResendTime As String Implements IEmailJobConfig.EmailResendTime
        Get
            Return _EmailResendTime
        End Get
        Set(value As String)
            _EmailResendTime = value
        End Set
    End Property
    Public Property FolderId As List(Of String) Implements IEmailJobConfig.FolderId
        Get
            Return _FolderId
        End Get
        Set(value As List(Of String))
            _FolderId = value
        End Set
    End Property
    Public Property IsEnable As Boolean Implements IEmailJobConfig.IsEnable
        Get
            Return _IsEnable
        End Get
        Set(value As Boolean)
            _IsEnable = value
        End Set
    End Property
    Public Property JobId As Integer Implements IEmailJobConfig.JobId
        Get
            Return _JobId
        End Get
        Set(value As Integer)
            _JobId = value
        End Set
    End Property
    Public Property JobName As String Implements IEmailJobConfig.JobName
        Get
            Return _JobName
        End Get
        Set(value As String)
            _JobName = value
        End Set
    End Property
    Public Property ProfileId As String Implements IEmailJobConfig.ProfileId
        Get
            Return _ProfileId
        End Get
        Set(value As String)
            _ProfileId = value
        End Set
    End Property
    Public Property PropertyId As String Implements IEmailJobConfig.PropertyId
        Get
            Return _PropertyId
        End Get
        Set(value As String)
            _PropertyId = value
        End Set
    End Property
    Public Property SendEmailInterval As EmailInterval Implements IEmailJobConfig.SendEmailInterval
        Get
            Return _SendEmailInterval
        End Get
        Set(value As EmailInterval)
            _SendEmailInterval = value
        End Set
    End Property
    Public Property SendEmailTime As Short Implements IEmailJobConfig.SendEmailTime
        Get
            Return _SendEmailTime
        End Get
        Set(value As Short)
            _SendEmailTime = value
        End Set
    End Property
    Public Property TimeFormat As DayTimeformat Implements IEmailJobConfig.TimeFormat
        Get
            Return _TimeFormat
        End Get
        Set(value As DayTimeformat)
            _TimeFormat = value
        End Set
    End Property
    Public Property AttachmentFileNamePath As List(Of String) Implements IEmailTemplateConfig.AttachmentFileNamePath
        Get
            Return _AttachmentFileNamePath
        End Get
        Set(value As List(Of String))
            _AttachmentFileNamePath = value
        End Set
    End Property
    Public Property EmailBcc As String Implements IEmailTemplateConfig.EmailBcc
        Get
            Return _EmailBcc
        End Get
        Set(value As String)
            _EmailBcc = value
        End Set
    End Property
    Public Property EmailBody As String Implements IEmailTemplateConfig.EmailBody
        Get
            Return _EmailBody
        End Get
        Set(value As String)
            _EmailBody = value
        End Set
    End Property
    Public Property EmailCC As String Implements IEmailTemplateConfig.EmailCC
        Get
            Return _EmailCC
        End Get
        Set(value As String)
            _EmailCC = value
        End Set
    End Property
    Public Property EmailTo As String Implements IEmailTemplateConfig.EmailTo
        Get
            Return _EmailTo
        End Get
        Set(value As String)
            _EmailTo = value
        End Set
    End Property
    Public Property FromEmail As String Implements IEmailTemplateConfig.FromEmail
        Get
            Return _FromEmail
        End Get
        Set(value As String)
            _FromEmail = value
        End Set
    End Property
    Public Property FromName As String Implements IEmailTemplateConfig.FromName
        Get
            Return _FromName
        End Get
        Set(value As String)
            _FromName = value
        End Set
    End Property
    Public Property Subject As String Implements IEmailTemplateConfig.Subject
        Get
            Return _Subject
        End Get
        Set(value As String)
            _Subject = value
        End Set
    End Property
    Public Property Lastrundate As String Implements IEmailJobConfig.Lastrundate
        Get
            Return _Lastrundate
        End Get
        Set(value As String)
            _Lastrundate = value
        End Set
    End Property
    Public Property Addcriteria As Boolean Implements IEmailJobConfig.Addcriteria
        Get
            Return _Addcriteria
        End Get
        Set(value As Boolean)
            _Addcriteria = value
        End Set
    End Property
    Public Property Addindexname As String Implements IEmailJobConfig.Addindexname
        Get
            Return _Addindexname
        End Get
        Set(value As String)
            _Addindexname = value
        End Set
    End Property
    Public Property Addisnotis As Boolean Implements IEmailJobConfig.Addisnotis
        Get
            Return _Addisnotis
        End Get
        Set(value As Boolean)
            _Addisnotis = value
        End Set
    End Property
    Public Property Addvalue As String Implements IEmailJobConfig.Addvalue
        Get
            Return _Addvalue
        End Get
        Set(value As String)
            _Addvalue = value
        End Set
    End Property
    Public Property QualifyExact As Boolean Implements IEmailJobConfig.QualifyExact
        Get
            Return _QualifyExact
        End Get
        Set(value As Boolean)
            _QualifyExact = value
        End Set
    End Property
    Public Property Runjob As Integer Implements IEmailJobConfig.Runjob
        Get
            Return _Runjob
        End Get
        Set(value As Integer)
            _Runjob = value
        End Set
    End Property
    Public Property Monthday As Integer Implements IEmailJobConfig.Monthday
        Get
            Return _Monthday
        End Get
        Set(value As Integer)
            _Monthday = value
        End Set
    End Property
    Public Property Weekday As Integer Implements IEmailJobConfig.Weekday
        Get
            Return _Weekday
        End Get
        Set(value As Integer)
            _Weekday = value
        End Set
    End Property
    Public Property Username As String Implements IEmailJobConfig.Username
        Get
            Return _UserName
        End Get
        Set(value As String)
            _UserName = value
        End Set
    End Property
    ''' <summary>
    ''' Not part of either interface, so it can only be reached through the concrete class.
    ''' GetDetails replaces the list on every load.
    ''' </summary>
    Public Property listId As List(Of String)
        Get
            Return _listId
        End Get
        Set(value As List(Of String))
            _listId = value
        End Set
    End Property
    ''' <summary>
    ''' SaveJob sends this value as the USERNAME parameter, so set it before saving, even on an
    ''' object loaded by GetDetails.
    ''' </summary>
    Public Property JobOwner As String
        Get
            Return _JobOwner
        End Get
        Set(value As String)
            _JobOwner = value
        End Set
    End Property
    Public Property SendEmailDuration As EmailDuration Implements IEmailJobConfig.SendEmailDuration
        Get
            Return _sendemailduration
        End Get
        Set(value As EmailDuration)
            _sendemailduration = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the id and name of every profile, sorted by name. If an exception occurs it is
    ''' logged to the client or server log, as chosen by _controlUseAt, and the function ends
    ''' without a Return, so the caller gets Nothing.
    ''' </summary>
    Public Function getAllProfile() As DataTable Implements IEmailJobConfig.getAllProfile
        Try
            Dim dt As New DataTable
            dt = objDB.cmdDataTable("SELECT PROFILEID,PROFILENAME FROM PROFILE ORDER BY PROFILENAME ASC")
            Return dt
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.ClientLog, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.ServerLog, ex)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Looks up the profile by its name and returns that profile's properties whose data type is
    ''' DATE, sorted by name. If no profile has that name, the subquery yields no id and the table
    ''' is empty. Errors return Nothing after logging.
    ''' </summary>
    Public Function getDateProperties(ByVal profilename As String) As DataTable Implements IEmailJobConfig.getDateProperties
        Try
            Dim dt As New DataTable
            ' Each single quote in the name is doubled before the name is placed inside the SQL
            ' literal. For example, A'B becomes A''B, so the quote cannot end the literal early.
            dt = objDB.cmdDataTable("SELECT P.PROPERTYID,P.PROPERTYNAME FROM PROPERTIES P INNER JOIN (SELECT * FROM PROFILEPROPERTIES PP WHERE PROFILEID=(SELECT PROFILEID FROM PROFILE WHERE PROFILENAME='" & Replace(profilename, "'", "''") & "')) PP ON P.PROPERTYID=PP.PROPERTYID WHERE P.DATATYPE='DATE' ORDER BY P.PROPERTYNAME ASC")
            Return dt
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.ClientLog, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.ServerLog, ex)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Errors are logged and rethrown, so a failed load does not leave the caller an object partly
    ''' filled from whatever was read before the failure.
    ''' </summary>
    Public Sub GetDetails(ByVal JobId As Integer) Implements IEmailJobConfig.GetDetails
        Dim ds As New DataSet
        Dim ParamNameArray As New ArrayList
        Dim ParamValueArray As New ArrayList
        Try
            ' Mode 1 and the job id are passed as parallel name and value lists. The procedure
            ' returns several result sets in a fixed order, and the code below depends on that
            ' order.
            ParamNameArray.Add("MODE")
            ParamValueArray.Add(1)
            ParamNameArray.Add("JOBID")
            ParamValueArray.Add(JobId)
            ' Table 0 must hold the job row, table 1 the template row, and table 2 zero or more
            ' attachment rows. A missing table or row throws, which sends control to the Catch
            ' block.
            ds = objDB.storeProcedureDataset("GET_EMAILCONFIGURATION", ParamNameArray, ParamValueArray, Nothing, Nothing, Nothing, Nothing)
            With Me
                .JobId = JobId
                .JobName = ds.Tables(0).Rows(0)("JOBNAME").ToString()
                ' The comma-separated folder list becomes a list, so "A,B" gives two entries. If
                ' the column is null, CStr throws.
                Dim strfolders() As String = CStr(ds.Tables(0).Rows(0)("FOLDERLIST")).Split(",")
                Dim lststr As List(Of String) = strfolders.ToList()
                .FolderId = lststr
                ' Assigns a string to the ApplyTo enum through implicit conversion, which compiles
                ' only with Option Strict off.
                .Applyto = ds.Tables(0).Rows(0)("APPLYTO").ToString
                .ProfileId = ds.Tables(0).Rows(0)("RULEFORPROFILE").ToString
                .PropertyId = ds.Tables(0).Rows(0)("RULEFORINDEX").ToString
                ' The bit column maps True to After and False to Before, matching SaveJob, which
                ' sends SendEmailDuration as a bit.
                If ds.Tables(0).Rows(0)("SENDEMAILDURATION") = True Then
                    SendEmailDuration = EmailDuration.After
                Else
                    SendEmailDuration = EmailDuration.Before
                End If
                .SendEmailTime = ds.Tables(0).Rows(0)("SENDEMAILTIME")
                ' The stored integer 0 becomes Days and 1 becomes Weeks. Every other value, not
                ' only 2, falls through to Months.
                If ds.Tables(0).Rows(0)("SENDEMAILINTERVAL") = 0 Then
                    .SendEmailInterval = EmailInterval.Days
                ElseIf ds.Tables(0).Rows(0)("SENDEMAILINTERVAL") = 1 Then
                    .SendEmailInterval = EmailInterval.Weeks
                Else
                    .SendEmailInterval = EmailInterval.Months
                End If
                ' True means PM and False means AM. setEmailSchedule relies on this when it
                ' converts EmailResendTime to a 24-hour time.
                If ds.Tables(0).Rows(0)("EMAILAMPM") = True Then
                    .TimeFormat = DayTimeformat.PM
                Else
                    .TimeFormat = DayTimeformat.AM
                End If
                .EmailResendTime = ds.Tables(0).Rows(0)("EMAILRESENDTIME").ToString()
                .Lastrundate = ds.Tables(0).Rows(0)("LASTRUNDATE").ToString()
                ' These four columns are assigned without ToString, so a null in any of them makes
                ' the conversion throw. The extra-criterion name and value below use ToString and
                ' so accept nulls.
                .Addcriteria = ds.Tables(0).Rows(0)("ADDCRITERIA")
                .Addindexname = ds.Tables(0).Rows(0)("ADDINDEXNAME")
                .Addisnotis = ds.Tables(0).Rows(0)("ADDISNOTIS")
                .Addvalue = ds.Tables(0).Rows(0)("ADDVALUE")
                .AddExtracriteria = ds.Tables(0).Rows(0)("ADDEXTRACRITERIA")
                .AddExtraindexname = ds.Tables(0).Rows(0)("ADDEXTRAINDEXNAME").ToString()
                .AddExtraisnotis = ds.Tables(0).Rows(0)("ADDEXTRAISNOTIS")
                .AddExtravalue = ds.Tables(0).Rows(0)("ADDEXTRAVALUE").ToString()
                .UserGroupIDs = ds.Tables(0).Rows(0)("USERGROUPIDS").ToString()
                .IsConsolidatedEmail = ds.Tables(0).Rows(0)("ISCONSOLIDATEEMAIL")
                .QualifyExact = ds.Tables(0).Rows(0)("QUALIFYEXACT")
                ' WEEKDAY and MONTHDAY are read as text and parsed, so "3" gives 3. A non-numeric
                ' or null value throws.
                .Weekday = Integer.Parse(CStr(ds.Tables(0).Rows(0)("WEEKDAY")))
                .Monthday = Integer.Parse(CStr(ds.Tables(0).Rows(0)("MONTHDAY")))
                .Username = ds.Tables(0).Rows(0)("USERNAME").ToString()
                .Runjob = ds.Tables(0).Rows(0)("RUNJOB")
                ' The sender, recipients, subject and body come from the first row of the second
                ' result table.
                .FromEmail = ds.Tables(1).Rows(0)("FROMEMAIL")
                .FromName = ds.Tables(1).Rows(0)("FROMNAME")
                .EmailTo = ds.Tables(1).Rows(0)("EMAILTO")
                .EmailCC = ds.Tables(1).Rows(0)("EMAILCC")
                .EmailBcc = ds.Tables(1).Rows(0)("EMAILBCC")
                .Subject = ds.Tables(1).Rows(0)("SUBJECT")
                .EmailBody = ds.Tables(1).Rows(0)("EMAILBODY")
            End With
            ' listId is replaced, not cleared, so calling GetDetails again never adds to ids left
            ' over from an earlier load.
            Dim fileperpath As New List(Of String)
            listId = New List(Of String)
            For jk As Integer = 0 To ds.Tables(2).Rows.Count - 1
                fileperpath.Add(ds.Tables(2).Rows(jk)("ATTACHMENTNAMEPATH"))
                listId.Add(ds.Tables(2).Rows(jk)("ATTACHMENTID"))
            Next
            ' If the attachment table has no rows, this is set to an empty list rather than left
            ' as Nothing.
            AttachmentFileNamePath = fileperpath
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.ClientLog, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.ServerLog, ex)
            End If
            ' A Throw without an argument passes the original exception on with its stack trace
            ' after it has been logged.
            Throw
        Finally
            ' The dataset is disposed on both the success path and the failure path.
            ds.Dispose()
            ParamNameArray = Nothing
            ParamValueArray = Nothing
        End Try
    End Sub
    Dim disposedValue As Boolean
    ''' <summary>
    ''' Standard dispose pattern. Only the fields listed below are reset; the criteria, recurrence,
    ''' owner and user group fields keep their values. The disposedValue check makes any call after
    ''' the first do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                Me._sendemailduration = EmailDuration.Before
                Me.JobId = 0
                Me.JobName = Nothing
                Me.FolderId = Nothing
                Me.Applyto = ApplyTo.FileOnly
                Me.AttachmentFileNamePath = Nothing
                Me.EmailBcc = Nothing


                Me.ProfileId = Nothing
                Me.PropertyId = Nothing
                Me.EmailResendTime = Nothing
                Me.SendEmailTime = 0
                Me.TimeFormat = DayTimeformat.AM
                Me.EmailBody = Nothing
                Me.EmailCC = Nothing
                Me.EmailTo = Nothing
                Me.FromEmail = Nothing
                Me.FromName = Nothing
                Me.Subject = Nothing
            End If
        End If
        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(disposing:=True)
        GC.SuppressFinalize(Me)
    End Sub

#Region "Send/Save Email Job"

    ''' <summary>
    ''' Sends the five arguments as MODE, PROFILEID, PROPERTYID, DAYFORMAT and INTERVAL to
    ''' GETFOLDERLIST and returns the table it produces. On failure it logs the error and returns
    ''' Nothing.
    ''' </summary>
    Public Function getFileID(ByVal dtf As Integer, ByVal ProfileId As String, ByVal Propertyid As String, ByVal dwm As Integer, ByVal l As Integer) As DataTable Implements IEmailJobConfig.getFileID
        Try
            Dim dt As New DataTable

            Dim ParamNameArray As New ArrayList
            Dim ParamValueArray As New ArrayList
            ParamNameArray.Add("MODE")
            ParamValueArray.Add(dtf)
            ParamNameArray.Add("PROFILEID")
            ParamValueArray.Add(ProfileId)
            ParamNameArray.Add("PROPERTYID")
            ParamValueArray.Add(Propertyid)
            ParamNameArray.Add("DAYFORMAT")
            ParamValueArray.Add(dwm)
            ParamNameArray.Add("INTERVAL")
            ParamValueArray.Add(l)
            Dim dtaAllFilesID As New DataTable
            dtaAllFilesID = objDB.storeProcedureDataTable("GETFOLDERLIST", ParamNameArray, ParamValueArray, Nothing)
            Return dtaAllFilesID
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.ClientLog, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.ServerLog, ex)
            End If
        End Try
    End Function

    Public Function sendEmail(ByVal fid As String) As Integer Implements IEmailJobConfig.sendEmail

    End Function
    ''' <summary>
    ''' Creates or replaces a scheduled task that runs the program's companion executable with this
    ''' job's id. It returns -1 on success and 0 on failure. When mode is False, a failure also
    ''' disables the job's row in the database.
    ''' </summary>
    Public Function setEmailSchedule(ByVal taskname As String, ByVal mode As Boolean) As Integer Implements IEmailJobConfig.setEmailSchedule
        Try
            Using ts As New TaskService()
            ' Any task already registered under the same name is deleted first, so an edited job
            ' does not keep its old trigger.
            If ts.GetTask("Melranex Email Job - " & taskname) IsNot Nothing Then

                ts.RootFolder.DeleteTask("Melranex Email Job - " & taskname, True)
            End If
            Dim td As TaskDefinition = ts.NewTask()
            td.RegistrationInfo.Description = "Melranex Email Job - " & taskname
            ' The task is defined to run as SYSTEM at the highest run level. Registration below
            ' also names SYSTEM with a service-account logon type.
            td.Principal.UserId = "SYSTEM"
            td.Principal.LogonType = TaskLogonType.S4U
            td.Principal.RunLevel = TaskRunLevel.Highest
            Dim dateString As String = Me.EmailResendTime.ToString()

            ' TimeSpan.Parse reads the stored time, so "07:30" gives 7 hours and 30 minutes. Text
            ' TimeSpan cannot parse throws, which goes to the Catch block.
            Dim parsedTime As TimeSpan = TimeSpan.Parse(dateString)
            Dim risetime As String = ""

            ' Converts the 12-hour value to 24-hour text. AM 12 becomes 0, AM 7 stays 7, PM 12
            ' stays 12, and PM 7 becomes 19, so "07:30" with PM gives "19:30:00". Minutes are not
            ' zero-padded, so 5 minutes appears as ":5:".
            If Me.TimeFormat = DayTimeformat.AM Then
                If parsedTime.Hours = 12 Then
                    risetime = "00:" & parsedTime.Minutes & ":" & "00"
                Else
                    risetime = parsedTime.Hours & ":" & parsedTime.Minutes & ":" & "00"
                End If
            Else
                If parsedTime.Hours = 12 Then
                    risetime = "12:" & parsedTime.Minutes & ":" & "00"
                Else
                    risetime = parsedTime.Hours + 12 & ":" & parsedTime.Minutes & ":" & "00"
                End If
            End If

            If (Me.Runjob = 0) Then
                Dim dt As New DailyTrigger(1)
                ' The start is today's short date joined to the computed time and parsed with the
                ' current culture. This sets the time of day for every later run.
                dt.StartBoundary = Convert.ToDateTime(DateTime.Today.ToShortDateString() + " " + risetime.ToString())
                dt.DaysInterval = 1
                td.Triggers.Add(dt)
            ElseIf (Me.Runjob = 1) Then
                'It runs every week
                Dim wt As New WeeklyTrigger(DaysOfTheWeek.Sunday)
                wt.StartBoundary = Convert.ToDateTime(DateTime.Today.ToShortDateString() + " " + risetime.ToString())
                wt.WeeksInterval = 1
                ' Replaces the Sunday given to the constructor. The task library numbers days as
                ' bit flags from Sunday = 1, so Weekday 0 gives Sunday and Weekday 3 gives 8,
                ' which is Wednesday.
                wt.DaysOfWeek = CType(CShort(Math.Pow(2, Me.Weekday)), DaysOfTheWeek)
                td.Triggers.Add(wt)
            Else
                ' Runs on the single day Monthday in every month of the year.
                Dim mth As New MonthlyTrigger(1, MonthsOfTheYear.AllMonths)
                mth.StartBoundary = Convert.ToDateTime(DateTime.Today.ToShortDateString() + " " + risetime.ToString())
                mth.MonthsOfYear = CType(MonthsOfTheYear.AllMonths, MonthsOfTheYear)
                mth.DaysOfMonth = New Integer() {Me.Monthday}
                td.Triggers.Add(mth)
            End If
            ' A new run can start even if the previous run of the same task is still going.
            td.Settings.MultipleInstances = TaskInstancesPolicy.Parallel
            ' The executable path is quoted so that spaces in the startup folder do not split it.
            ' The job id is its only argument.
            td.Actions.Add(New ExecAction("""" & System.Windows.Forms.Application.StartupPath() & "\dvAutoEml.exe""", Me.JobId.ToString(), Nothing))
            ' CreateOrUpdate registers the definition whether or not the earlier delete found a
            ' task.
            ts.RootFolder.RegisterTaskDefinition("Melranex Email Job - " & taskname, td, TaskCreation.CreateOrUpdate, "SYSTEM", Nothing, TaskLogonType.ServiceAccount)
            Return -1
            End Using
        Catch ex As Exception
            ' Only when mode is False does a failure also set ISENABLE to 0 for this job id. In
            ' either case the error is logged and 0 is returned.
            If mode = False Then
                objDB.cmdExecuteNonQuery("UPDATE EMAILJOBCONFIGURATION SET ISENABLE= 0 WHERE JOBID=" + Me.JobId.ToString(), Nothing, Nothing, Nothing, Nothing)
            End If
            WriteLogServer("ERROR WHILE CREATING EMAIL SCHEDULE, SO DELETING TASK: " & ex.ToString())
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Sends the first ten characters of the id, plus a one-character state that defaults to "N",
    ''' to ABSOLUTENAMEPATH and returns the scalar it gives back. An id shorter than ten characters
    ''' makes Substring throw, and any failure returns "False&gt;False".
    ''' </summary>
    Public Function GetPath(ByVal filefolderid As String, Optional stateDelete As String = "N") As String
        Dim ParamNameArray As ArrayList
        Dim ParamValueArray As ArrayList
        Try
            ParamNameArray = New ArrayList
            ParamValueArray = New ArrayList
            Dim ParamDirectionArray As New ArrayList
            Dim ModificationsArray As New ArrayList
            Dim ParamTypeArray As New ArrayList
            Dim ParamSizeArray As New ArrayList
            ParamNameArray.Add("ID")
            ParamValueArray.Add(filefolderid.Substring(0, 10))
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.Char)
            ParamSizeArray.Add(10)
            ParamNameArray.Add("STATE")
            ParamValueArray.Add(stateDelete)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.Char)
            ParamSizeArray.Add(1)
            Dim val As String = objDB.storeProcedureScalar("DBO.[ABSOLUTENAMEPATH]", ParamNameArray, ParamValueArray, ParamDirectionArray, ModificationsArray, ParamTypeArray, ParamSizeArray)

            Return val
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.ClientLog, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.ServerLog, ex)
            End If
            ' SaveJob keeps only the text after the last ">", so a failure here ends up stored as
            ' "False".
            Return "False>False"
        Finally
            ' The command object is disposed on both paths, after the scalar has been read or the
            ' failure logged.
            objDB.sqlcmd.Dispose()
            ParamNameArray = Nothing
            ParamValueArray = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds six parallel lists for one procedure call; each parameter adds one entry to the name,
    ''' value, direction, type and size lists at the same index. A new parameter must add to all of
    ''' them, or every later parameter shifts. The optional EmailJobConfig argument is not read.
    ''' </summary>
    Public Function SaveJob(ByVal mode As EmailFileOpenMode, Optional ByVal EmailJobConfig As EmailJobConfig = Nothing) As Boolean Implements IEmailJobConfig.SaveJob
        Dim ParamNameArray As New ArrayList
        Dim ParamValueArray As New ArrayList
        Dim ParamSizeArray As New ArrayList
        Dim ParamTypeArray As New ArrayList
        Dim ModificationsArray As New ArrayList
        Dim ParamDirectionArray As New ArrayList
        Try
            '------------------Condition for Edit Job-------
            ParamNameArray.Add("MODE") '0-New Job Save 1-Edit Job Save
            ' The mode is compared with 0. Value 0 saves a new job and any other value edits the
            ' job with this JobId.
            If mode = 0 Then
                ParamValueArray.Add(0) ''New Job Save
            Else
                ParamValueArray.Add(1) ''Edit Job Save
            End If
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.Int)
            ParamSizeArray.Add(4)

            ParamNameArray.Add("JOBID") ''Primary Key
            If mode = 0 Then
                ' A new job sends a null id. JOBID is the only parameter given direction 3, and
                ' after the call the first entry of ModificationsArray is read back as the job id.
                ParamValueArray.Add(DBNull.Value)
            Else
                ParamValueArray.Add(Me.JobId)
            End If
            ParamDirectionArray.Add(3)
            ParamTypeArray.Add(SqlDbType.Int)
            ParamSizeArray.Add(4)

            ParamNameArray.Add("ISENABLE")
            ' A new job is always saved as enabled; an edit saves the current IsEnable value.
            If mode = EmailFileOpenMode.EDIT Then ParamValueArray.Add(Me.IsEnable) Else ParamValueArray.Add(1)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.Bit)
            ParamSizeArray.Add(1)
            ParamNameArray.Add("JOBNAME")
            ParamValueArray.Add(Me.JobName)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.NVarChar)
            ParamSizeArray.Add(50)
            ParamNameArray.Add("FOLDERLIST")
            Dim dummyIteratorString As String = ""
            ' Joins the folder ids with commas, so A, B and C give "A,B,C". An empty list gives
            ' "", and Nothing throws.
            For Each s In Me.FolderId
                dummyIteratorString = IIf(dummyIteratorString = "", s, dummyIteratorString & "," & s)
            Next

            ParamValueArray.Add(dummyIteratorString)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.NVarChar)
            ParamSizeArray.Add(4000)
            ParamNameArray.Add("APPLYTO")
            ParamValueArray.Add(Me.Applyto)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.Int)
            ParamSizeArray.Add(4)
            ParamNameArray.Add("RULEFORPROFILE")
            ParamValueArray.Add(Me.ProfileId)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.Char)
            ParamSizeArray.Add(6)
            ParamNameArray.Add("RULEFORINDEX")
            ParamValueArray.Add(Me.PropertyId)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.Char)
            ParamSizeArray.Add(6)
            ParamNameArray.Add("SENDEMAILDURATION")
            ' The enum values of SendEmailDuration, SendEmailInterval, Applyto and TimeFormat are
            ' sent as they are, into bit or int parameters.
            ParamValueArray.Add(Me.SendEmailDuration)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.Bit)
            ParamSizeArray.Add(1)
            ParamNameArray.Add("SENDEMAILTIME")
            ParamValueArray.Add(Me.SendEmailTime)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.Int)
            ParamSizeArray.Add(4)
            ParamNameArray.Add("SENDEMAILINTERVAL")
            ParamValueArray.Add(Me.SendEmailInterval)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.Int)
            ParamSizeArray.Add(4)
            ParamNameArray.Add("EMAILRESENDTIME")
            ParamValueArray.Add(Me.EmailResendTime)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.DateTime)
            ParamSizeArray.Add(7)
            ParamNameArray.Add("EMAILAMPM")
            ParamValueArray.Add(Me.TimeFormat)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.Bit)
            ParamSizeArray.Add(1)
            ParamNameArray.Add("FROMNAME")
            ParamValueArray.Add(Me.FromName)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.NVarChar)
            ParamSizeArray.Add(50)
            ParamNameArray.Add("FROMEMAIL")
            ParamValueArray.Add(Me.FromEmail)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.NVarChar)
            ParamSizeArray.Add(50)
            ParamNameArray.Add("EMAILTO")
            ParamValueArray.Add(Me.EmailTo)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.NVarChar)
            ParamSizeArray.Add(1000)
            ParamNameArray.Add("EMAILCC")
            ParamValueArray.Add(Me.EmailCC)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.NVarChar)
            ParamSizeArray.Add(1000)
            ParamNameArray.Add("EMAILBCC")
            ParamValueArray.Add(Me.EmailBcc)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.NVarChar)
            ParamSizeArray.Add(1000)
            ParamNameArray.Add("SUBJECT")
            ParamValueArray.Add(Me.Subject)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.NVarChar)
            ParamSizeArray.Add(1000)
            ParamNameArray.Add("EMAILBODY")
            ' A null or blank body is sent as "" with size 10. Otherwise the size is the body's
            ' length, so a 250-character body is sent with size 250.
            ParamValueArray.Add(IIf(String.IsNullOrWhiteSpace(Me.EmailBody), "", Me.EmailBody))
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.NVarChar)
            If (String.IsNullOrWhiteSpace(Me.EmailBody)) Then
                ParamSizeArray.Add(10)
            Else
                ParamSizeArray.Add(Me.EmailBody.Length)
            End If
            ParamNameArray.Add("LASTRUNDATE")
            ' LASTRUNDATE is null for a new job, and for an edit whose value is empty. Under VB
            ' string comparison, Nothing equals "" and is treated the same way.
            If mode = 0 Then
                ParamValueArray.Add(DBNull.Value)
            ElseIf Me.Lastrundate = "" Then
                ParamValueArray.Add(DBNull.Value)
            Else
                ParamValueArray.Add(Me.Lastrundate)
            End If
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.NVarChar)
            ParamSizeArray.Add(10)
            ' The first two branches send the primary and extra criteria unchanged. The Else
            ' branch runs when Addcriteria is False, whether or not the extra flag is set, and
            ' exchanges the two sets of values. For example, Addcriteria False with
            ' AddExtracriteria True sends ADDCRITERIA True and ADDEXTRACRITERIA False. Addvalue
            ' and AddExtravalue must not be Nothing, because ToString is called on them.
            If Addcriteria = True And AddExtracriteria = True Then
                ParamNameArray.Add("ADDCRITERIA")
                ParamValueArray.Add(Me.Addcriteria)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Bit)
                ParamSizeArray.Add(1)
                ParamNameArray.Add("ADDINDEXNAME")
                ParamValueArray.Add(Me.Addindexname)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Char)
                ParamSizeArray.Add(6)
                ParamNameArray.Add("ADDISNOTIS")
                ParamValueArray.Add(Me.Addisnotis)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Bit)
                ParamSizeArray.Add(1)
                ParamNameArray.Add("ADDVALUE")
                ParamValueArray.Add(Addvalue.ToString())
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.NVarChar)
                ParamSizeArray.Add(256)
                ParamNameArray.Add("ADDEXTRACRITERIA")
                ParamValueArray.Add(AddExtracriteria)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Bit)
                ParamSizeArray.Add(1)
                ParamNameArray.Add("ADDEXTRAINDEXNAME")
                ParamValueArray.Add(AddExtraindexname)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Char)
                ParamSizeArray.Add(6)
                ParamNameArray.Add("ADDEXTRAISNOTIS")
                ParamValueArray.Add(AddExtraisnotis)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Bit)
                ParamSizeArray.Add(1)
                ParamNameArray.Add("ADDEXTRAVALUE")
                ParamValueArray.Add(AddExtravalue.ToString())
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.NVarChar)
                ParamSizeArray.Add(256)
            ElseIf Addcriteria = True Then
                'addcriteria=True AND addextra=false
                ParamNameArray.Add("ADDCRITERIA")
                ParamValueArray.Add(Me.Addcriteria)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Bit)
                ParamSizeArray.Add(1)
                ParamNameArray.Add("ADDINDEXNAME")
                ParamValueArray.Add(Me.Addindexname)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Char)
                ParamSizeArray.Add(6)
                ParamNameArray.Add("ADDISNOTIS")
                ParamValueArray.Add(Me.Addisnotis)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Bit)
                ParamSizeArray.Add(1)
                ParamNameArray.Add("ADDVALUE")
                ParamValueArray.Add(Addvalue.ToString())
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.NVarChar)
                ParamSizeArray.Add(256)
                ParamNameArray.Add("ADDEXTRACRITERIA")
                ParamValueArray.Add(AddExtracriteria)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Bit)
                ParamSizeArray.Add(1)
                ParamNameArray.Add("ADDEXTRAINDEXNAME")
                ParamValueArray.Add(AddExtraindexname)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Char)
                ParamSizeArray.Add(6)
                ParamNameArray.Add("ADDEXTRAISNOTIS")
                ParamValueArray.Add(AddExtraisnotis)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Bit)
                ParamSizeArray.Add(1)
                ParamNameArray.Add("ADDEXTRAVALUE")
                ParamValueArray.Add(AddExtravalue.ToString())
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.NVarChar)
                ParamSizeArray.Add(256)
            Else
                'addcriteria=False AND addextra=True
                ParamNameArray.Add("ADDCRITERIA")
                ParamValueArray.Add(AddExtracriteria)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Bit)
                ParamSizeArray.Add(1)
                ParamNameArray.Add("ADDINDEXNAME")
                ParamValueArray.Add(AddExtraindexname)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Char)
                ParamSizeArray.Add(6)
                ParamNameArray.Add("ADDISNOTIS")
                ParamValueArray.Add(AddExtraisnotis)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Bit)
                ParamSizeArray.Add(1)
                ParamNameArray.Add("ADDVALUE")
                ParamValueArray.Add(AddExtravalue.ToString())
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.NVarChar)
                ParamSizeArray.Add(256)
                ParamNameArray.Add("ADDEXTRACRITERIA")
                ParamValueArray.Add(Addcriteria)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Bit)
                ParamSizeArray.Add(1)
                ParamNameArray.Add("ADDEXTRAINDEXNAME")
                ParamValueArray.Add(Addindexname)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Char)
                ParamSizeArray.Add(6)
                ParamNameArray.Add("ADDEXTRAISNOTIS")
                ParamValueArray.Add(Addisnotis)
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.Bit)
                ParamSizeArray.Add(1)
                ParamNameArray.Add("ADDEXTRAVALUE")
                ParamValueArray.Add(Addvalue.ToString())
                ParamDirectionArray.Add(1)
                ParamTypeArray.Add(SqlDbType.NVarChar)
                ParamSizeArray.Add(256)
            End If

            ParamNameArray.Add("QUALIFYEXACT")
            ParamValueArray.Add(Me.QualifyExact)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.Bit)
            ParamSizeArray.Add(1)

            ParamNameArray.Add("RUNJOB")
            ParamValueArray.Add(Me.Runjob)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.Int)
            ParamSizeArray.Add(4)
            If String.IsNullOrEmpty(Weekday) Then
                Weekday = DBNull.Value.ToString()
            End If
            ParamNameArray.Add("WEEKDAY")
            ParamValueArray.Add(Me.Weekday)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.Int)
            ParamSizeArray.Add(4)
            ' A month day of 0 is sent as -99. The change is written to the property, so the
            ' object keeps -99 after the save.
            If Monthday = 0 Then
                Monthday = -99
            End If
            ParamNameArray.Add("MONTHDAY")
            ParamValueArray.Add(Me.Monthday)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.Int)
            ParamSizeArray.Add(4)

            ParamNameArray.Add("USERNAME")
            ' JobOwner, not Username, fills this parameter.
            ParamValueArray.Add(Me.JobOwner)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.NVarChar)
            ParamSizeArray.Add(100)
            ParamNameArray.Add("USERGROUPIDS")
            ParamValueArray.Add(Me.UserGroupIDs)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.VarChar)
            ' If UserGroupIDs is Nothing, reading its length throws before the procedure runs. The
            ' Catch block logs the error and rethrows it.
            ParamSizeArray.Add(Me.UserGroupIDs.Length)
            ParamNameArray.Add("ISCONSOLIDATEEMAIL")
            ParamValueArray.Add(Me.IsConsolidatedEmail)
            ParamDirectionArray.Add(1)
            ParamTypeArray.Add(SqlDbType.Bit)
            ParamSizeArray.Add(1)
            objDB.storeProcedureNonQuery("UPDATE_EMAILJOBTEMPLATECONFIG", ParamNameArray, ParamValueArray, ParamDirectionArray, ModificationsArray, ParamTypeArray, ParamSizeArray)
            ' JobId is set from the returned value before the attachment loop, so a new job's
            ' attachments are saved under the newly created id.
            Me.JobId = ModificationsArray(0)
            ' The first attachment call sends FLAG 0 and every later call sends 1. An empty
            ' attachment list makes no attachment calls at all, and a Nothing list throws.
            Dim flag = 0
            For k = 0 To Me.AttachmentFileNamePath.Count - 1
                Dim ParamNameArray1 As New ArrayList
                Dim ParamValueArray1 As New ArrayList
                ParamNameArray1.Add("JOBID")
                ParamValueArray1.Add(Me.JobId)

                ParamNameArray1.Add("FLAG")
                If flag = 0 Then
                    ParamValueArray1.Add(flag)
                    flag = 1
                Else
                    ParamValueArray1.Add(flag)
                End If
                ParamNameArray1.Add("ATTACHMENTID")
                ' The full entry, not the resolved path, is sent as ATTACHMENTID.
                ParamValueArray1.Add(Me.AttachmentFileNamePath(k).ToString)
                ParamNameArray1.Add("ATTACHMENTNAMEPATH")

                ' The DYNAMICFILEFOLDERID marker is stored as is. Any other entry is cut to its
                ' last segment after a backslash, that segment is given to GetPath, and the text
                ' after the last ">" of the result is stored. For example, "x\ABCDEFGHIJ" gives
                ' "ABCDEFGHIJ", and a GetPath result "p>q" gives "q".
                If Me.AttachmentFileNamePath(k) = "DYNAMICFILEFOLDERID" Then
                    ParamValueArray1.Add("DYNAMICFILEFOLDERID")
                Else
                    Dim str1 = Me.AttachmentFileNamePath(k).Split("\").Last().ToString
                    Dim str2 = GetPath(str1)
                    str2 = str2.Split(">").Last.ToString()

                    ParamValueArray1.Add(str2)
                End If
                ' Each attachment is saved with its own call, one after another. A failure partway
                ' through leaves the job row and any earlier attachments already saved.
                objDB.storeProcedureDataTable("UPDATEATTACHMENTS", ParamNameArray1, ParamValueArray1, Nothing)
            Next
            Return True
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.ClientLog, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.ServerLog, ex)
            End If
            ' The same exception object is passed to the caller after logging, so a caller never
            ' gets False back; a failed save always throws.
            Throw ex
        Finally
            ParamNameArray = Nothing
            ParamValueArray = Nothing
        End Try
    End Function

#End Region

    ''' <summary>
    ''' This property and the three after it hold the extra criterion. GetDetails reads its name and
    ''' value with ToString, and SaveJob may exchange them with the primary criterion.
    ''' </summary>
    Public Property AddExtracriteria As Boolean Implements IEmailJobConfig.AddExtracriteria
        Get
            Return _AddExtracriteria
        End Get
        Set(value As Boolean)
            _AddExtracriteria = value
        End Set
    End Property
    Public Property AddExtraindexname As String Implements IEmailJobConfig.AddExtraindexname
        Get
            Return _AddExtraindexname
        End Get
        Set(value As String)
            _AddExtraindexname = value
        End Set
    End Property
    Public Property AddExtraisnotis As Boolean Implements IEmailJobConfig.AddExtraisnotis
        Get
            Return _AddExtraisnotis
        End Get
        Set(value As Boolean)
            _AddExtraisnotis = value
        End Set
    End Property
    Public Property AddExtravalue As String Implements IEmailJobConfig.AddExtravalue
        Get
            Return _AddExtravalue
        End Get
        Set(value As String)
            _AddExtravalue = value
        End Set
    End Property
    Public Property IsConsolidatedEmail As Boolean Implements IEmailJobConfig.IsConsolidatedEmail
        Get
            Return _IsConsolidatedEmail
        End Get
        Set(value As Boolean)
            _IsConsolidatedEmail = value
        End Set
    End Property
    ''' <summary>
    ''' Must not be Nothing when SaveJob runs, because its length is used as the parameter size.
    ''' </summary>
    Public Property UserGroupIDs As String Implements IEmailJobConfig.UserGroupIDs
        Get
            Return _UserGroupIDs
        End Get
        Set(value As String)
            _UserGroupIDs = value
        End Set
    End Property
End Class
