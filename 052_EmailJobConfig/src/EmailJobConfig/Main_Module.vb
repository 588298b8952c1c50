' Runs one scheduled email job, whose id is the first command-line argument, and then exits. The
' module constructor builds the shared database connection and hands it to the job library. Main
' then loads the SMTP settings and the job, replays each slot missed since the stored last run
' date, and processes the current slot. Every slot takes the same path: fetch matching file ids,
' cut each file's path to its first segment, then send either one consolidated email or one email
' per file whose path contains a configured folder id. A Finally block records the run time and
' ends the process.
Imports System.Configuration
Imports Microsoft.Win32
Imports System.Data
Imports DVSendEmail.clsSendEmail
Imports GalbeRio
Imports GalbeRio.ModMain
Imports DBOperation
Imports DBOperation.clsSQLDBOperation
Imports System.IO
Imports System.Collections.Generic
Imports System.Windows.Forms
' The job class is built in the wizard's library (034), which this program references.
Imports obveFen
Imports TriggerType = obveFen.EmailJobConfig.EmailJobConfig.TriggerType
Namespace EmailJobConfig
Public Module Main_Module
    Private Fnames As New ArrayList
#Region "SQL Database Component"
    Public connectionString, strDownloadAttachmentPath As String
    Private sqlInstanceName, DBName, DVSa As String
    ''' <summary>
    ''' Shared database object. It stays Nothing when the constructor fails, and main's Finally
    ''' block checks for that before writing the last run date.
    ''' </summary>
    Public objDB As clsSQLDBOperation
