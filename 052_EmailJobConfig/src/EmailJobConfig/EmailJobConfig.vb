' Holds one scheduled email job (its schedule, its selection criteria and its message template),
' saves it to and loads it from the database, sends the emails and writes a log row for each send.
' SaveJob stores the properties through one stored procedure, and GetDetails fills them back from
' a three-table result, so a job is normally loaded before the query and send methods run.
' getFileID and getMissedFileID return the files or folders a job applies to. sendEmail or
' SendConsolidatedEmail then fills the template placeholders from their property values, downloads
' any attachments into strDownloadAttachmentPath and sends. Both send paths leave the resolved
' values in the Final fields, status, AttachmentID and ErrorMessage for addLog to write, so addLog
' has to run after them.
Imports System
Imports System.IO
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Microsoft.Win32.TaskScheduler
Imports GalbeRio

Namespace EmailJobConfig
''' <summary>
''' One instance serves as the job record, the template and the log entry at once, so the same
''' object carries state from loading through sending to logging.
''' </summary>
Public Class EmailJobConfig
    Implements IEmailJobConfig, IEmailTemplateConfig, IEmailLog, IDisposable

    Public connectionString As String
    Private sqlInstanceName As String
    Private DBName As String
    Private DVSa As String
    Private sentAtchFlag As Boolean = True

    ''' <summary>
    ''' The Final fields hold the subject, sender, recipients and body after the placeholders are
    ''' filled for the current send. addLog writes these rather than the raw template, so they
    ''' always reflect the last send made with this instance.
    ''' </summary>
    Private FinalSub As String = ""
    Private FinalFrom As String = ""
    Private Finalname As String = ""
    Private FinalTo As String = ""
    Private FinalCc As String = ""
    Private FinalbCc As String = ""
    Private FinalBody As String = ""

#Region "IEmailJobConfig"

    Public Property Applyto As ApplyTo Implements IEmailJobConfig.Applyto

    Public Property EmailResendTime As String Implements IEmailJobConfig.EmailResendTime


    ''' <summary>
    ''' Folder ids the job covers. SaveJob joins them with commas into FOLDERLIST and GetDetails
    ''' splits them back, so an id must not itself contain a comma.
    ''' </summary>
    Public Property FolderId As List(Of String) Implements IEmailJobConfig.FolderId

    Public Property IsEnable As Boolean Implements IEmailJobConfig.IsEnable

    ''' <summary>
    ''' Set from the procedure's result by SaveJob and from the argument by GetDetails; addLog
    ''' writes it into each log row.
    ''' </summary>
    Public Property JobId As Integer

    Public Property JobName As String

    Public Property ProfileId As String Implements IEmailJobConfig.ProfileId

    Public Property PropertyId As String Implements IEmailJobConfig.PropertyId

    Public Property SendEmailInterval As EmailInterval Implements IEmailJobConfig.SendEmailInterval

    ''' <summary>
    ''' Stored as SENDEMAILTIME and read back by GetDetails without conversion, so the column must
    ''' hold a value that fits a Short.
    ''' </summary>
    Public Property SendEmailTime As Short Implements IEmailJobConfig.SendEmailTime

    ''' <summary>
    ''' Saved as EMAILAMPM. GetDetails maps a True column to PM and anything else to AM.
    ''' </summary>
    Public Property TimeFormat As DayTimeformat Implements IEmailJobConfig.TimeFormat


#End Region

