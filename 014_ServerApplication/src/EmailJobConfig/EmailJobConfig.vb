' Holds the settings of one scheduled email job and moves them to and from the database. The
' settings cover which folders it covers, which profile and date property it keys on, how many
' intervals before or after that date to send, and the message template with its attachments. The
' properties are plain backing-field accessors serving two interfaces. SaveJob packs them into
' parallel parameter lists for one stored procedure, then writes one attachment row per file under
' the job id that comes back. GetDetails fills them from three result sets, while getAllProfile,
' getDateProperties and getFileID return lookup tables.
Imports DBOperation
Imports GalbeRio.ModMain
Namespace EmailJobConfig


    Public Class EmailJobConfig
        Implements IEmailJobConfig, IEmailTemplateConfig, IDisposable
        ''' <summary>
        ''' One database helper per instance, built from the module-level connectionString; every
        ''' query and stored procedure call in this class goes through it.
        ''' </summary>
        Private objDB As clsSQLDBOperation = New clsSQLDBOperation(connectionString)
        ''' <summary>
        ''' A new job starts as After, while Dispose resets this field to Before; GetDetails
        ''' overwrites it from the stored bit.
        ''' </summary>
        Private _sendemailduration As EmailDuration = EmailDuration.After
        Private _Applyto As ApplyTo
        Private _EmailResendTime As String
        ''' <summary>
        ''' Stored as one comma-joined string, so an entry must not itself contain a comma or it
        ''' splits into two ids on reload.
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
        ''' On save each entry is sent whole as the attachment id and its file name is resolved to
        ''' the stored path. On load this list receives the stored paths instead, with the ids going
        ''' into listId.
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
        ''' Kept as text; an empty value on edit is written as a database null rather than an empty
        ''' string.
        ''' </summary>
        Private _Lastrundate As String
        Private _Addcriteria As Boolean
        Private _Addindexname As String
        Private _Addisnotis As Boolean
        Private _Addvalue As String
        Private _QualifyExact As Boolean
        Private _Runjob As Integer
        ''' <summary>
        ''' Zero here means no month day: SaveJob rewrites 0 to -99 before sending it.
        ''' </summary>
        Private _Monthday As Integer
        Private _Weekday As Integer
        Private _UserName As String
        ''' <summary>
        ''' Not part of either interface; only GetDetails fills it, index for index with
        ''' AttachmentFileNamePath.
        ''' </summary>
        Private _listId As List(Of String)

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
        ''' Attachment ids from the last GetDetails call; entry k pairs with entry k of
        ''' AttachmentFileNamePath.
        ''' </summary>
        Public Property listId As List(Of String)
            Get
                Return _listId
            End Get
            Set(value As List(Of String))
                _listId = value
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
        ''' Profiles as PROFILEID and PROFILENAME, sorted by name. On a database error the exception
        ''' is logged, shown only when show_error is set, and the function falls through and returns
        ''' Nothing, so callers must check for it.
        ''' </summary>
        Public Function getAllProfile() As DataTable Implements IEmailJobConfig.getAllProfile
            Try
                Dim dt As DataTable = New DataTable
                ' The empty table from the line above is simply replaced by the query result.
                dt = objDB.cmdDataTable("SELECT PROFILEID,PROFILENAME FROM PROFILE ORDER BY PROFILENAME ASC")
                Return dt
            Catch ex As Exception
                WriteLogServer(ex.ToString())
                If show_error Then
                    MessageBox.Show(ex.ToString())
                End If
            End Try
        End Function

        ''' <summary>
        ''' Date-typed properties assigned to the profile with this name, sorted by name. No
        ''' matching profile gives an empty table. A name shared by several profiles makes the
        ''' subquery fail, so the error is logged and Nothing is returned.
        ''' </summary>
        Public Function getDateProperties(profilename As String) As DataTable Implements IEmailJobConfig.getDateProperties
            Try
                Dim dt As DataTable = New DataTable
                ' Single quotes are doubled so the name stays inside the SQL literal, e.g. A'B is
                ' sent as 'A''B'.
                dt = objDB.cmdDataTable("SELECT P.PROPERTYID,P.PROPERTYNAME FROM PROPERTIES P INNER JOIN (SELECT * FROM PROFILEPROPERTIES PP WHERE PROFILEID=(SELECT PROFILEID FROM PROFILE WHERE PROFILENAME='" & Replace(profilename, "'", "''") & "')) PP ON P.PROPERTYID=PP.PROPERTYID WHERE P.DATATYPE='DATE' ORDER BY P.PROPERTYNAME ASC")
                Return dt
            Catch ex As Exception
                WriteLogServer(ex.ToString())
                If show_error Then
                    MessageBox.Show(ex.ToString())
                End If
            End Try
        End Function

        ''' <summary>
        ''' Five lists are built in lockstep: name, value, direction code, SQL type and size, with
        ''' index i in each describing the same procedure parameter. Any field added or moved must
        ''' be added to all five at the same spot. FolderId and AttachmentFileNamePath must be set
        ''' first, since both are enumerated. The method either returns True or rethrows, so False
        ''' never comes back.
        ''' </summary>
        Public Function SaveJob(mode As EmailFileOpenMode, Optional EmailJobConfig As EmailJobConfig = Nothing) As Boolean Implements IEmailJobConfig.SaveJob
            Try
                Dim field As New ArrayList
                Dim fieldvalue As New ArrayList
                Dim condFieldValue As New ArrayList
                Dim rst As New ArrayList
                Dim FieldType As New ArrayList
                Dim FieldSize As New ArrayList
                field.Add("MODE")
                ' MODE 0 asks the procedure to insert, 1 to update.
                If mode = EmailFileOpenMode.ADD Then
                    fieldvalue.Add(0)
                Else
                    fieldvalue.Add(1)
                End If
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.Int)
                FieldSize.Add(4)
                field.Add("JOBID")
                ' On add the id is unknown and sent as null; JOBID is the only entry with code 3,
                ' and rst.Item(0) read after the call is taken as the job id.
                If mode = EmailFileOpenMode.ADD Then
                    fieldvalue.Add(DBNull.Value)
                Else
                    fieldvalue.Add(JobId)
                End If
                condFieldValue.Add(3)
                FieldType.Add(SqlDbType.Int)
                FieldSize.Add(4)
                field.Add("ISENABLE")
                ' Only an edit keeps the current IsEnable; an add always stores 1, so every new
                ' job starts enabled.
                If mode = EmailFileOpenMode.EDIT Then
                    fieldvalue.Add(IsEnable)
                Else
                    fieldvalue.Add(1)
                End If
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.Bit)
                FieldSize.Add(1)
                field.Add("JOBNAME")
                fieldvalue.Add(JobName)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.NVarChar)
                FieldSize.Add(50)
                field.Add("FOLDERLIST")
                Dim rfile As String
                Dim flist As String = ""
                ' Joins the ids with commas, e.g. {"5","9","14"} gives "5,9,14"; an empty list
                ' gives "".
                For Each li As String In FolderId
                    flist = IIf(flist = "", li, flist & "," & li)
                Next
                fieldvalue.Add(flist)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.NVarChar)
                FieldSize.Add(4000)
                field.Add("APPLYTO")
                fieldvalue.Add(Applyto)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.Int)
                FieldSize.Add(4)
                field.Add("RULEFORPROFILE")
                fieldvalue.Add(ProfileId)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.Char)
                FieldSize.Add(6)
                field.Add("RULEFORINDEX")
                fieldvalue.Add(PropertyId)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.Char)
                FieldSize.Add(6)
                field.Add("SENDEMAILDURATION")
                ' Sent as a bit; GetDetails reads True back as After and False as Before.
                fieldvalue.Add(SendEmailDuration)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.Bit)
                FieldSize.Add(1)
                field.Add("SENDEMAILTIME")
                fieldvalue.Add(SendEmailTime)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.Int)
                FieldSize.Add(4)
                field.Add("SENDEMAILINTERVAL")
                ' GetDetails maps 0 to Days, 1 to Weeks and any other stored value to Months.
                fieldvalue.Add(SendEmailInterval)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.Int)
                FieldSize.Add(4)
                field.Add("EMAILRESENDTIME")
                ' The string is passed unchanged with a DateTime type, so it must be text the
                ' database can read as a date and time.
                fieldvalue.Add(EmailResendTime)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.DateTime)
                FieldSize.Add(7)
                field.Add("EMAILAMPM")
                ' Bit as well; GetDetails reads True as PM and False as AM.
                fieldvalue.Add(TimeFormat)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.Bit)
                FieldSize.Add(1)
                field.Add("FROMNAME")
                fieldvalue.Add(FromName)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.NVarChar)
                FieldSize.Add(50)
                field.Add("FROMEMAIL")
                fieldvalue.Add(FromEmail)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.NVarChar)
                FieldSize.Add(50)
                field.Add("EMAILTO")
                fieldvalue.Add(EmailTo)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.NVarChar)
                FieldSize.Add(1000)
                field.Add("EMAILCC")
                fieldvalue.Add(EmailCC)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.NVarChar)
                FieldSize.Add(1000)
                field.Add("EMAILBCC")
                fieldvalue.Add(EmailBcc)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.NVarChar)
                FieldSize.Add(1000)
                field.Add("SUBJECT")
                fieldvalue.Add(Subject)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.NVarChar)
                FieldSize.Add(1000)
                field.Add("EMAILBODY")
                fieldvalue.Add(EmailBody)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.NVarChar)
                FieldSize.Add(4000)
                field.Add("LASTRUNDATE")
                ' Add always stores null; edit stores the loaded text, or null when it is empty.
                If mode = EmailFileOpenMode.ADD Then
                    fieldvalue.Add(DBNull.Value)
                Else
                    If Lastrundate = "" Then
                        fieldvalue.Add(DBNull.Value)
                    Else
                        fieldvalue.Add(Lastrundate)
                    End If
                End If
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.NVarChar)
                FieldSize.Add(10)
                field.Add("ADDCRITERIA")
                fieldvalue.Add(Addcriteria)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.Bit)
                FieldSize.Add(1)
                field.Add("ADDINDEXNAME")
                fieldvalue.Add(Addindexname)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.Char)
                FieldSize.Add(6)
                field.Add("ADDISNOTIS")
                fieldvalue.Add(Addisnotis)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.Bit)
                FieldSize.Add(1)
                field.Add("ADDVALUE")
                ' Calls ToString on the property, so Addvalue must not be Nothing or the whole
                ' save fails before the procedure runs.
                fieldvalue.Add(Addvalue.ToString())
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.NVarChar)
                FieldSize.Add(256)
                field.Add("QUALIFYEXACT")
                fieldvalue.Add(QualifyExact)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.Bit)
                FieldSize.Add(1)
                field.Add("RUNJOB")
                fieldvalue.Add(Runjob)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.Int)
                FieldSize.Add(4)
                If String.IsNullOrEmpty(Weekday) Then
                    Weekday = DBNull.Value.ToString()
                End If
                ' Sent as an Int; GetDetails parses it back to an Integer.
                field.Add("WEEKDAY")
                fieldvalue.Add(Weekday)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.Int)
                FieldSize.Add(4)


                ' Changes the property itself, so after saving a job with no month day this object
                ' and any later GetDetails hold -99, not 0.
                If Monthday = 0 Then
                    Monthday = -99
                End If
                field.Add("MONTHDAY")
                fieldvalue.Add(Monthday)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.Int)
                FieldSize.Add(4)
                field.Add("USERNAME")
                fieldvalue.Add(Username)
                condFieldValue.Add(1)
                FieldType.Add(SqlDbType.NVarChar)
                FieldSize.Add(100)

                ' Runs the insert or update; rst receives the procedure's returned values.
                objDB.storeProcedureNonQuery("UPDATE_EMAILJOBTEMPLATECONFIG", field, fieldvalue, condFieldValue, rst, FieldType, FieldSize)
                ' Overwrites JobId so the attachment rows below and any later save use the id the
                ' database assigned.
                JobId = rst.Item(0)
                ' The first attachment row is sent with FLAG 0 and every later one with 1, e.g.
                ' three files give 0, 1, 1. With no attachments no attachment call is made.
                Dim flag As Integer = 0
                For k As Integer = 0 To AttachmentFileNamePath.Count - 1
                    Dim fields As New ArrayList
                    Dim fieldvalues As New ArrayList
                    fields.Add("JOBID")
                    fieldvalues.Add(JobId)
                    fields.Add("FLAG")
                    If flag = 0 Then
                        fieldvalues.Add(flag)
                        flag = 1
                    Else
                        fieldvalues.Add(flag)

                    End If
                    fields.Add("ATTACHMENTID")
                    ' The full list entry, path included, is the attachment id.
                    fieldvalues.Add(AttachmentFileNamePath.Item(k).ToString)
                    fields.Add("ATTACHMENTNAMEPATH")
                    ' Takes the text after the last backslash, e.g. C:\in\report.pdf gives
                    ' report.pdf, and resolves it through GetPath with "N". Then only the part
                    ' after the last ">" is kept. A result without ">" is kept whole.
                    rfile = GetPath(AttachmentFileNamePath(k).Split("\"c).Last.ToString, "N")
                    rfile = rfile.Split(">"c).Last.ToString
                    fieldvalues.Add(rfile)
                    ' The returned table is ignored; each call stores one attachment row.
                    objDB.storeProcedureDataTable("UPDATEATTACHMENTS", fields, fieldvalues)
                Next
                Return True

            Catch ex As Exception
                WriteLogServer(ex.ToString())
                If show_error Then
                    MessageBox.Show(ex.ToString())
                End If
                ' Rethrows after logging, so a failed save reaches the caller as an exception.
                Throw ex
            Finally
                ' The module-level arrParam and arrValue are cleared on every exit, success or
                ' failure.
                arrParam = Nothing
                arrValue = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Loads one job from three result sets. Table 0 holds the schedule and criteria, table 1
        ''' the sender, recipients, subject and body, and table 2 one row per attachment. Only the
        ''' first row of tables 0 and 1 is read. Errors are logged and rethrown, so an unknown id or a
        ''' null column stops the caller instead of leaving it a partly filled job.
        ''' </summary>
        Public Sub GetDetails(JobId As Integer) Implements IEmailJobConfig.GetDetails
            Dim ds As DataSet = New DataSet
            Dim Field As New ArrayList
            Dim FieldValue As New ArrayList
            Try
                Field.Add("MODE")
                FieldValue.Add(1)
                Field.Add("JOBID")
                FieldValue.Add(JobId)
                ds = objDB.storeProcedureDataset("GET_EMAILCONFIGURATION", Field, FieldValue)
                ' The parameter hides the property, so Me is needed to store the loaded id on this
                ' object.
                Me.JobId = JobId
                JobName = ds.Tables(0).Rows(0)("JOBNAME").ToString
                ' CStr of a null FOLDERLIST throws, and an empty string yields a one-element list
                ' holding "".
                Dim flist As List(Of String) = CStr(ds.Tables(0).Rows(0)("FOLDERLIST")).Split(","c).ToList()
                FolderId = flist
                ' The stored integer is converted through its text into the ApplyTo enum.
                Applyto = CInt(ds.Tables(0).Rows(0)("APPLYTO").ToString)
                ProfileId = ds.Tables(0).Rows(0)("RULEFORPROFILE").ToString
                PropertyId = ds.Tables(0).Rows(0)("RULEFORINDEX").ToString
                ' These columns are compared as booleans; a null value makes the comparison fail
                ' and the load is aborted.
                If ds.Tables(0).Rows(0)("SENDEMAILDURATION") = True Then
                    SendEmailDuration = EmailDuration.After
                Else : SendEmailDuration = EmailDuration.Before
                End If
                SendEmailTime = ds.Tables(0).Rows(0)("SENDEMAILTIME")
                If ds.Tables(0).Rows(0)("SENDEMAILINTERVAL") = 0 Then
                    SendEmailInterval = EmailInterval.Days
                ElseIf ds.Tables(0).Rows(0)("SENDEMAILINTERVAL") = 1 Then
                    SendEmailInterval = EmailInterval.Weeks
                Else
                    SendEmailInterval = EmailInterval.Months
                End If
                If ds.Tables(0).Rows(0)("EMAILAMPM") = True Then
                    TimeFormat = DayTimeformat.PM
                Else : TimeFormat = DayTimeformat.AM
                End If

                EmailResendTime = ds.Tables(0).Rows(0)("EMAILRESENDTIME").ToString
                Lastrundate = ds.Tables(0).Rows(0)("LASTRUNDATE").ToString
                Addcriteria = ds.Tables(0).Rows(0)("ADDCRITERIA")
                Addindexname = ds.Tables(0).Rows(0)("ADDINDEXNAME")
                Addisnotis = ds.Tables(0).Rows(0)("ADDISNOTIS")
                Addvalue = ds.Tables(0).Rows(0)("ADDVALUE")
                QualifyExact = ds.Tables(0).Rows(0)("QUALIFYEXACT")
                Weekday = Integer.Parse(ds.Tables(0).Rows(0)("WEEKDAY"))
                ' A job saved with no month day comes back as -99 here, not 0.
                Monthday = Integer.Parse(ds.Tables(0).Rows(0)("MONTHDAY"))
                Username = ds.Tables(0).Rows(0)("USERNAME").ToString
                Runjob = ds.Tables(0).Rows(0)("RUNJOB")

                ' Template fields are assigned straight from the row, so a null column throws here
                ' rather than becoming an empty string.
                FromEmail = ds.Tables(1).Rows(0)("FROMEMAIL")
                FromName = ds.Tables(1).Rows(0)("FROMNAME")
                EmailTo = ds.Tables(1).Rows(0)("EMAILTO")
                EmailCC = ds.Tables(1).Rows(0)("EMAILCC")
                EmailBcc = ds.Tables(1).Rows(0)("EMAILBCC")
                Subject = ds.Tables(1).Rows(0)("SUBJECT")
                EmailBody = ds.Tables(1).Rows(0)("EMAILBODY")

                Dim AttFilePath As New List(Of String)
                ' Replaced on every load, so ids from an earlier job never remain.
                listId = New List(Of String)
                For index As Integer = 0 To ds.Tables(2).Rows.Count - 1
                    ' Path and id are added together so both lists keep the same order and length.
                    AttFilePath.Add(ds.Tables(2).Rows(index)("ATTACHMENTNAMEPATH"))
                    listId.Add(ds.Tables(2).Rows(index)("ATTACHMENTID"))
                Next
                AttachmentFileNamePath = AttFilePath
            Catch ex As Exception
                WriteLogServer(ex.ToString())
                If show_error Then
                    MessageBox.Show(ex.ToString())
                End If
                Throw
            Finally
                ' Runs whether the load succeeded or failed.
                ds.Dispose()
                Field = Nothing
                FieldValue = Nothing

            End Try
        End Sub

#Region "IDisposable Support"
        Private disposedValue As Boolean
        ''' <summary>
        ''' Clears the settings only on the first call with disposing True. The flag is set either
        ''' way, so any later call does nothing. Fields not listed, such as the criteria, schedule
        ''' days and objDB, keep their values.
        ''' </summary>
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    ' Dispose managed state (managed objects).


                    _sendemailduration = EmailDuration.Before
                    JobId = 0
                    JobName = Nothing
                    FolderId = Nothing
                    ' Resets to the FileOnly member rather than a zero value.
                    Applyto = ApplyTo.FileOnly
                    AttachmentFileNamePath = Nothing
                    EmailBcc = Nothing
                    ProfileId = Nothing
                    PropertyId = Nothing
                    EmailResendTime = Nothing
                    ' Nothing on a Short and on an enum gives the type's zero value, so these
                    ' become 0 rather than null.
                    SendEmailTime = Nothing
                    TimeFormat = Nothing
                    EmailBody = Nothing
                    EmailCC = Nothing
                    EmailTo = Nothing
                    FromEmail = Nothing
                    FromName = Nothing
                    Subject = Nothing
                End If
            End If
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose

            ' No finalizer is declared here, so suppressing finalization only matters for
            ' subclasses that add one.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

        ''' <summary>
        ''' Returns GETFOLDERLIST's table for the given rule: dtf goes in as MODE, dwm as DAYFORMAT
        ''' and l as INTERVAL. On an error the exception is logged, shown only when show_error is
        ''' set, and Nothing is returned.
        ''' </summary>
        Public Function getFileID(dtf As Integer, ProfileId As String, Propertyid As String, dwm As Integer, l As Integer) As DataTable Implements IEmailJobConfig.getFileID
            Try
                Dim dt As DataTable = New DataTable
                Dim field As New ArrayList
                Dim fieldvalue As New ArrayList
                field.Add("MODE")
                fieldvalue.Add(dtf)
                field.Add("PROFILEID")
                fieldvalue.Add(ProfileId)
                field.Add("PROPERTYID")
                fieldvalue.Add(Propertyid)
                field.Add("DAYFORMAT")
                fieldvalue.Add(dwm)
                field.Add("INTERVAL")
                fieldvalue.Add(l)
                ' Replaces the table from the line above before being replaced again by the
                ' result.
                dt = New DataTable
                dt = objDB.storeProcedureDataTable("GETFOLDERLIST", field, fieldvalue)
                Return dt
            Catch ex As Exception
                WriteLogServer(ex.ToString())
                If show_error Then
                    MessageBox.Show(ex.ToString())
                End If
            End Try
        End Function

        Public Function sendEmail(fid As String) As Integer Implements IEmailJobConfig.sendEmail
        End Function

        Public Function setEmailSchedule(taskname As String, mode As Boolean) As Integer Implements IEmailJobConfig.setEmailSchedule
        End Function
    End Class
End Namespace