#End Region
    ''' <summary>
    ''' One job instance serves the whole run: GetDetails fills it once, and every catch-up and
    ''' current-slot pass reads its settings from it.
    ''' </summary>
    Private emailjobconfig As New obveFen.EmailJobConfig.EmailJobConfig

    ''' <summary>
    ''' Passed as the mode argument of SaveJob in the job interface.
    ''' </summary>
    Public Enum EmailFileOpenMode
        ADD = 0
        EDIT = 1
    End Enum
    ''' <summary>
    ''' Module constructor: it runs once before main, so the connection exists when main starts. Any
    ''' failure is logged and leaves objDB Nothing. For example, when a key is absent, OpenSubKey
    ''' returns Nothing and the GetValue call throws.
    ''' </summary>
    Sub New()
        ' The scheduled task runs with no desktop: errors go to the log, no message box waits for an answer.
        show_error = False
        Try
            sqlInstanceName = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("SQLInstanceName")
            DBName = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("DBName")
            ' The password value is stored encrypted under the same server key as the instance and
            ' database names, and it is decrypted before the connection string is built.
            DVSa = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBSa")
            DVSa = DecryptString(DVSa, "", False)
            ' Signs in with SQL authentication under a fixed login name, using the decrypted
            ' password.
            connectionString = GetSQLConnectionStringBuilder(sqlInstanceName, "DVSBSA", DVSa, DBName, "True", "True", Nothing, Nothing, Nothing)
            objDB = New clsSQLDBOperation(connectionString)
            ' The job class reads the library's connection and download folder.
            obveFen.MainModule.objDB = objDB

        Catch ex As Exception
            WriteLogServer("New: " & ex.ToString())
            If show_error Then MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Entry point for the scheduled task. Every step runs inside one outer Try, so any failure is
    ''' logged, and the Finally block records the run time and exits whether or not sending
    ''' succeeded.
    ''' </summary>
    Sub main(args As String())
        Dim jobid As Integer
        Dim slotDate As Date

        Try
            Try
                ' A missing or non-numeric argument is only logged: jobid keeps its default of 0
                ' and the run goes on with that value.
                jobid = args(0)
            Catch ex As Exception
                WriteLogServer("Error in Parameters..!")
            End Try

            ' The license and the SMTP settings are set up before the job library is asked to send
            ' anything.
            SetChilkatLicense()
            RefreshEmailAlertFlags()
            ' The attachment folder under the user's temp path is created up front, so attachments
            ' fetched for emails have somewhere to go.
            If Not Directory.Exists(Path.GetTempPath() & "\Melranex\Attachments") Then
                Directory.CreateDirectory(Path.GetTempPath() & "\Melranex\Attachments")
            End If
            strDownloadAttachmentPath = Path.GetTempPath() & "Melranex\Attachments"
            obveFen.MainModule.strDownloadAttachmentPath = strDownloadAttachmentPath

            emailjobconfig.GetDetails(Integer.Parse(jobid))
            ' After GetDetails, the profile, property and offset are copied out once here and
            ' reused by every pass below.
            Dim ProfileId As String = emailjobconfig.ProfileId.ToString()
            Dim PropertyID As String = emailjobconfig.PropertyId.ToString()
            Dim SendEmailTime As Integer = emailjobconfig.SendEmailTime
            ' Runs before any branch below reads triggetType.
            emailjobconfig.getTaskTriggerType(jobid)

            ' Catch-up runs only when the last-run lookup does not yield -1. Otherwise only the
            ' current slot further down is processed.
            Dim lastrundate As String = objDB.cmdExecuteScalar("SELECT LASTRUNDATE FROM EMAILJOBCONFIGURATION WHERE JOBID='" & jobid & "'", False).ToString
            If (lastrundate.ToString <> "-1") Then
                ' Reads the same column again as a date with its time dropped, so every count
                ' below starts from midnight of the last run day.
                Dim missedDate As Date = CDate(objDB.cmdExecuteScalar("SELECT CAST(CONVERT(DATE,LASTRUNDATE,101) AS DATETIME) FROM EMAILJOBCONFIGURATION WHERE JOBID='" & jobid & "'", False))

                Dim dt As Date = missedDate.Date
                Dim tick As Integer        'ticks
                If emailjobconfig.SendEmailInterval = EmailInterval.Days Then
                    ' Days interval: tick starts as calendar days since the last run day. A day
                    ' trigger keeps that count, a week trigger turns it into whole weeks (days /
                    ' 7, truncated), and a month trigger into whole 30-day blocks.
                    tick = DateDiff(DateInterval.Day, dt, DateTime.Now)
                    If emailjobconfig.triggetType = TriggerType.Day Then

                    ElseIf emailjobconfig.triggetType = TriggerType.Week Then
                        Dim d As Double = tick / 7
                        ' Truncation drops the fractional part, whatever the current culture.
                        Dim b As String = Math.Truncate(d).ToString()
                        tick = b

                    ElseIf emailjobconfig.triggetType = TriggerType.Month Then
                        Dim d As Double = tick / 30
                        Dim b As String = Math.Truncate(d).ToString()
                        tick = b

                    End If
                    ' Replays tick - 1 slots, leaving the period that contains today to the
                    ' current-slot pass. Example, day trigger: last run on day D, now D+4, so tick
                    ' is 4 and the slots are D+1, D+2 and D+3. Week trigger with 20 days gone:
                    ' tick is 2, giving one slot at D+7.
                    If (tick - 1) > 0 Then
                        For i As Integer = 0 To tick - 2
                            If emailjobconfig.triggetType = TriggerType.Day Then
                                slotDate = dt.AddDays(i + 1)
                            ElseIf emailjobconfig.triggetType = TriggerType.Week Then
                                slotDate = dt.AddDays((i + 1) * 7)
                            ElseIf emailjobconfig.triggetType = TriggerType.Month Then
                                slotDate = dt.AddDays((i + 1) * 30)
                            End If
                            ' The offset is reset from the job on every slot before it is negated,
                            ' so the sign flip never builds up. It ends up negative for
                            ' QualifyExact with After, or for non-exact with Before, and positive
                            ' otherwise.
                            SendEmailTime = emailjobconfig.SendEmailTime
                            If emailjobconfig.QualifyExact = True Then
                                If emailjobconfig.SendEmailDuration = EmailDuration.After Then
                                    SendEmailTime = (SendEmailTime * -1)
                                End If
                            Else
                                If emailjobconfig.SendEmailDuration = EmailDuration.Before Then
                                    SendEmailTime = (SendEmailTime * -1)
                                End If
                            End If

                            Dim dtfiles As New DataTable
                            ' Only the first argument differs between the three calls. Any Applyto
                            ' other than FileOnly or FolderOnly is fetched as files and folders.
                            If emailjobconfig.Applyto = ApplyTo.FileOnly Then
                                dtfiles = emailjobconfig.getMissedFileID(ApplyTo.FileOnly, ProfileId, PropertyID, EmailInterval.Days, SendEmailTime, slotDate)
                            ElseIf emailjobconfig.Applyto = ApplyTo.FolderOnly Then
                                dtfiles = emailjobconfig.getMissedFileID(ApplyTo.FolderOnly, ProfileId, PropertyID, EmailInterval.Days, SendEmailTime, slotDate)
                            Else
                                dtfiles = emailjobconfig.getMissedFileID(ApplyTo.FilesAndFolders, ProfileId, PropertyID, EmailInterval.Days, SendEmailTime, slotDate)
                            End If
                            'Added code Change in terms of Sub Folder Path Changes, (1777)  Starts Here
                            dtfiles.Columns.Add("FULLPATH")
                            ' FULLPATH is added empty and then filled per row from GetPath, cut at
                            ' the first '>' so that only the leading segment remains. A path
                            ' without '>' is kept whole.
                            Dim dtfiles_RC As Integer = dtfiles.Rows.Count - 1
                            Dim FullPath As String
                            For g As Integer = 0 To dtfiles_RC
                                dtfiles.Rows(g).Item("FULLPATH") = emailjobconfig.GetPath(dtfiles.Rows(g).Item("FILEID"), "X")
                                FullPath = dtfiles.Rows(g).Item("FULLPATH").ToString().Split(New Char() {">"}).First().ToString
                                dtfiles.Rows(g).Item("FULLPATH") = FullPath
                            Next
                            'Ends Here
                            Dim folderids As List(Of String) = emailjobconfig.FolderId
                            ' Consolidated mode makes one call with all rows and the folder id
                            ' list, and skips that call when no file matched.
                            If emailjobconfig.IsConsolidatedEmail = True Then
                                If dtfiles.Rows.Count > 0 Then
                                    emailjobconfig.SendConsolidatedEmail(dtfiles, folderids)
                                End If
                            Else
                                ' Otherwise each file gets at most one email: the inner loop stops
                                ' at the first folder id found in its trimmed path. Files that
                                ' match no id are not sent, and an empty folder id list sends
                                ' nothing.
                                For foco As Integer = 0 To dtfiles.Rows.Count - 1
                                    For fc As Integer = 0 To folderids.Count - 1
                                        If dtfiles.Rows(foco).Item("FULLPATH").ToString().Contains(folderids(fc)) Then
                                            emailjobconfig.sendEmail(dtfiles.Rows(foco).Item("FILEID"))
                                            Exit For
                                        End If
                                    Next
                                Next
                            End If
                        Next
                    End If

                ElseIf emailjobconfig.SendEmailInterval = EmailInterval.Weeks Then
                    ' Weeks interval: DateDiff with DateInterval.Weekday returns the whole weeks
                    ' between the two dates. Day and week triggers keep that count, and a month
                    ' trigger divides it into groups of four weeks, truncated.
                    tick = DateDiff(DateInterval.Weekday, dt, DateTime.Now)
                    If emailjobconfig.triggetType = TriggerType.Day Then
                    ElseIf emailjobconfig.triggetType = TriggerType.Week Then
                    ElseIf emailjobconfig.triggetType = TriggerType.Month Then
                        Dim d As Double = tick / 4
                        Dim b As String = Math.Truncate(d).ToString()
                        tick = b

                    End If
                    ' The loop stops at tick - 2, so this branch also replays tick - 1 slots and a
                    ' tick of 1 replays none. Example: 3 weeks since the last run day gives slots
                    ' at D+7 and D+14.
                    If tick > 0 Then
                        For i As Integer = 0 To tick - 2
                            If emailjobconfig.triggetType = TriggerType.Day Then
                                slotDate = dt.AddDays((i + 1) * 7)
                            ElseIf emailjobconfig.triggetType = TriggerType.Week Then
                                slotDate = dt.AddDays((i + 1) * 7)
                            ElseIf emailjobconfig.triggetType = TriggerType.Month Then
                                slotDate = dt.AddDays((i + 1) * 30)
                            End If
                            ' For day and week triggers, each slot here ends up a whole number of
                            ' weeks after the last run day.
                            If emailjobconfig.triggetType <> TriggerType.Month Then slotDate = dt.AddDays((i + 1) * 7)
                            SendEmailTime = emailjobconfig.SendEmailTime
                            If emailjobconfig.QualifyExact = True Then
                                If emailjobconfig.SendEmailDuration = EmailDuration.After Then
                                    SendEmailTime = (SendEmailTime * -1)
                                End If
                            Else
                                If emailjobconfig.SendEmailDuration = EmailDuration.Before Then
                                    SendEmailTime = (SendEmailTime * -1)
                                End If
                            End If

                            ' Same fetch, trim and send steps as the days branch, with
                            ' EmailInterval.Weeks passed as the interval.
                            Dim dtfiles As New DataTable
                            If emailjobconfig.Applyto = ApplyTo.FileOnly Then
                                dtfiles = emailjobconfig.getMissedFileID(ApplyTo.FileOnly, ProfileId, PropertyID, EmailInterval.Weeks, SendEmailTime, slotDate)
                            ElseIf emailjobconfig.Applyto = ApplyTo.FolderOnly Then
                                dtfiles = emailjobconfig.getMissedFileID(ApplyTo.FolderOnly, ProfileId, PropertyID, EmailInterval.Weeks, SendEmailTime, slotDate)
                            Else
                                dtfiles = emailjobconfig.getMissedFileID(ApplyTo.FilesAndFolders, ProfileId, PropertyID, EmailInterval.Weeks, SendEmailTime, slotDate)
                            End If
                            'Added code Change in terms of Sub Folder Path Changes, (1777)  Starts Here
                            dtfiles.Columns.Add("FULLPATH")
                            Dim dtfiles_RC As Integer = dtfiles.Rows.Count - 1
                            Dim FullPath As String
                            For g As Integer = 0 To dtfiles_RC
                                dtfiles.Rows(g).Item("FULLPATH") = emailjobconfig.GetPath(dtfiles.Rows(g).Item("FILEID"), "X")
                                FullPath = dtfiles.Rows(g).Item("FULLPATH").ToString().Split(New Char() {">"}).First().ToString
                                dtfiles.Rows(g).Item("FULLPATH") = FullPath
                            Next
                            'Ends Here
                            Dim folderids As List(Of String) = emailjobconfig.FolderId
                            If emailjobconfig.IsConsolidatedEmail = True Then
                                If dtfiles.Rows.Count > 0 Then
                                    emailjobconfig.SendConsolidatedEmail(dtfiles, folderids)
                                End If
                            Else
                                For foco As Integer = 0 To dtfiles.Rows.Count - 1
                                    For fc As Integer = 0 To folderids.Count - 1
                                        If dtfiles.Rows(foco).Item("FULLPATH").ToString().Contains(folderids(fc)) Then
                                            emailjobconfig.sendEmail(dtfiles.Rows(foco).Item("FILEID"))
                                            Exit For
                                        End If
                                    Next
                                Next
                            End If
                        Next
                    End If

                Else
                    ' Months interval: tickmonth counts the calendar month boundaries crossed and
                    ' tickday the days. Catch-up needs at least one boundary and more than 30
                    ' days, and it then replays tickmonth - 1 slots. Example: 95 days across 3
                    ' boundaries gives slots one and two months after D.
                    Dim tickmonth As Integer = DateDiff(DateInterval.Month, dt, DateTime.Now)
                    Dim tickday As Integer = DateDiff(DateInterval.Day, dt, DateTime.Now)

                    If tickmonth > 0 And tickday > 30 Then
                        For i As Integer = 0 To tickmonth - 2
                            ' AddMonths keeps the day of the month, clamping to the last day when
                            ' the target month is shorter.
                            slotDate = dt.AddMonths(i + 1)
                            SendEmailTime = emailjobconfig.SendEmailTime
                            If emailjobconfig.QualifyExact = True Then
                                If emailjobconfig.SendEmailDuration = EmailDuration.After Then
                                    SendEmailTime = (SendEmailTime * -1)
                                End If
                            Else
                                If emailjobconfig.SendEmailDuration = EmailDuration.Before Then
                                    SendEmailTime = (SendEmailTime * -1)
                                End If
                            End If

                            ' Same fetch, trim and send steps again, with EmailInterval.Months as
                            ' the interval.
                            Dim dtfiles As New DataTable
                            If emailjobconfig.Applyto = ApplyTo.FileOnly Then
                                dtfiles = emailjobconfig.getMissedFileID(ApplyTo.FileOnly, ProfileId, PropertyID, EmailInterval.Months, SendEmailTime, slotDate)
                            ElseIf emailjobconfig.Applyto = ApplyTo.FolderOnly Then
                                dtfiles = emailjobconfig.getMissedFileID(ApplyTo.FolderOnly, ProfileId, PropertyID, EmailInterval.Months, SendEmailTime, slotDate)
                            Else
                                dtfiles = emailjobconfig.getMissedFileID(ApplyTo.FilesAndFolders, ProfileId, PropertyID, EmailInterval.Months, SendEmailTime, slotDate)
                            End If
                            'Added code Change in terms of Sub Folder Path Changes, (1777)  Starts Here
                            dtfiles.Columns.Add("FULLPATH")
                            Dim dtfiles_RC As Integer = dtfiles.Rows.Count - 1
                            Dim FullPath As String
                            For g As Integer = 0 To dtfiles_RC
                                dtfiles.Rows(g).Item("FULLPATH") = emailjobconfig.GetPath(dtfiles.Rows(g).Item("FILEID"), "X")
                                FullPath = dtfiles.Rows(g).Item("FULLPATH").ToString().Split(New Char() {">"}).First().ToString
                                dtfiles.Rows(g).Item("FULLPATH") = FullPath
                            Next
                            'Ends Here
                            Dim folderids As List(Of String) = emailjobconfig.FolderId
                            If emailjobconfig.IsConsolidatedEmail = True Then
                                If dtfiles.Rows.Count > 0 Then
                                    emailjobconfig.SendConsolidatedEmail(dtfiles, folderids)
                                End If
                            Else
                                For foco As Integer = 0 To dtfiles.Rows.Count - 1
                                    For fc As Integer = 0 To folderids.Count - 1
                                        If dtfiles.Rows(foco).Item("FULLPATH").ToString().Contains(folderids(fc)) Then
                                            emailjobconfig.sendEmail(dtfiles.Rows(foco).Item("FILEID"))
                                            Exit For
                                        End If
                                    Next
                                Next
                            End If
                        Next
                    End If
                End If
            End If

            '****** Retrieve Files that in the current day slot
            SendEmailTime = emailjobconfig.SendEmailTime
            ' Chooses the value passed as dwm: Days and Months pass through unchanged, and any
            ' other interval is sent as Weeks.
            Dim intDayFormat As Integer
            If emailjobconfig.SendEmailInterval = EmailInterval.Days Then
                intDayFormat = EmailInterval.Days
            ElseIf emailjobconfig.SendEmailInterval = EmailInterval.Months Then
                intDayFormat = EmailInterval.Months
            Else
                intDayFormat = EmailInterval.Weeks
            End If

            ' Same sign rule as for the catch-up slots, applied to a freshly read offset.
            If emailjobconfig.QualifyExact = True Then
                If emailjobconfig.SendEmailDuration = EmailDuration.After Then
                    SendEmailTime = (SendEmailTime * -1)
                End If
            Else
                If emailjobconfig.SendEmailDuration = EmailDuration.Before Then
                    SendEmailTime = (SendEmailTime * -1)
                End If
            End If
            ' getFileID takes no date. The current slot is described only by the interval and the
            ' signed offset.
            Dim dt1 As New DataTable
            If emailjobconfig.Applyto = ApplyTo.FileOnly Then
                dt1 = emailjobconfig.getFileID(ApplyTo.FileOnly, ProfileId, PropertyID, intDayFormat, SendEmailTime)
            ElseIf emailjobconfig.Applyto = ApplyTo.FolderOnly Then
                dt1 = emailjobconfig.getFileID(ApplyTo.FolderOnly, ProfileId, PropertyID, intDayFormat, SendEmailTime)
            Else
                dt1 = emailjobconfig.getFileID(ApplyTo.FilesAndFolders, ProfileId, PropertyID, intDayFormat, SendEmailTime)
            End If
            'Added code Change in terms of Sub Folder Path Changes, (1777)  Starts Here
            dt1.Columns.Add("FULLPATH")
            ' The path is trimmed to its segment before '>' exactly as in the catch-up passes.
            Dim dt1_RC As Integer = dt1.Rows.Count - 1
            Dim FullPath1 As String
            For g As Integer = 0 To dt1_RC
                dt1.Rows(g).Item("FULLPATH") = emailjobconfig.GetPath(dt1.Rows(g).Item("FILEID"), "X")
                FullPath1 = dt1.Rows(g).Item("FULLPATH").ToString().Split(New Char() {">"}).First().ToString
                dt1.Rows(g).Item("FULLPATH") = FullPath1
            Next
            'Ends Here
            Dim folderidss As List(Of String) = emailjobconfig.FolderId
            ' Same send rule as the catch-up passes, applied to this slot's rows.
            If emailjobconfig.IsConsolidatedEmail = True Then
                If dt1.Rows.Count > 0 Then
                    emailjobconfig.SendConsolidatedEmail(dt1, folderidss)
                End If
            Else
                For foco As Integer = 0 To dt1.Rows.Count - 1
                    For fc As Integer = 0 To folderidss.Count - 1
                        If dt1.Rows(foco).Item("FULLPATH").ToString().Contains(folderidss(fc)) Then
                            emailjobconfig.sendEmail(dt1.Rows(foco).Item("FILEID"))
                            Exit For
                        End If
                    Next

                Next
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then MessageBox.Show(ex.ToString())
        Finally
            ' Produces month-day-year with a two-digit month and day, then the hour, minute and
            ' second unpadded. For example, hour 9, minute 5 and second 7 become 9:5:7.
            Dim startTime = DateTime.Now.Month.ToString().PadLeft(2, "0") & "-" & DateTime.Now.Day.ToString().PadLeft(2, "0") & "-" & DateTime.Now.Year.ToString() & " " & DateTime.Now.Hour.ToString() & ":" & DateTime.Now.Minute.ToString & ":" & DateTime.Now.Second.ToString
            ' Runs even after an exception, so the next run's catch-up counts from this run. It is
            ' skipped only when the connection was never created.
            If objDB IsNot Nothing Then objDB.cmdExecuteNonQuery("UPDATE EMAILJOBCONFIGURATION SET LASTRUNDATE = '" & startTime & "' WHERE JOBID='" & jobid & "'", Nothing, Nothing, Nothing, Nothing)
            Application.Exit()
        End Try
    End Sub
    ' Added code Change in terms of Email Alert Information Change, (1780)
#Region "Sets the Sever Setting Alert For Email Notification"
    ''' <summary>
    ''' Loads the category 0 server settings into the shared SMTP settings used for sending. Each
    ''' tag is looked up by name and its first match is taken, so a missing tag throws. The
    ''' exception is then logged and the tags after it stay unset. A query with no rows leaves the
    ''' settings untouched.
    ''' </summary>
    Public Sub RefreshEmailAlertFlags()
        Dim dt As New DataTable
        Try
            dt.Rows.Clear()
            dt = objDB.cmdDataTable("SELECT * FROM SERVERSETTINGS WHERE TAGCATEGORY=0")
            If dt.Rows.Count > 0 Then
                Dim dr() As DataRow

                dr = dt.Select("TAGNAME ='SMTPHOST'")
                SMTPSettings.SMTPHost = dr(0).Item("TAGVAL").ToString()

                dr = dt.Select("TAGNAME ='SMTPPORTNO'")
                SMTPSettings.PortNo = dr(0).Item("TAGVAL").ToString()

                dr = dt.Select("TAGNAME ='SMTPUSERNAME'")
                SMTPSettings.UserName = dr(0).Item("TAGVAL").ToString()

                dr = dt.Select("TAGNAME ='SMTPPWD'")
                ' Encrypted values are decrypted only when they are non-empty; an empty value
                ' stays empty.
                If dr(0).Item("TAGVAL").ToString() <> "" Then
                    SMTPSettings.Pwd = DecryptString(dr(0).Item("TAGVAL").ToString(), "", False)
                Else
                    SMTPSettings.Pwd = ""
                End If

                dr = dt.Select("TAGNAME ='ENABLEDSSL'")
                ' Boolean tags must hold text that Convert.ToBoolean accepts, such as True or
                ' False, or loading stops at that tag.
                SMTPSettings.EnabledSSL = Convert.ToBoolean(dr(0).Item("TAGVAL"))

                dr = dt.Select("TAGNAME ='SENDEREMAIL'")
                SMTPSettings.SenderEmail = dr(0).Item("TAGVAL").ToString()

                dr = dt.Select("TAGNAME ='SENDERNAME'")
                SMTPSettings.SenderName = dr(0).Item("TAGVAL").ToString()

                dr = dt.Select("TAGNAME ='EMAILTO'")
                SMTPSettings.RecepientEmail = dr(0).Item("TAGVAL").ToString()

                dr = dt.Select("TAGNAME ='ENABLEEMAILALERT'")
                SMTPSettings.EnableEmailAlerts = Convert.ToBoolean(dr(0).Item("TAGVAL"))

                dr = dt.Select("TAGNAME = 'SMTPDISPLAYNAME'")
                SMTPSettings.SMTPDisplayname = dr(0).Item("TAGVAL").ToString()

                dr = dt.Select("TAGNAME ='CLIENTSIDEALERT'")
                SMTPSettings.ClientSideAlert = Convert.ToBoolean(dr(0).Item("TAGVAL"))

                dr = dt.Select("TAGNAME ='EMAILCHECKFREQ'")
                SMTPSettings.EMAILCHECKFREQ = dr(0).Item("TAGVAL").ToString()

                'Added code Change in terms of Adding New key for disabling on behalf permission in sever configuration, (1780)  Starts Here
                dr = dt.Select("TAGNAME ='DISABLEONBEHALF'")
                SMTPSettings.DisableOnBehalf = Convert.ToBoolean(dr(0).Item("TAGVAL"))
                'Ends Here

                'Added code Change in terms of Adding OAUTH Details, (1780)  Starts Here
                dr = dt.Select("TAGNAME ='MAILSERVERTYPE'")
                ' Convert.ToInt16 needs a numeric value within the Int16 range.
                SMTPSettings.MailServerType = Convert.ToInt16(dr(0).Item("TAGVAL"))

                dr = dt.Select("TAGNAME ='OAUTH2DATA'")
                SMTPSettings.OAuth2Data = dr(0).Item("TAGVAL").ToString()

                dr = dt.Select("TAGNAME ='OAUTH2CONNECTED'")
                SMTPSettings.OAuth2Connected = dr(0).Item("TAGVAL").ToString()

                dr = dt.Select("TAGNAME='APPCLIENTID'")
                SMTPSettings.AppClientID = If(dr(0).Item("TAGVAL").ToString() = "", "", DecryptString(dr(0).Item("TAGVAL").ToString(), "", False))

                dr = dt.Select("TAGNAME='APPCLIENTPSWD'")
                SMTPSettings.AppClientPswd = If(dr(0).Item("TAGVAL").ToString() = "", "", DecryptString(dr(0).Item("TAGVAL").ToString(), "", False))
                'Ends here
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then MessageBox.Show(ex.ToString())

        Finally
            dt.Dispose()

        End Try

    End Sub
#End Region

End Module
End Namespace