#Region "IEmailTemplateConfig"
    ''' <summary>
    ''' Mirrors the first scheduler trigger as read by getTaskTriggerType: daily, weekly, or any
    ''' other type taken as monthly.
    ''' </summary>
    Public Enum TriggerType
        Day = 0
        Week = 1
        Month = 2
    End Enum
    ''' <summary>
    ''' Starts as an empty list, so SaveJob can join it even when nothing is attached. An entry
    ''' equal to DYNAMICFILEFOLDERID means the triggering file itself is attached rather than a
    ''' fixed file.
    ''' </summary>
    Public Property AttachmentFileNamePath As List(Of String) = New List(Of String) Implements IEmailTemplateConfig.AttachmentFileNamePath


    Public Property EmailBcc As String Implements IEmailTemplateConfig.EmailBcc

    Public Property EmailBody As String

    Public Property EmailCC As String Implements IEmailTemplateConfig.EmailCC

    Public Property EmailTo As String Implements IEmailTemplateConfig.EmailTo

    Public Property SentDate As String Implements IEmailLog.SentDate

    Public Property FromEmail As String

    Public Property FromName As String

    Public Property Subject As String

    Public Property Addcriteria As Boolean Implements IEmailJobConfig.Addcriteria

    Public Property Addindexname As String Implements IEmailJobConfig.Addindexname

    Public Property Addisnotis As Boolean Implements IEmailJobConfig.Addisnotis

    Public Property Addvalue As String Implements IEmailJobConfig.Addvalue

    ''' <summary>
    ''' Saved as MONTHDAY and parsed back as an integer by GetDetails; Weekday is handled the same
    ''' way through WEEKDAY.
    ''' </summary>
    Public Property Monthday As Integer Implements IEmailJobConfig.Monthday

    Public Property QualifyExact As Boolean Implements IEmailJobConfig.QualifyExact

    Public Property Runjob As Integer Implements IEmailJobConfig.Runjob

    Public Property Weekday As Integer Implements IEmailJobConfig.Weekday

    ''' <summary>
    ''' Defaults to After until GetDetails or a caller sets it; Dispose resets it to Before.
    ''' </summary>
    Private _sendemailduration As EmailDuration = EmailDuration.After
    Public Property SendEmailDuration As EmailDuration Implements IEmailJobConfig.SendEmailDuration
        Get
            Return _sendemailduration
        End Get
        Set(value As EmailDuration)
            _sendemailduration = value
        End Set
    End Property

    ''' <summary>
    ''' Display names of the attachments, kept index for index with AttachmentFileNamePath by
    ''' getAllAttachments. sendEmail reads lFiles(i) beside AttachmentFileNamePath(i), so the two
    ''' lists must be rebuilt together.
    ''' </summary>
    Private lFiles As New List(Of String)

    Public Property triggetType As TriggerType

#End Region

#Region "Methods"
    ''' <summary>
    ''' Returns every profile's id and name. On failure the error is logged, shown only when
    ''' show_error is set, and the function returns Nothing.
    ''' </summary>
    Function getAllProfile() As DataTable Implements IEmailJobConfig.getAllProfile
        Try
            Dim dt As New DataTable
            dt = objDB.cmdDataTable("SELECT PROFILEID,PROFILENAME FROM PROFILE")
            Return dt
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function


    ''' <summary>
    ''' Lists the DATE-typed properties linked to the profile with this name, which are the
    ''' properties a job's date rule can key on. The name is quoted inline with each apostrophe
    ''' doubled, so Q'1 is sent as Q''1.
    ''' </summary>
    Function getDateProperties(ByVal profilename As String) As DataTable Implements IEmailJobConfig.getDateProperties
        Try
            Dim dt As New DataTable
            dt = objDB.cmdDataTable("SELECT P.PROPERTYID,P.PROPERTYNAME FROM PROPERTIES P INNER JOIN (SELECT * FROM PROFILEPROPERTIES PP WHERE PROFILEID=(SELECT PROFILEID FROM PROFILE WHERE PROFILENAME='" & profilename.Replace("'", "''") & "')) PP ON P.PROPERTYID=PP.PROPERTYID WHERE P.DATATYPE='DATE'")
            Return dt
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads the job's name by id, puts the resource prefix in front of it to form the scheduler
    ''' task name, and sets triggetType from that task's first trigger. With no triggers,
    ''' triggetType keeps its previous value. Any failure is logged, shown only when show_error is
    ''' set, and not raised.
    ''' </summary>
    Function getTaskTriggerType(ByVal id As Integer) As String
        Try
            Dim jobname As String = objDB.cmdExecuteScalar("SELECT JOBNAME FROM EMAILJOBCONFIGURATION WHERE JOBID= " & id & "", False)
            jobname = My.Resources.DVEmailJOb & jobname
            'Create a new task service object.
            Dim ts As New TaskService
            'Retrieve the task.
            Dim t = ts.GetTask(jobname)

            'Get the task definition of the retrieved task.
            Dim td As TaskDefinition = t.Definition

            ' Only the first trigger counts. Daily gives Day, Weekly gives Week, and every other
            ' trigger type, not only monthly ones, gives Month.
            If td.Triggers.Count > 0 Then
                If td.Triggers.Item(0).TriggerType = TaskTriggerType.Daily Then
                    triggetType = TriggerType.Day
                ElseIf td.Triggers.Item(0).TriggerType = TaskTriggerType.Weekly Then
                    triggetType = TriggerType.Week
                Else
                    triggetType = TriggerType.Month
                End If

            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Sends every job and template setting as named parameters to UPDATE_EMAILJOBTEMPLATECONFIG
    ''' and stores the returned id in JobId. The values come from this instance's properties. Unlike
    ''' the lookup methods, a failure here is logged and then rethrown, so the caller sees it.
    ''' </summary>
    Public Function SaveJob(ByVal mode As EmailFileOpenMode, Optional ByVal EmailJobConfig As EmailJobConfig = Nothing) As Boolean Implements IEmailJobConfig.SaveJob
        Dim sqlFields As ArrayList = New ArrayList()
        Dim sqlValues As ArrayList = New ArrayList()
        Try
            ' MODE is 0 for ADD and 1 for every other mode. On ADD, JOBID is sent as a database
            ' null because no id exists yet.
            sqlFields.Add("MODE")
            If mode = EmailFileOpenMode.ADD Then
                sqlValues.Add(0)
            Else
                sqlValues.Add(1)
            End If

            sqlFields.Add("JOBID")
            If mode = EmailFileOpenMode.ADD Then
                sqlValues.Add(DBNull.Value)
            Else
                sqlValues.Add(JobId)
            End If

            sqlFields.Add("ISENABLE")

            ' Only EDIT keeps the current IsEnable; ADD and any other mode save the job as enabled
            ' with 1.
            If mode = EmailFileOpenMode.EDIT Then
                sqlValues.Add(IsEnable)
            Else
                sqlValues.Add(1)
            End If
            sqlFields.Add("JOBNAME")

            sqlValues.Add(JobName)
            sqlFields.Add("FOLDERLIST")
            Dim temp As String = ""
            ' Joins the folder ids with commas, so "F1" and "F2" become "F1,F2" and an empty list
            ' gives an empty string. A FolderId of Nothing throws here and ends in the catch.
            For Each fdid In FolderId
                temp = IIf(temp = "", fdid, temp & "," & fdid)
            Next

            sqlValues.Add(temp)
            sqlFields.Add("APPLYTO")
            ' Applyto, SendEmailDuration, SendEmailInterval and TimeFormat are added as enum
            ' values; GetDetails reads the same columns back as numbers or booleans.
            sqlValues.Add(Applyto)

            sqlFields.Add("RULEFORPROFILE")
            sqlValues.Add(ProfileId)

            sqlFields.Add("RULEFORINDEX")

            sqlValues.Add(PropertyId)
            sqlFields.Add("SENDEMAILDURATION")

            sqlValues.Add(SendEmailDuration)

            sqlFields.Add("SENDEMAILTIME")

            sqlValues.Add(SendEmailTime)

            sqlFields.Add("SENDEMAILINTERVAL")
            sqlValues.Add(SendEmailInterval)


            sqlFields.Add("EMAILRESENDTIME")
            sqlValues.Add(EmailResendTime)

            sqlFields.Add("EMAILAMPM")
            sqlValues.Add(TimeFormat)

            sqlFields.Add("FROMNAME")
            sqlValues.Add(FromName)


            sqlFields.Add("FROMEMAIL")

            sqlValues.Add(FromEmail)
            sqlFields.Add("EMAILTO")

            sqlValues.Add(EmailTo)
            sqlFields.Add("EMAILCC")

            sqlValues.Add(EmailCC)
            sqlFields.Add("EMAILBCC")


            sqlValues.Add(EmailBcc)
            sqlFields.Add("SUBJECT")

            sqlValues.Add(Subject)
            sqlFields.Add("EMAILBODY")


            sqlValues.Add(EmailBody)
            sqlFields.Add("ATTACHFILENAMEPATH")

            ' A list is no parameter value: the ids go in comma-separated, as FOLDERLIST does.
            sqlValues.Add(String.Join(",", AttachmentFileNamePath))

            ' The rest of what GetDetails reads back (the wizard sets these before it saves).
            For Each f As KeyValuePair(Of String, Object) In New Dictionary(Of String, Object) From {
                {"LASTRUNDATE", If(String.IsNullOrEmpty(Lastrundate), DBNull.Value, CObj(Lastrundate))}, {"ADDCRITERIA", Addcriteria},
                {"ADDINDEXNAME", Addindexname}, {"ADDISNOTIS", Addisnotis}, {"ADDVALUE", Addvalue}, {"ADDEXTRACRITERIA", AddExtracriteria},
                {"ADDEXTRAINDEXNAME", AddExtraindexname}, {"ADDEXTRAISNOTIS", AddExtraisnotis}, {"ADDEXTRAVALUE", AddExtravalue},
                {"QUALIFYEXACT", QualifyExact}, {"RUNJOB", Runjob}, {"WEEKDAY", Weekday}, {"MONTHDAY", Monthday}, {"USERNAME", JobOwner},
                {"USERGROUPIDS", UserGroupIDs}, {"ISCONSOLIDATEEMAIL", IsConsolidatedEmail}}
                ' If(f.Value, DBNull.Value) turns any Nothing, such as an unset string, into a
                ' database null, while set values go through unchanged. Lastrundate is also mapped
                ' to null when empty.
                sqlFields.Add(f.Key)
                sqlValues.Add(If(f.Value, DBNull.Value))
            Next

            'Update or add the record; the procedure returns the job's id (new on ADD)
            JobId = objDB.storeProcedureScalar("UPDATE_EMAILJOBTEMPLATECONFIG", sqlFields, sqlValues)
            Return True

        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
            ' Rethrowing after logging lets a caller stop instead of treating the job as saved.
            Throw ex
        Finally
            sqlFields = Nothing
            sqlValues = Nothing
        End Try

    End Function

    ''' <summary>
    ''' GET_EMAILCONFIGURATION returns three tables: job settings, template, and attachment rows.
    ''' Row 0 of the first two must exist. Otherwise the exception is logged and rethrown, so the
    ''' caller does not go on with partly filled properties.
    ''' </summary>
    Public Sub GetDetails(ByVal JobId As Integer) Implements IEmailJobConfig.GetDetails

        Dim ds As DataSet = New DataSet()
        Dim sqlFields As ArrayList = New ArrayList()
        Dim sqlValues As ArrayList = New ArrayList()
        Try
            ' MODE 1 together with the job id asks GET_EMAILCONFIGURATION for that one job.
            sqlFields.Add("MODE")
            sqlValues.Add(1)
            sqlFields.Add("JOBID")
            sqlValues.Add(JobId)

            ds = objDB.storeProcedureDataset("GET_EMAILCONFIGURATION", sqlFields, sqlValues, Nothing, Nothing, Nothing, Nothing)
            ' The parameter JobId hides the property inside this method, so Me. is needed to store
            ' it.
            Me.JobId = JobId
            JobName = ds.Tables(0).Rows(0).Item("JOBNAME").ToString
            ' FOLDERLIST is split on commas, the reverse of SaveJob's join. "F1,F2" gives two ids,
            ' and an empty value gives a list holding one empty string.
            Dim FID As String = ds.Tables(0).Rows(0).Item("FOLDERLIST")
            Dim lFolders As List(Of String) = FID.Split(",").ToList
            FolderId = lFolders
            ' APPLYTO is converted through its string form into an integer and then into the enum.
            Applyto = CInt(ds.Tables(0).Rows(0).Item("APPLYTO").ToString)
            ProfileId = ds.Tables(0).Rows(0).Item("RULEFORPROFILE").ToString
            PropertyId = ds.Tables(0).Rows(0).Item("RULEFORINDEX").ToString
            ' SENDEMAILDURATION is compared as a boolean: True means After, anything else means
            ' Before.
            If ds.Tables(0).Rows(0).Item("SENDEMAILDURATION") = True Then
                SendEmailDuration = EmailDuration.After
            Else
                SendEmailDuration = EmailDuration.Before
            End If

            SendEmailTime = ds.Tables(0).Rows(0).Item("SENDEMAILTIME")

            ' SENDEMAILINTERVAL 0 maps to Days, 1 to Weeks, and any other number to Months.
            If ds.Tables(0).Rows(0).Item("SENDEMAILINTERVAL") = 0 Then
                SendEmailInterval = EmailInterval.Days
            ElseIf ds.Tables(0).Rows(0).Item("SENDEMAILINTERVAL") = 1 Then
                SendEmailInterval = EmailInterval.Weeks
            Else
                SendEmailInterval = EmailInterval.Months
            End If

            If ds.Tables(0).Rows(0).Item("EMAILAMPM") = True Then
                TimeFormat = DayTimeformat.PM
            Else
                TimeFormat = DayTimeformat.AM
            End If


            EmailResendTime = ds.Tables(0).Rows(0).Item("EMAILRESENDTIME").ToString
            Addcriteria = ds.Tables(0).Rows(0).Item("ADDCRITERIA")
            Addindexname = ds.Tables(0).Rows(0).Item("ADDINDEXNAME")
            Addisnotis = ds.Tables(0).Rows(0).Item("ADDISNOTIS")
            Addvalue = ds.Tables(0).Rows(0).Item("ADDVALUE")
            QualifyExact = ds.Tables(0).Rows(0).Item("QUALIFYEXACT")
            ' WEEKDAY and MONTHDAY are parsed from the column values, so a null in either throws
            ' and ends in the catch.
            Weekday = Integer.Parse(ds.Tables(0).Rows(0).Item("WEEKDAY"))
            Monthday = Integer.Parse(ds.Tables(0).Rows(0).Item("MONTHDAY"))
            Runjob = ds.Tables(0).Rows(0).Item("RUNJOB")
            AddExtracriteria = ds.Tables(0).Rows(0).Item("ADDEXTRACRITERIA")
            AddExtraindexname = ds.Tables(0).Rows(0).Item("ADDEXTRAINDEXNAME")
            AddExtraisnotis = ds.Tables(0).Rows(0).Item("ADDEXTRAISNOTIS")
            AddExtravalue = ds.Tables(0).Rows(0).Item("ADDEXTRAVALUE")
            UserGroupIDs = ds.Tables(0).Rows(0).Item("USERGROUPIDS")
            IsConsolidatedEmail = ds.Tables(0).Rows(0).Item("ISCONSOLIDATEEMAIL")
            Lastrundate = ds.Tables(0).Rows(0).Item("LASTRUNDATE").ToString
            Username = ds.Tables(0).Rows(0).Item("USERNAME").ToString
            ' listId starts fresh on each load. AttachmentFileNamePath is appended to without
            ' being cleared, so its final contents depend on what the instance held before.
            listId = New List(Of String)

            FromEmail = ds.Tables(1).Rows(0).Item("FROMEMAIL")
            FromName = ds.Tables(1).Rows(0).Item("FROMNAME")
            EmailTo = ds.Tables(1).Rows(0).Item("EMAILTO")
            EmailCC = ds.Tables(1).Rows(0).Item("EMAILCC")
            EmailBcc = ds.Tables(1).Rows(0).Item("EMAILBCC")
            Subject = ds.Tables(1).Rows(0).Item("SUBJECT")

            ' Each row of the third table is one attachment id. The same id goes into both
            ' AttachmentFileNamePath and listId, so the two lists stay in the same order.
            For i As Integer = 0 To ds.Tables(2).Rows.Count - 1
                AttachmentFileNamePath.Add(ds.Tables(2).Rows(i).Item("ATTACHMENTID").ToString)
                listId.Add(ds.Tables(2).Rows(i).Item("ATTACHMENTID").ToString)
            Next
            EmailBody = ds.Tables(1).Rows(0).Item("EMAILBODY")

        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
            Throw
        Finally
            ' ds is disposed whether or not loading succeeded.
            ds.Dispose()
            sqlFields = Nothing
            sqlValues = Nothing
        End Try
    End Sub

    Sub setTaskSchedular() Implements IEmailJobConfig.setTaskSchedular
    End Sub

    Private disposedValue As Boolean

    ''' <summary>
    ''' The reset of managed state runs once and only when called through Dispose(). disposedValue
    ''' is set either way, so later calls do nothing. Assigning Nothing to JobId makes it 0.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                _sendemailduration = EmailDuration.Before
                JobId = Nothing
            End If
        End If
        disposedValue = True
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "iemaillog"

    ''' <summary>
    ''' Returns the files or folders the job applies to, through GETFOLDERLIST. The date rule comes
    ''' from the arguments: dtf is sent as MODE, dwm as DAYFORMAT and l as INTERVAL. Both criteria
    ''' sets and QualifyExact come from this instance, so they must be set, for example by
    ''' GetDetails, before the call. On failure it logs and returns Nothing.
    ''' </summary>
    Public Function getFileID(dtf As Integer, ProfileId As String, Propertyid As String, dwm As Integer, l As Integer) As DataTable Implements IEmailJobConfig.getFileID
        Try
            Dim dt As New DataTable
            Dim parameterName As New ArrayList()
            Dim parameterValue As New ArrayList()

            parameterName.Add("MODE")
            parameterValue.Add(dtf)
            parameterName.Add("EXACTORUPTO")
            parameterValue.Add(QualifyExact)
            parameterName.Add("ADDITIONALCRITERIA")
            parameterValue.Add(Addcriteria)
            parameterName.Add("ADDITIONALPROPERTYID")
            parameterValue.Add(Addindexname)
            parameterName.Add("ADDITIONALEXTRACRITERIA")
            parameterValue.Add(AddExtracriteria)
            parameterName.Add("ADDITIONALEXTRAPROPERTYID")
            parameterValue.Add(AddExtraindexname)
            parameterName.Add("ISORISNOT")
            parameterValue.Add(Addisnotis)
            parameterName.Add("ADDITIONALVALUE")
            parameterValue.Add(Addvalue)
            parameterName.Add("ADDITIONALEXTRAVALUE")
            parameterValue.Add(AddExtravalue)
            parameterName.Add("PROFILEID")
            parameterValue.Add(ProfileId)
            parameterName.Add("PROPERTYID")
            parameterValue.Add(Propertyid)
            parameterName.Add("DAYFORMAT")
            parameterValue.Add(dwm)
            parameterName.Add("INTERVAL")
            parameterValue.Add(l)
            Dim dt1 As New DataTable
            dt1 = objDB.storeProcedureDataTable("GETFOLDERLIST", parameterName, parameterValue, Nothing)

            Return dt1
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Function

    ''' <summary>
    ''' Sends one email covering every row of dt, repeating the marked part of the body once per
    ''' file or folder, then logs it. Subject, sender and recipients are used as stored, with no
    ''' placeholder filling; only the body is filled. dt must have FILEID and PROFID columns, and
    ''' the first row's PROFID chooses the property list used for all rows.
    ''' </summary>
    Public Function SendConsolidatedEmail(dt As DataTable, fdList As List(Of String)) As Integer

        Try
            'Send Email for folder which applicable for existing document
            FinalSub = Subject
            FinalFrom = FromEmail
            FinalTo = EmailTo
            FinalCc = EmailCC
            FinalbCc = EmailBcc

            Dim Body = EmailBody
            ' The body must contain both markers. For "A&lt; RepeatText &gt;B&lt; /RepeatText
            ' &gt;C", firstPart is A, repeatTextPart is B and lastPart is C. If either marker is
            ' missing, an index goes out of range, the error is logged, and nothing is sent or
            ' logged.
            Dim totalparts As String() = Body.Split(New String() {"&lt; RepeatText &gt;"}, StringSplitOptions.None)
            Dim parts As String() = totalparts(1).Split(New String() {"&lt; /RepeatText &gt;"}, StringSplitOptions.None)

            Dim firstPart As String = totalparts(0)
            Dim repeatTextPart As String = parts(0)
            Dim lastPart As String = parts(1)

            ' An empty repeat part skips the per-row work, and the body becomes firstPart followed
            ' by lastPart.
            If Not String.IsNullOrEmpty(repeatTextPart) Then

                'get all properties of document  which configured by user 

                Dim pfid As String = dt.Rows(0)("PROFID").ToString
                ' dtc lists every property of that profile with its id, name and data type; each
                ' one names a placeholder to look for in the repeat part.
                Dim dtc As DataTable = objDB.cmdDataTable("SELECT PR.PROPERTYID, PR.PROPERTYNAME, PR.DATATYPE FROM PROPERTIES PR INNER JOIN PROFILEPROPERTIES PP ON PP.PROPERTYID = PR.PROPERTYID INNER JOIN PROFILE PF ON PF.PROFILEID = PP.PROFILEID WHERE PF.PROFILEID = '" & pfid.Replace("'", "''") & "'")
                Dim stringfid As String
                Dim fieldstringvalue As String = ""
                Dim oneDocumentTextPart As String = repeatTextPart
                Dim text As String = repeatTextPart
                Dim multDocumentTextPart As String = ""

                Dim dtt As New DataTable
                ' For each row, a fresh copy of the repeat part is filled and appended. Two rows
                ' with the example above give A, then B filled for row one, then B filled for row
                ' two, then C.
                For Row As Integer = 0 To dt.Rows.Count - 1

                    stringfid = dt.Rows(Row)("FILEID").ToString
                    text = repeatTextPart
                    For i As Integer = 0 To dtc.Rows.Count - 1
                        ' Ids starting with FL are read from FILEPROPERTIES and all others from
                        ' FOLDERPROPERTIES.
                        If Not stringfid.StartsWith("FL") Then
                            dtt = objDB.cmdDataTable("SELECT PROPERTYVALUE FROM FOLDERPROPERTIES WHERE FOLDERID='" & stringfid.Replace("'", "''") & "' AND PROPERTYID='" & dtc.Rows(i)("PROPERTYID").Trim.Replace("'", "''") & "'")

                        Else
                            dtt = objDB.cmdDataTable("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID='" & stringfid.Replace("'", "''") & "' AND PROPERTYID='" & dtc.Rows(i)("PROPERTYID").Trim.Replace("'", "''") & "'")

                        End If
                        ' All values of one property are joined with ", " in the order returned.
                        ' For USERGROUP properties, a value starting with UR becomes the user
                        ' name, one starting with GR becomes the group name, and any other value
                        ' stays as it is.
                        For j As Integer = 0 To dtt.Rows.Count - 1
                            If j = 0 Then

                                If dtc.Rows(i)("DATATYPE").ToString.ToUpper = "USERGROUP" Then
                                    Dim id = dtt.Rows(j)(0).ToString
                                    If id.ToString.StartsWith("UR") Then
                                        id = objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID ='" & id.Replace("'", "''") & "'", False)
                                    ElseIf id.ToString.StartsWith("GR") Then
                                        id = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID ='" & id.Replace("'", "''") & "'", False)
                                    End If
                                    fieldstringvalue += id
                                Else
                                    fieldstringvalue += dtt.Rows(j)(0).ToString
                                End If
                            Else
                                If dtc.Rows(i)("DATATYPE").ToString.ToUpper = "USERGROUP" Then
                                    Dim id = dtt.Rows(j)(0).ToString
                                    If id.ToString.StartsWith("UR") Then
                                        id = objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID ='" & id.Replace("'", "''") & "'", False)
                                    ElseIf id.ToString.StartsWith("GR") Then
                                        id = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID ='" & id.Replace("'", "''") & "'", False)
                                    End If
                                    fieldstringvalue += ", " & id
                                Else
                                    fieldstringvalue += ", " & dtt.Rows(j)(0).ToString
                                End If

                            End If
                        Next
                        ' Body placeholders are matched in their HTML-encoded form,
                        ' &lt;&lt;Name&gt;&gt;. A collected value of exactly "-1" is written as
                        ' empty.
                        text = text.Replace("&lt;&lt;" & dtc.Rows(i)("PROPERTYNAME") & "&gt;&gt;", IIf(fieldstringvalue.ToString = "-1", "", fieldstringvalue))
                        ' Clearing after each property keeps its values from running into the next
                        ' placeholder.
                        fieldstringvalue = ""
                    Next
                    ' The File Folder Name placeholder gets the last ">"-separated segment of the
                    ' item's path from GetPath.
                    text = text.Replace("&lt;&lt;File Folder Name&gt;&gt;", GetPath(dt.Rows(Row)("FILEID").ToString, "N").Split(">").Last.ToString())
                    multDocumentTextPart += text
                Next
                repeatTextPart = multDocumentTextPart
            End If
            FinalBody = firstPart & repeatTextPart & lastPart
            ' The consolidated email is sent with no attachments, passing Nothing for the list.
            Dim mailSendStatus As String = DVSendEmail.clsSendEmail.SendEmail(EmailTo, EmailBcc, EmailCC, FromEmail, Subject, FinalBody, Nothing, SMTPSettings.SMTPHost, SMTPSettings.PortNo, SMTPSettings.UserName, SMTPSettings.Pwd, SMTPSettings.EnabledSSL, FromName)

            ' An empty status string means success. Any other text is kept as ErrorMessage and
            ' status is set to False.
            If mailSendStatus <> "" Then
                WriteLogServer(mailSendStatus)
                If show_error Then MessageBox.Show(mailSendStatus)
                ErrorMessage = mailSendStatus
                status = False
            Else
                'Send Email successfully
                status = True
                ErrorMessage = ""
            End If
            ' SentDate uses the format MM-dd-yyyy HH:mm:ss on the local clock. The attachment
            ' fields are blanked because nothing was attached, and the log row is written whether
            ' or not the send worked.
            SentDate = VB.Format(VB.Now, "MM-dd-yyyy HH:mm:ss")
            AttachmentID = ""
            AttachmentName = ""
            addLog(Me)

        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try

    End Function

    ''' <summary>
    ''' Sends one email for one file or folder id. It checks that the item is still live, fills
    ''' every template field from the item's property values, downloads the attachments, drops
    ''' repeated recipients, sends, deletes the downloaded copies and writes the log row. Ids
    ''' starting with FL are files; anything else is treated as a folder.
    ''' </summary>
    Public Function sendEmail(fid As String) As Integer Implements IEmailJobConfig.sendEmail
        Try
            ' A file is skipped when it is deleted or has document type 1, and a folder is skipped
            ' when it is deleted. Exit Function leaves with no email and no log row. An id with no
            ' matching row throws on Rows(0), and the error is only logged.
            If fid.StartsWith("FL") Then
                Dim dtf As New DataTable
                dtf = objDB.cmdDataTable("SELECT FILENAME,FILEDELETEFLAG,DOCUMENTTYPE FROM CONTAINER WHERE FILEID='" & fid.Replace("'", "''") & "'")
                If dtf.Rows(0)("FILEDELETEFLAG").ToString = "N" And dtf.Rows(0)("DOCUMENTTYPE").ToString <> "1" Then
                    'Proceed
                Else
                    Exit Function
                End If
            Else
                Dim dtf As New DataTable
                dtf = objDB.cmdDataTable("SELECT FOLDERNAME,FOLDERDELETEFLAG FROM FOLDERSTRUCTURE WHERE FOLDERID='" & fid.Replace("'", "''") & "'")
                If dtf.Rows(0)("FOLDERDELETEFLAG").ToString = "N" Then
                    'Proceed
                Else
                    Exit Function
                End If
            End If

            Dim parameterName As New ArrayList()
            Dim parameterValue As New ArrayList()
            parameterName.Add("INTID")
            parameterValue.Add(3)
            parameterName.Add("FID")
            ' Only the final path segment of fid is sent as FID; for a plain id, that is the id
            ' itself.
            parameterValue.Add(IO.Path.GetFileName(fid))
            parameterName.Add("UID")
            parameterValue.Add("UR0000")

            Dim dt As DataTable

            dt = objDB.storeProcedureDataTable("GETALL", parameterName, parameterValue, Nothing)
            Dim username As String = ""
            ' USERGROUP values are replaced by user or group names inside the table itself, so
            ' every later placeholder fill sees names rather than ids.
            For i As Integer = 0 To dt.Rows.Count - 1
                If dt.Rows(i)("DATATYPE").ToString.ToUpper = "USERGROUP" Then
                    username = dt.Rows(i)("PROPERTYVALUE").ToString

                    If username.ToString.StartsWith("UR") Then
                        username = objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID ='" & username.Replace("'", "''") & "'", False)

                    ElseIf username.ToString.StartsWith("GR") Then

                        username = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID ='" & username.Replace("'", "''") & "'", False)

                    End If
                    dt.Rows(i)("PROPERTYVALUE") = username
                End If
            Next
            Dim sub1 As String = ""
            ' Every template field is filled the same way. For each property row, all rows with
            ' the same PROPERTYID are joined with ", " and put in place of that property's
            ' placeholder, and then File Folder Name is filled. A property Owner with values x and
            ' y turns "<<Owner>>" into "x, y". An empty field stays empty.
            If Not String.IsNullOrEmpty(Subject) Then

                sub1 = Subject
                For Each row As DataRow In dt.Rows
                    Dim text As String = row("PROPERTYNAME")
                    ' A property with several values repeats this lookup once per row. The later
                    ' repeats find the placeholder already replaced and change nothing.
                    Dim c As DataRow() = dt.Select("PROPERTYID='" + row("PROPERTYID") + "'")
                    Dim value As String = ""
                    For i As Integer = 0 To c.Count() - 1
                        If i = 0 Then
                            value = c(0)("PROPERTYVALUE").ToString()
                        Else
                            value += ", " & c(i)("PROPERTYVALUE").ToString()
                        End If

                    Next
                    sub1 = sub1.Replace("<<" & text & ">>", value)
                Next


                'FinalSub subse replace folder
                sub1 = sub1.Replace("<<File Folder Name>>", GetPath(fid, "N").Split(">").Last.ToString())

            End If
            FinalSub = sub1

            Dim sFrom As String = ""
            If Not String.IsNullOrEmpty(FromEmail) Then
                sFrom = FromEmail
                For Each row As DataRow In dt.Rows
                    Dim text As String = row("PROPERTYNAME")
                    Dim c As DataRow() = dt.Select("PROPERTYID='" + row("PROPERTYID") + "'")
                    Dim value As String = ""
                    For i As Integer = 0 To c.Count() - 1
                        If i = 0 Then
                            value = c(0)("PROPERTYVALUE").ToString()
                        Else
                            value += ", " & c(i)("PROPERTYVALUE").ToString()
                        End If

                    Next

                    sFrom = sFrom.Replace("<<" & text & ">>", value)
                Next
                'FinalSub subse replace folder
                sFrom = sFrom.Replace("<<File Folder Name>>", GetPath(fid, "N").Split(">").Last.ToString())

            End If
            FinalFrom = sFrom

            Dim fname As String = ""
            If Not String.IsNullOrEmpty(FromName) Then

                fname = FromName
                For Each row As DataRow In dt.Rows
                    Dim text As String = row("PROPERTYNAME")
                    Dim c As DataRow() = dt.Select("PROPERTYID='" + row("PROPERTYID") + "'")
                    Dim value As String = ""
                    For i As Integer = 0 To c.Count() - 1
                        If i = 0 Then
                            value = c(0)("PROPERTYVALUE").ToString()
                        Else
                            value += ", " & c(i)("PROPERTYVALUE").ToString()
                        End If

                    Next

                    fname = fname.Replace("<<" & text & ">>", value)
                Next
                'FinalSub subse replace folder
                fname = fname.Replace("<<File Folder Name>>", GetPath(fid, "N").Split(">").Last.ToString())

            End If
            Finalname = fname


            Dim stoEmail As String = ""
            If Not String.IsNullOrEmpty(EmailTo) Then

                stoEmail = EmailTo
                For Each row As DataRow In dt.Rows
                    Dim text As String = row("PROPERTYNAME")
                    Dim c As DataRow() = dt.Select("PROPERTYID='" + row("PROPERTYID") + "'")
                    Dim value As String = ""
                    For i As Integer = 0 To c.Count() - 1
                        If i = 0 Then
                            value = c(0)("PROPERTYVALUE").ToString()
                        Else
                            value += ", " & c(i)("PROPERTYVALUE").ToString()
                        End If

                    Next

                    stoEmail = stoEmail.Replace("<<" & text & ">>", value)
                Next
                'FinalSub subse replace folder
                stoEmail = stoEmail.Replace("<<File Folder Name>>", GetPath(fid, "N").Split(">").Last.ToString())

            End If
            FinalTo = stoEmail

            Dim scc As String = ""
            If Not String.IsNullOrEmpty(EmailCC) Then

                scc = EmailCC
                For Each row As DataRow In dt.Rows
                    Dim text As String = row("PROPERTYNAME")
                    Dim c As DataRow() = dt.Select("PROPERTYID='" + row("PROPERTYID") + "'")
                    Dim value As String = ""
                    For i As Integer = 0 To c.Count() - 1
                        If i = 0 Then
                            value = c(0)("PROPERTYVALUE").ToString()
                        Else
                            value += ", " & c(i)("PROPERTYVALUE").ToString()
                        End If

                    Next

                    scc = scc.Replace("<<" & text & ">>", value)
                Next
                'FinalSub subse replace folder
                scc = scc.Replace("<<File Folder Name>>", GetPath(fid, "N").Split(">").Last.ToString())

            End If
            FinalCc = scc


            Dim sbcc As String = ""
            If Not String.IsNullOrEmpty(EmailBcc) Then

                sbcc = EmailBcc
                For Each row As DataRow In dt.Rows
                    Dim text As String = row("PROPERTYNAME")
                    Dim c As DataRow() = dt.Select("PROPERTYID='" + row("PROPERTYID") + "'")
                    Dim value As String = ""
                    For i As Integer = 0 To c.Count() - 1
                        If i = 0 Then
                            value = c(0)("PROPERTYVALUE").ToString()
                        Else
                            value += ", " & c(i)("PROPERTYVALUE").ToString()
                        End If

                    Next

                    sbcc = sbcc.Replace("<<" & text & ">>", value)
                Next
                'FinalSub subse replace folder
                sbcc = sbcc.Replace("<<File Folder Name>>", GetPath(fid, "N").Split(">").Last.ToString())

            End If
            FinalbCc = sbcc

            Dim sbody As String = ""
            If Not String.IsNullOrEmpty(EmailBody) Then

                sbody = EmailBody
                For Each row As DataRow In dt.Rows
                    Dim text As String = row("PROPERTYNAME")
                    Dim c As DataRow() = dt.Select("PROPERTYID='" + row("PROPERTYID") + "'")
                    Dim value As String = ""
                    For i As Integer = 0 To c.Count() - 1
                        If i = 0 Then
                            value = c(0)("PROPERTYVALUE").ToString()
                        Else
                            value += ", " & c(i)("PROPERTYVALUE").ToString()
                        End If

                    Next

                    ' The body uses the HTML-encoded &lt;&lt; &gt;&gt; form. Subject, sender and
                    ' recipient fields use literal << >>.
                    sbody = sbody.Replace("&lt;&lt;" & text & "&gt;&gt;", value)
                Next
                'FinalSub subse replace folder
                sbody = sbody.Replace("&lt;&lt;File Folder Name&gt;&gt;", GetPath(fid, "N").Split(">").Last.ToString())

            End If
            FinalBody = sbody
            sbody = ""

            'Download Attachment to Temp location


            getAllAttachments()
            ' Downloads each attachment into strDownloadAttachmentPath and collects its local path
            ' in Attlist. getAllAttachments runs first so that lFiles(i) lines up with
            ' AttachmentFileNamePath(i).
            Dim Attlist As ArrayList = New ArrayList()
            For i As Integer = 0 To AttachmentFileNamePath.Count - 1
                ' Download Attachment file or foler
                If AttachmentFileNamePath(i) = "DYNAMICFILEFOLDERID" Then
                    If fid.StartsWith("FL") Then
                        Dim dtaa As New DataTable
                        dtaa = objDB.cmdDataTable("SELECT FILENAME,FILEDELETEFLAG,DOCUMENTTYPE FROM CONTAINER WHERE FILEID='" & fid.Replace("'", "''") & "'")
                        If dtaa.Rows(0)("FILEDELETEFLAG").ToString = "N" And dtaa.Rows(0)("DOCUMENTTYPE").ToString <> "1" Then
                            'Proceed
                            If DownloadFile(dtaa.Rows(0)("FILENAME").ToString, fid) Then
                                Attlist.Add(strDownloadAttachmentPath & "\" & dtaa.Rows(0)("FILENAME").ToString)
                            End If
                            dtaa.Dispose()
                        Else
                            dtaa.Dispose()
                            'Not to proceed
                        End If

                    End If
                Else
                    Dim dtaa As New DataTable

                    ' For a fixed attachment, the text after the last backslash is taken as the
                    ' file id and checked in CONTAINER, and a deleted or type 1 file is left out.
                    ' A file whose download fails is left out as well, and the email still goes.
                    Dim fileExtension = AttachmentFileNamePath(i).Split("\").Last.ToString()
                    dtaa = objDB.cmdDataTable("SELECT FILENAME,FILEDELETEFLAG,DOCUMENTTYPE FROM CONTAINER WHERE FILEID='" & fileExtension.Replace("'", "''") & "'")
                    If dtaa.Rows(0)("FILEDELETEFLAG").ToString = "N" And dtaa.Rows(0)("DOCUMENTTYPE").ToString <> "1" Then
                        'Proceed
                        If DownloadFile(lFiles(i).ToString(), AttachmentFileNamePath(i).ToString()) Then
                            Attlist.Add(strDownloadAttachmentPath & "\" & dtaa.Rows(0)("FILENAME").ToString)
                        End If
                        dtaa.Dispose()
                    Else
                        dtaa.Dispose()
                        'Not to proceed
                    End If
                End If

            Next i


            ' To, Cc and Bcc are split on commas and compared case-insensitively without trimming
            ' spaces. A Cc entry equal to any To entry is dropped, so To "A,B" with Cc "b,C"
            ' leaves only C in Cc.
            Dim UniqueCC As New ArrayList
            Dim blnMatched As Boolean = False

            Dim arrTo() As String
            Dim arrCc() As String
            Dim arrBcc() As String

            arrTo = FinalTo.Split(CChar(","))
            arrCc = FinalCc.Split(CChar(","))
            arrBcc = FinalbCc.Split(CChar(","))
            For i As Integer = 0 To arrCc.Length - 1
                For j As Integer = 0 To arrTo.Length - 1
                    ' blnMatched is set on each comparison and the loop exits at the first match,
                    ' so after the inner loop it tells whether this Cc entry appeared in To.
                    If arrCc(i).ToUpperInvariant = arrTo(j).ToUpperInvariant Then
                        blnMatched = True
                        Exit For
                    Else
                        blnMatched = False
                    End If
                Next

                If blnMatched = False Then

                    UniqueCC.Add(arrCc(i))
                End If
            Next

            Dim uniqueBcc As New ArrayList

            For i As Integer = 0 To arrBcc.Length - 1

                For j As Integer = 0 To UniqueCC.Count - 1
                    For k As Integer = 0 To arrTo.Length - 1
                        If arrBcc(i).ToUpperInvariant = arrTo(k).ToUpperInvariant Or arrBcc(i).ToUpperInvariant = arrCc(j).ToUpperInvariant Then
                            blnMatched = True
                            Exit For
                        Else
                            blnMatched = False
                        End If
                    Next
                    If blnMatched = False Then

                        uniqueBcc.Add(arrBcc(i))
                    End If
                Next
            Next
            'Final Bcc
            FinalbCc = ""
            For j As Integer = 0 To uniqueBcc.Count - 1
                If j = 0 Then
                    FinalbCc = uniqueBcc(j)
                Else
                    FinalbCc = FinalbCc & "," & uniqueBcc(j)
                End If
            Next
            'Final CC
            FinalCc = ""
            For j As Integer = 0 To UniqueCC.Count - 1
                If j = 0 Then
                    FinalCc = UniqueCC(j)
                Else
                    FinalCc = FinalCc & "," & UniqueCC(j)
                End If
            Next

            'Send Email for folder which applicable for existing document

            Dim mailSendStatus As String = DVSendEmail.clsSendEmail.SendEmail(FinalTo, FinalbCc, FinalCc, FinalFrom, FinalSub, FinalBody, Attlist, SMTPSettings.SMTPHost, SMTPSettings.PortNo, SMTPSettings.UserName, SMTPSettings.Pwd, SMTPSettings.EnabledSSL, Finalname)
            ' Status is handled as in SendConsolidatedEmail, and the log row below is written
            ' either way.
            If mailSendStatus <> "" Then
                WriteLogServer(mailSendStatus)
                If show_error Then MessageBox.Show(mailSendStatus)
                ErrorMessage = mailSendStatus
                status = False
            Else
                'Send Email successfully
                status = True
                ErrorMessage = ""
            End If

            Dim deletepath As String

            ' The downloaded copies are removed after sending. A fixed attachment is found by its
            ' display name from lFiles, and a dynamic file by the last segment of its path.
            For i As Integer = 0 To AttachmentFileNamePath.Count - 1
                If AttachmentFileNamePath(i) = "DYNAMICFILEFOLDERID" Then
                    If fid.StartsWith("FL") Then
                        Dim attachmentPath As String = GetPath(fid, "N")
                        attachmentPath = attachmentPath.Split(CChar(">")).Last.ToString()
                        attachmentPath = attachmentPath.Split(CChar("\")).Last.ToString.ToArray
                        deletepath = strDownloadAttachmentPath & "\" & attachmentPath
                        If IO.File.Exists(deletepath) Then
                            IO.File.Delete(deletepath)
                        End If
                    End If
                Else
                    deletepath = strDownloadAttachmentPath & "\" & Path.GetFileName(lFiles(i).ToString())
                    If IO.File.Exists(deletepath) Then
                        IO.File.Delete(deletepath)
                    End If

                End If

            Next


            SentDate = VB.Format(VB.Now, "MM-dd-yyyy HH:mm:ss")
            AttachmentID = ""
            AttachmentName = ""

            ' Builds comma-separated AttachmentID and AttachmentName for the log under the same
            ' rules as the download: live files only, with DYNAMICFILEFOLDERID giving fid and its
            ' path name. The CONTAINER check is run again rather than reusing the download result,
            ' so a file whose download failed can still be listed.
            For i As Integer = 0 To AttachmentFileNamePath.Count - 1
                If i = 0 Then
                    If AttachmentFileNamePath(i).ToString() = "DYNAMICFILEFOLDERID" Then
                        If fid.ToString().StartsWith("FL") Then
                            AttachmentID = fid
                            AttachmentName = GetPath(fid, "N")
                            AttachmentName = AttachmentName.Split(">").Last.ToString
                        End If
                    Else
                        Dim fileExtension = AttachmentFileNamePath(i).ToString().Split("\").Last.ToString()
                        Dim dtaa As New DataTable
                        dtaa = objDB.cmdDataTable("SELECT FILENAME,FILEDELETEFLAG,DOCUMENTTYPE FROM CONTAINER WHERE FILEID='" & fileExtension.Replace("'", "''") & "'")
                        If dtaa.Rows(0)("FILEDELETEFLAG").ToString = "N" And dtaa.Rows(0)("DOCUMENTTYPE").ToString <> "1" Then
                            AttachmentID = AttachmentFileNamePath(i).ToString()
                            AttachmentName = lFiles(i).ToString()

                        End If
                    End If
                Else

                    If AttachmentFileNamePath(i).ToString() = "DYNAMICFILEFOLDERID" Then
                        If fid.ToString().StartsWith("FL") Then
                            If String.IsNullOrEmpty(AttachmentID.ToString) Then
                                AttachmentID = fid
                            Else
                                AttachmentID = AttachmentID & "," & fid

                            End If
                            If String.IsNullOrEmpty(AttachmentName.ToString) Then
                                AttachmentName = GetPath(fid, "N").Split(">").Last.ToString()
                            Else
                                AttachmentName = AttachmentName & "," & GetPath(fid, "N").Split(">").Last.ToString()
                            End If
                        End If
                    Else
                        Dim fileExtension = AttachmentFileNamePath(i).ToString().Split("\").Last.ToString()
                        Dim dtaa As New DataTable
                        dtaa = objDB.cmdDataTable("SELECT FILENAME,FILEDELETEFLAG,DOCUMENTTYPE FROM CONTAINER WHERE FILEID='" & fileExtension.Replace("'", "''") & "'")
                        If dtaa.Rows(0)("FILEDELETEFLAG").ToString = "N" And dtaa.Rows(0)("DOCUMENTTYPE").ToString <> "1" Then
                            If String.IsNullOrEmpty(AttachmentID.ToString) Then
                                AttachmentID = AttachmentFileNamePath(i).ToString()
                            Else
                                AttachmentID = AttachmentID & "," & AttachmentFileNamePath(i).ToString()

                            End If
                            If String.IsNullOrEmpty(AttachmentName.ToString) Then
                                AttachmentName = lFiles(i).ToString()
                            Else
                                AttachmentName = AttachmentName & "," & lFiles(i).ToString()
                            End If
                        End If

                    End If

                End If
            Next

            ' addLog reads the Final fields and attachment values set above.
            addLog(Me)

        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds lFiles from AttachmentFileNamePath. A dynamic entry copies the marker, and any
    ''' other entry becomes the file's name, taken as the last "&gt;" segment of its GetPath result.
    ''' On failure it logs and returns Nothing, which can leave lFiles partly filled.
    ''' </summary>
    Public Function getAllAttachments() As List(Of String)
        Try
            lFiles.Clear()
            For i As Integer = 0 To AttachmentFileNamePath.Count - 1
                If AttachmentFileNamePath(i) = "DYNAMICFILEFOLDERID" Then
                    lFiles.Add("DYNAMICFILEFOLDERID")
                Else
                    ' The id is the text after the last backslash, so a stored path and a bare id
                    ' both work.
                    Dim fileExtension = AttachmentFileNamePath(i).Split("\").Last.ToString()
                    Dim file As String = GetPath(fileExtension, "N")
                    file = file.Split(">").Last.ToString()
                    lFiles.Add(file)
                End If
            Next
            Return lFiles
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Function

    ''' <summary>
    ''' Writes one stored file into strDownloadAttachmentPath under the file-name part of
    ''' strFileNamePath, reading its content by the file-name part of strFileID. Returns True only
    ''' when the read succeeds; errors are logged and give False.
    ''' </summary>
    Public Function DownloadFile(strFileNamePath As String, ByVal strFileID As String) As Boolean
        Try
            'Delete old file if exists
            If System.IO.File.Exists(strDownloadAttachmentPath.ToString & "\" & Path.GetFileName(strFileNamePath.ToString)) Then
                ' Attributes are reset to Normal before deleting because a read-only file can't be
                ' deleted. The delete is needed because CreateNew below fails when the file
                ' already exists.
                System.IO.File.SetAttributes(strDownloadAttachmentPath.ToString & "\" & Path.GetFileName(strFileNamePath.ToString), IO.FileAttributes.Normal)

                System.IO.File.Delete(strDownloadAttachmentPath.ToString & "\" & Path.GetFileName(strFileNamePath.ToString))
            End If
            Dim FileDownload As System.IO.FileStream
            FileDownload = New System.IO.FileStream(strDownloadAttachmentPath.ToString & "\" & Path.GetFileName(strFileNamePath.ToString), IO.FileMode.CreateNew, IO.FileAccess.Write)
            Dim qstrFileID As String
            qstrFileID = Path.GetFileName(strFileID)

            'Read file data from file stream.
            If ReadFromFileStream(FileDownload, qstrFileID, "0") = True Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Asks ABSOLUTENAMEPATH for the "&gt;"-separated path of a file or folder; callers take the
    ''' segment after the last "&gt;" as its display name. Only the first 10 characters of the id
    ''' are sent, as a 10-character CHAR, so a shorter id throws on Substring. On any error the
    ''' result is "FALSE&gt;FALSE", which callers split down to "FALSE".
    ''' </summary>
    Public Function GetPath(ByVal filefolderid As String, Optional ByVal stateDelete As String = "N") As String
        Dim pPath As String = ""
        Dim sqlFields As ArrayList
        Dim sqlValues As ArrayList
        Dim sqlParaType As ArrayList
        Dim sqlOutput As ArrayList
        Dim sqlDt As ArrayList
        Dim sqlLen As ArrayList
        Try
            sqlFields = New ArrayList()
            sqlValues = New ArrayList()
            sqlParaType = New ArrayList()
            sqlOutput = New ArrayList()
            sqlDt = New ArrayList()
            sqlLen = New ArrayList()
            sqlFields.Add("ID")
            sqlValues.Add(filefolderid.Substring(0, 10))
            sqlParaType.Add(1)
            sqlDt.Add(SqlDbType.Char)
            sqlLen.Add(10)
            sqlFields.Add("STATE")
            sqlValues.Add(stateDelete)
            sqlParaType.Add(1)
            sqlDt.Add(SqlDbType.Char)
            sqlLen.Add(1)
            Return CType(objDB.storeProcedureScalar("DBO.[ABSOLUTENAMEPATH]", sqlFields, sqlValues, sqlParaType, sqlOutput, sqlDt, sqlLen), String)
        Catch ex As Exception
            WriteLog(ex.ToString)
            GetPath = "FALSE>FALSE"
            If show_error Then
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
            End If
        Finally
            ' The Finally disposes the shared command object on objDB whether or not the call
            ' worked.
            objDB.sqlcmd.Dispose()
            sqlFields = Nothing
            sqlValues = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies one stored file's bytes into FileDownload and closes it. The size comes from
    ''' GET_FILESIZE, and a size of 0 returns True at once, leaving an empty file. A file of up to
    ''' 104857600 bytes (100 × 1048576) is read in one call at offset 0, and anything larger is read
    ''' in chunks of CHUNK_SIZE. Every error is logged and returns False, and the stream and DataSet
    ''' are disposed in all cases.
    ''' </summary>
    Public Function ReadFromFileStream(ByRef FileDownload As System.IO.FileStream, strFileID As String, ByVal INIT As String) As Boolean
        Dim CHUNK_SIZE As Long = 1048576
        Dim ds As New DataSet
        Dim lBlobLen As Long
        Dim pBlob() As Byte

        Dim sqlFields As ArrayList = New ArrayList()
        Dim sqlValues As ArrayList = New ArrayList()
        Dim sqlParaType As ArrayList = New ArrayList()
        Dim sqlOutput As ArrayList = New ArrayList()
        Dim sqlDt As ArrayList = New ArrayList()
        Dim sqlLen As ArrayList = New ArrayList()

        Try
            lBlobLen = CType(objDB.cmdExecuteScalar("SELECT DBO.GET_FILESIZE('" & INIT.Replace("'", "''") & "','" & strFileID.Replace("'", "''") & "')", False), Long)
            If lBlobLen = 0 Then
                Return True
            End If

            If lBlobLen <= 104857600 Then
                sqlFields.Add("INIT")
                ' The single read sends INIT with 6 added, while the chunked reads send INIT
                ' unchanged.
                sqlValues.Add((CDbl(INIT) + 6).ToString)
                sqlParaType.Add(1)
                sqlDt.Add(SqlDbType.Char)
                sqlLen.Add(1)

                sqlFields.Add("FID")
                sqlValues.Add(strFileID)
                sqlParaType.Add(1)
                sqlDt.Add(SqlDbType.VarChar)
                sqlLen.Add(strFileID.Length)

                sqlFields.Add("FILEOFFSET")
                sqlValues.Add(0)
                sqlParaType.Add(1)
                sqlDt.Add(SqlDbType.BigInt)
                sqlLen.Add(1)

                sqlFields.Add("LENGTHOFDATA")
                sqlValues.Add(lBlobLen)
                sqlParaType.Add(1)
                sqlDt.Add(SqlDbType.Int)
                sqlLen.Add(lBlobLen)
                ds = objDB.storeProcedureDataset("READFROMFILESTREAM", sqlFields, sqlValues, Nothing, sqlParaType, sqlDt, sqlLen)
                ' The first column of the first row must be a byte array; anything else throws,
                ' and the method returns False.
                pBlob = (DirectCast(ds.Tables(0).Rows(0).Item(0), Byte()))
                FileDownload.Write(pBlob, 0, pBlob.Length)
                FileDownload.Close()
                sqlFields.Clear()
                sqlValues.Clear()
                sqlParaType.Clear()
                sqlOutput.Clear()
                sqlDt.Clear()
                sqlLen.Clear()
                ds.Clear()
            Else
                Dim i As Long
                ' Chunk offsets start at 1 and step by 1048576. For a 110000000-byte file, offsets
                ' 1 through 108003329 give 104 full chunks, and the last read starts at 109051905
                ' with length 110000000 - 109051905 + 1 = 948096, which adds up to the whole file.
                For i = 1 To lBlobLen Step CHUNK_SIZE
                    ' A chunk is full when i + CHUNK_SIZE <= lBlobLen. Otherwise it is the last
                    ' one, which reads the remaining lBlobLen - i + 1 bytes and closes the stream.
                    ' A size that divides evenly also ends in that branch: for 2 × 1048576 bytes,
                    ' the second read starts at 1048577 and takes 1048576 bytes.
                    If ((i + CHUNK_SIZE) <= lBlobLen) Then
                        sqlFields.Add("INIT")
                        sqlValues.Add(INIT.ToString)
                        sqlParaType.Add(1)
                        sqlDt.Add(SqlDbType.Char)
                        sqlLen.Add(1)

                        sqlFields.Add("FID")
                        sqlValues.Add(strFileID)
                        sqlParaType.Add(1)
                        sqlDt.Add(SqlDbType.VarChar)
                        sqlLen.Add(10)

                        sqlFields.Add("FILEOFFSET")
                        sqlValues.Add(i)
                        sqlParaType.Add(1)
                        sqlDt.Add(SqlDbType.BigInt)
                        sqlLen.Add(i)

                        sqlFields.Add("LENGTHOFDATA")
                        sqlValues.Add(CHUNK_SIZE)
                        sqlParaType.Add(1)
                        sqlDt.Add(SqlDbType.Int)
                        sqlLen.Add(CHUNK_SIZE)

                        ds = objDB.storeProcedureDataset("READFROMFILESTREAM", sqlFields, sqlValues, Nothing, sqlParaType, sqlDt, sqlLen)
                        pBlob = (DirectCast(ds.Tables(0).Rows(0).Item(0), Byte()))
                        FileDownload.Write(pBlob, 0, pBlob.Length)
                        ' The parameter lists are cleared after each call because the same lists
                        ' are refilled for the next read.
                        sqlFields.Clear()
                        sqlValues.Clear()
                        sqlParaType.Clear()
                        sqlOutput.Clear()
                        sqlDt.Clear()
                        sqlLen.Clear()
                        ds.Clear()
                    Else
                        sqlFields.Add("INIT")
                        sqlValues.Add(INIT.ToString)
                        sqlParaType.Add(1)
                        sqlDt.Add(SqlDbType.Char)
                        sqlLen.Add(1)

                        sqlFields.Add("FID")
                        sqlValues.Add(strFileID)
                        sqlParaType.Add(1)
                        sqlDt.Add(SqlDbType.VarChar)
                        sqlLen.Add(10)

                        sqlFields.Add("FILEOFFSET")
                        sqlValues.Add(i)
                        sqlParaType.Add(1)
                        sqlDt.Add(SqlDbType.BigInt)
                        sqlLen.Add(0)

                        sqlFields.Add("LENGTHOFDATA")
                        sqlValues.Add(lBlobLen - i + 1)
                        sqlParaType.Add(1)
                        sqlDt.Add(SqlDbType.Int)
                        sqlLen.Add(0)
                        ds = objDB.storeProcedureDataset("READFROMFILESTREAM", sqlFields, sqlValues, Nothing, sqlParaType, sqlDt, sqlLen)
                        pBlob = (DirectCast(ds.Tables(0).Rows(0).Item(0), Byte()))
                        FileDownload.Write(pBlob, 0, pBlob.Length)
                        FileDownload.Close()

                        sqlFields.Clear()
                        sqlValues.Clear()
                        sqlParaType.Clear()
                        sqlOutput.Clear()
                        sqlDt.Clear()
                        sqlLen.Clear()
                        ds.Clear()
                    End If
                Next i

            End If
            Return True
        Catch uaex As UnauthorizedAccessException
            WriteLog(uaex.ToString)
            If show_error Then
                MsgBox(uaex.ToString, MsgBoxStyle.OkOnly)
            End If
            Return False
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
            End If
            Return False
        Finally
            ds.Dispose()
            pBlob = Nothing
            FileDownload.Dispose()
        End Try
    End Function


    ''' <summary>
    ''' Writes one row through UPDATEEMAILLOG from JobId, JobName, status, SentDate, the Final
    ''' fields, the attachment values and ErrorMessage, so it must run after a send has set them.
    ''' Errors are logged and rethrown to the sending method, whose own catch logs them again.
    ''' </summary>
    Public Function addLog(EmailJobConfig As EmailJobConfig) As Object Implements IEmailLog.addLog
        Dim sqlFields As ArrayList = New ArrayList()
        Dim sqlValues As ArrayList = New ArrayList()
        Try

            sqlFields.Add("JOBID")
            sqlValues.Add(JobId)

            sqlFields.Add("STATUS")
            sqlValues.Add(status)

            sqlFields.Add("SENTDATE")
            sqlValues.Add(SentDate)

            sqlFields.Add("JOBNAME")
            sqlValues.Add(JobName)

            sqlFields.Add("FROMNAME")
            sqlValues.Add(Finalname)

            sqlFields.Add("FROMEMAIL")
            sqlValues.Add(FinalFrom)

            sqlFields.Add("TOEMAIL")
            sqlValues.Add(FinalTo)

            sqlFields.Add("CC")
            sqlValues.Add(FinalCc)

            sqlFields.Add("BCC")
            sqlValues.Add(FinalbCc)

            sqlFields.Add("SUBJECT")
            sqlValues.Add(FinalSub)

            sqlFields.Add("EMAILBODY")
            sqlValues.Add(FinalBody)


            sqlFields.Add("ATTACHMENTID")
            sqlValues.Add(AttachmentID)

            sqlFields.Add("ATTACHMENTNAME")
            sqlValues.Add(AttachmentName)

            sqlFields.Add("ERRORMESSAGE")
            sqlValues.Add(ErrorMessage)

            objDB.storeProcedureNonQuery("UPDATEEMAILLOG", sqlFields, sqlValues)

        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
            Throw ex
        Finally
            sqlFields = Nothing
            sqlValues = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Works like getFileID with an extra DATE argument and calls GETMISSEDFOLDERLIST. Only the
    ''' first criteria set is sent, not the AddExtra values. On failure it logs and returns Nothing.
    ''' </summary>
    Public Function getMissedFileID(dtf As Integer, ProfileId As String, Propertyid As String, dwm As Integer, l As Integer, d As Date) As DataTable Implements IEmailJobConfig.getMissedFileID
        Try
            Dim dt As New DataTable
            Dim parameterName As New ArrayList()
            Dim parameterValue As New ArrayList()

            parameterName.Add("MODE")
            parameterValue.Add(dtf)
            parameterName.Add("EXACTORUPTO")
            parameterValue.Add(QualifyExact)
            parameterName.Add("ADDITIONALCRITERIA")
            parameterValue.Add(Addcriteria)
            parameterName.Add("ADDITIONALPROPERTYID")
            parameterValue.Add(Addindexname)
            parameterName.Add("ISORISNOT")
            parameterValue.Add(Addisnotis)
            parameterName.Add("ADDITIONALVALUE")
            parameterValue.Add(Addvalue)
            parameterName.Add("PROFILEID")
            parameterValue.Add(ProfileId)
            parameterName.Add("PROPERTYID")
            parameterValue.Add(Propertyid)
            parameterName.Add("DAYFORMAT")
            parameterValue.Add(dwm)
            parameterName.Add("INTERVAL")
            parameterValue.Add(l)
            parameterName.Add("DATE")
            parameterValue.Add(d)
            Dim dt1 As New DataTable
            dt1 = objDB.storeProcedureDataTable("GETMISSEDFOLDERLIST", parameterName, parameterValue, Nothing)
            Return dt1
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Read and set by the job wizard (034): the last run as stored, the attachment ids GetDetails
    ''' read (index for index with AttachmentFileNamePath) and the owner SaveJob stores as USERNAME.
    ''' </summary>
    Public Property Lastrundate As String
    Public Property listId As List(Of String)
    Public Property JobOwner As String

    Public Property IsConsolidatedEmail As Boolean Implements IEmailJobConfig.IsConsolidatedEmail

    Public Property UserGroupIDs As String Implements IEmailJobConfig.UserGroupIDs

    Public Property Username As String Implements IEmailJobConfig.Username

    ''' <summary>
    ''' The AddExtra properties form a second criteria set. SaveJob saves them, GetDetails reads
    ''' them back, and getFileID passes them to GETFOLDERLIST.
    ''' </summary>
    Public Property AddExtracriteria As Boolean Implements IEmailJobConfig.AddExtracriteria


    Public Property AddExtraindexname As String Implements IEmailJobConfig.AddExtraindexname

    Public Property AddExtraisnotis As Boolean Implements IEmailJobConfig.AddExtraisnotis

    Public Property AddExtravalue As String Implements IEmailJobConfig.AddExtravalue

    ''' <summary>
    ''' Comma-separated lists built by sendEmail and blanked by SendConsolidatedEmail before each
    ''' log row; AttachmentName below follows the same rules.
    ''' </summary>
    Public Property AttachmentID As String Implements IEmailLog.AttachmentID


    Public Property AttachmentName As String Implements IEmailLog.AttachmentName

    Public Property Bcc As String Implements IEmailLog.Bcc
    Public Property Cc As String Implements IEmailLog.Cc

    ''' <summary>
    ''' These private members meet IEmailLog's EmailBody, FromEmail, FromName, JobId, JobName and
    ''' Subject. addLog reads the public job properties and the Final fields instead.
    ''' </summary>
    Private Property EmailBody1 As String Implements IEmailLog.EmailBody

    Public Property ErrorMessage As String Implements IEmailLog.ErrorMessage


    Private Property FromEmail1 As String Implements IEmailLog.FromEmail


    Private Property FromName1 As String Implements IEmailLog.FromName


    Public Property FromTo As String Implements IEmailLog.FromTo
    Private Property JobId1 As Integer Implements IEmailLog.JobId
    Private Property JobName1 As Integer Implements IEmailLog.JobName


    Public Property LogId As Integer Implements IEmailLog.LogId
    ''' <summary>
    ''' True after a send the sender reported as successful, False when it returned error text;
    ''' addLog writes it as STATUS.
    ''' </summary>
    Public Property status As Boolean Implements IEmailLog.status

    Private Property Subject1 As String Implements IEmailLog.Subject
    Public Property ToEmail As String Implements IEmailLog.ToEmail


#End Region

End Class
End Namespace
