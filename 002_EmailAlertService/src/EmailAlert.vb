' Builds, queues and sends notification emails from database data, and watches the database and
' two Windows services for outages. tmrEmail_TimerCallBack opens a new objDBAlert connection.
' GetClientEmailAlert then turns alert events, task reminders and record reminders into rows added
' through ADDEMAILALERTQUEUE. SendEmailFromQueue sends each PENDING row through clsSendEmail,
' pulling attachments through DownloadFile and ReadFromFileStream, and marks the row DONE or FAIL.
' The database helpers all go through the shared objDBAlert field, so a callback must assign it
' before they run. ServiceDown_TimerCallBack mails one notice per outage, keeping state between
' ticks in module-level flags. CheckOCRInProcess_TimerCallBack restarts a service when an
' in-process marker keeps the same parameter across checks.
Option Explicit On
Imports System.IO
Imports DBOperation
Imports DVSendEmail
Imports GalbeRio
Imports JalraVex
Imports Microsoft
''' <summary>
''' Holds one database helper and two service controllers across calls, and releases them through
''' the disposable pattern at the end of the class.
''' </summary>
Public Class EmailAlert
    Implements IDisposable
    ''' <summary>
    ''' Replaced with a new controller on each service check, so the field always holds the most
    ''' recent one, which Dispose then releases.
    ''' </summary>
    Dim docsOCR As ServiceProcess.ServiceController
    Dim docsFileServer As ServiceProcess.ServiceController
    ''' <summary>
    ''' Assigned at the start of tmrEmail_TimerCallBack and CheckOCRInProcess_TimerCallBack on every
    ''' tick. ServiceDown_TimerCallBack creates one only when the field is still Nothing. Every
    ''' query in the private helpers uses whichever instance was assigned last.
    ''' </summary>
    Dim objDBAlert As clsSQLDBOperation

    ''' <summary>
    ''' Runs in two phases for each alert row: it first writes the row's settings back with
    ''' UPDATEEMAILALERTSETTING, then reads the alert's events and queues one HTML message. It then
    ''' calls the task and record reminder builders. Those calls sit inside the same Try, so an
    ''' exception in the alert loop also skips both reminder passes.
    ''' </summary>
    Private Sub GetClientEmailAlert()
        Dim columnName As New ArrayList
        Dim columnDATA As New ArrayList
        Dim dtrecord As New DataTable
        Dim dtEvents As DataTable
        Try
            dtrecord.Clear()
            ' Called with empty parameter lists, so the procedure picks the alerts itself. Rows
            ' must carry EMAILALERTID, EMAILALERTNAME, the FREQUENCY columns, USEREMAIL, EMAIL and
            ' UNAME, because all of them are read by name below.
            dtrecord = objDBAlert.storeProcedureDataTable("GET_EMAILALERT", columnName, columnDATA, Nothing)
            If dtrecord.Rows.Count > 0 Then
                Dim strDefaultAlert As String, strTable As String, strEndTable As String, strFooter As String
                ' strTable opens an outer table and a nested inner one. strEndTable closes both
                ' and appends the footer row. Per-alert sections from CreateEmailAlertBody go
                ' between the two pieces.
                strTable = "<html><body></br><table cellspacing=0 border=0 align=Left style=""font-family: verdana; font-size: 75%;color: black""><tr><td>" & _
                            "<table width=100% cellspacing=0 border=0 align=Left style=""font-family: verdana; font-size: 75%;color: black"">"
                strFooter = "<BR><BR><table width=100% cellspacing=0 border=0 align=Left style=""font-family: verdana; font-size: 80%;color: black""><tr bgcolor=#dddddd><td align=left>" & My.Resources.Alert_Footer1 & "</td></tr></table>"
                strEndTable = "</table></td></tr>" & _
                            "<tr><td>" & strFooter & "</td></tr>" & _
                            "</table></html></body> "
                Dim strHtml, strBody As String
                For i As Integer = 0 To dtrecord.Rows.Count - 1
                    ' The two lists are reused by every stored procedure call in this loop and are
                    ' paired by position, so they are cleared before each new set of parameters is
                    ' built.
                    columnName.Clear()
                    columnDATA.Clear()
                    Try
                        ' Row columns are passed under the procedure's own parameter names; for
                        ' example, EMAILALERTNAME goes in as ANAME and FREQUENCYTYPE as FREQTYPE.
                        columnName.Add("EMAILALERTID")
                        columnDATA.Add(dtrecord.Rows(i)("EMAILALERTID").ToString)
                        columnName.Add("ANAME")
                        columnDATA.Add(dtrecord.Rows(i)("EMAILALERTNAME").ToString)
                        columnName.Add("FREQTYPE")
                        columnDATA.Add(dtrecord.Rows(i)("FREQUENCYTYPE").ToString)
                        columnName.Add("FREQDAY")
                        columnDATA.Add(dtrecord.Rows(i)("FREQUENCYDAY").ToString)
                        columnName.Add("FREQTIME")
                        columnDATA.Add(dtrecord.Rows(i)("FREQUENCYTIME").ToString)
                        columnName.Add("USEREMAIL")
                        columnDATA.Add(dtrecord.Rows(i)("USEREMAIL").ToString)
                        ' This runs before the events are read. The Catch logs a failed update
                        ' and lets the row continue.
                        objDBAlert.storeProcedureNonQuery("UPDATEEMAILALERTSETTING", columnName, columnDATA)

                    Catch ex As Exception
                        ModMain.WriteLogServer(ex.ToString)
                    End Try

                    ' The events query takes only the alert ID, so the lists are rebuilt with that
                    ' single parameter.
                    columnName.Clear()
                    columnDATA.Clear()
                    columnName.Add("EMAILALERTID")
                    columnDATA.Add(dtrecord.Rows(i)("EMAILALERTID").ToString)

                    ' A new table for each alert keeps events from the previous alert from mixing
                    ' into this one, because the overload below fills the passed table.
                    dtEvents = New DataTable
                    objDBAlert.storeProcedureDataTable("GET_EMAILALERTEVENTS", dtEvents, columnName, columnDATA, Nothing)
                    ' An alert with no events queues nothing, but the settings update above has
                    ' already run for it.
                    If dtEvents.Rows.Count = 0 Then
                        Continue For
                    End If

                    columnName.Clear()
                    columnDATA.Clear()
                    strBody = ""
                    columnName.Add("EMAILALERTID")
                    columnDATA.Add(dtrecord.Rows(i)("EMAILALERTID").ToString)
                    columnName.Add("EMAILFROM")
                    columnDATA.Add(SMTPSettings.SenderEmail)
                    ' The first two characters of the ID pick the recipient. An ID starting with
                    ' "EA" mails the row's EMAIL column, and any other prefix mails the configured
                    ' SMTPSettings.RecepientEmail. An ID shorter than two characters throws here;
                    ' the outer Catch then ends the whole run.
                    If dtrecord.Rows(i)("EMAILALERTID").ToString.Substring(0, 2) = "EA" Then 'IF IT IS AN EMAIL ALERT
                        columnName.Add("EMAILTO")
                        columnDATA.Add(dtrecord.Rows(i)("EMAIL").ToString)
                    Else ''IF IT IS AN EMAIL TASK ALERT THEN Set Email configure in DVAdmin setting 
                        columnName.Add("EMAILTO")
                        columnDATA.Add((SMTPSettings.RecepientEmail))
                    End If
                    columnName.Add("EMAILCC")
                    ' DBNull CC and BCC values come back from the queue as empty strings, because
                    ' SendEmailFromQueue reads them through ToString.
                    columnDATA.Add(DBNull.Value)
                    columnName.Add("EMAILBCC")
                    columnDATA.Add(DBNull.Value)
                    columnName.Add("EMAILSUBJECT")
                    columnDATA.Add(My.Resources.Alert_Subject1)

                    ' The greeting uses UNAME. The resource text Alert_Body1 receives the alert
                    ' name as its {0} argument.
                    strDefaultAlert = "<Font style=""font-family: verdana; font-size: 80%;color: black"">" & dtrecord.Rows(i)("UNAME").ToString & ","
                    strDefaultAlert = strDefaultAlert & "<BR></BR><BR></BR>" & String.Format(My.Resources.Alert_Body1, dtrecord.Rows(i)("EMAILALERTNAME").ToString) & "<BR></BR></font>"

                    ' Only "EA" alerts get a body built from the event table. For any other
                    ' prefix, strBody keeps the empty value set above and is queued as is.
                    If dtrecord.Rows(i)("EMAILALERTID").ToString.StartsWith("EA") Then
                        strHtml = CreateEmailAlertBody(dtrecord.Rows(i)("EMAILALERTID").ToString, dtEvents)
                        ' CreateEmailAlertBody returns an empty string both when there are no
                        ' events and when it fails, so in either case nothing is queued and the
                        ' events stay for the next run.
                        If strHtml <> "" Then
                            strBody = strDefaultAlert & strTable & strHtml & strEndTable
                        Else
                            Continue For
                        End If
                    End If

                    columnName.Add("EMAILBODY")
                    columnDATA.Add(strBody)
                    columnName.Add("ATTACHFILEID")
                    columnDATA.Add(DBNull.Value)

                    ' This only stores the message. Delivery happens later in SendEmailFromQueue,
                    ' which tmrEmail_TimerCallBack calls right after this method in the same tick.
                    objDBAlert.storeProcedureNonQuery("ADDEMAILALERTQUEUE", columnName, columnDATA)

                Next
            End If
            dtrecord.Dispose()

            ' Task reminders are queued before record reminders. Neither depends on whether any
            ' alert rows were found above.
            AddTaskReminderAlerts()
            AddRecordReminderAlert()
        Catch ex As Exception
            ModMain.WriteLogServer(ex.ToString)

        Finally
            columnName = Nothing
            columnDATA = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' For each active user and each co-user, reads that user's reminder records and fills the type
    ''' 1 email template once. It queues a single message listing every record, then flags those
    ''' records so later runs skip them.
    ''' </summary>
    Private Sub AddRecordReminderAlert()
        Dim UserList As New DataTable
        Dim dtinoutrec As New DataTable
        Dim columnName As New ArrayList
        Dim columnDATA As New ArrayList
        Dim strUserEmail As String = ""
        Dim strFromName As String = ""
        Dim strFromEmail As String = ""
        Dim strTemplateSub As String = ""
        Dim strTemplateBody As String = ""
        Dim tblCount As New DataTable
        Dim strSubject As String = ""
        Dim strBody As String = ""
        Try

            ' Regular users and co-users are merged into one list with the same UID and USERNAME
            ' columns, so the loop below treats both the same way.
            UserList = objDBAlert.cmdDataTable("SELECT USERID AS UID ,USERNAME AS USERNAME FROM USERMASTER WHERE DELFLAG='1' AND ACTIVE=1" & _
                                                    "UNION SELECT COUSERID AS UID ,COUSERNAME AS USERNAME  FROM RTNCOUSERLIST ORDER BY USERNAME")

            For j As Integer = 0 To UserList.Rows.Count - 1
                columnName.Clear()
                columnDATA.Clear()
                columnName.Add("USERID")
                columnDATA.Add(UserList.Rows(j).Item("UID"))

                ' Clear followed by AcceptChanges empties the reused table before it is refilled,
                ' so rows from the previous user cannot remain.
                dtinoutrec.Clear()
                dtinoutrec.AcceptChanges()
                objDBAlert.storeProcedureDataTable("RTNGETEMAILREMINDER", dtinoutrec, columnName, columnDATA, Nothing)
                ' Because of the Exit For at the end, this block runs once when the user has at
                ' least one record and reads only row 0 for the name and due date.
                For k As Integer = 0 To dtinoutrec.Rows.Count - 1
                    ' A UID starting with "CO" belongs to the co-user list, so its address comes
                    ' from RTNCOUSERLIST; other UIDs come from USERMASTER.
                    If (UserList.Rows(j).Item("UID")).ToString.StartsWith("CO") Then
                        strUserEmail = CStr(objDBAlert.cmdExecuteScalar("SELECT COUSEREMAIL FROM RTNCOUSERLIST WHERE COUSERID='" & UserList.Rows(j).Item("UID").ToString.Replace("'", "''") & "'", False))
                    Else
                        strUserEmail = CStr(objDBAlert.cmdExecuteScalar("SELECT EMAIL FROM USERMASTER WHERE USERID='" & UserList.Rows(j).Item("UID").ToString.Replace("'", "''") & "'", False))


                    End If
                    ' The template is loaded on the first user with records and kept in tblCount
                    ' for the rest of the call. If no type 1 template exists, the strings stay
                    ' empty and the query runs again for the next user.
                    If tblCount.Rows.Count = 0 Then
                        tblCount = objDBAlert.cmdDataTable("SELECT FROMNAME,FROMEMAIL,EMAILSUBJECT,EMAILBODY FROM EMAILTEMPLATE WHERE TEMPLATETYPE=1")
                        If tblCount.Rows.Count > 0 Then
                            strFromName = tblCount.Rows(0)("FROMNAME").ToString
                            strFromEmail = tblCount.Rows(0)("FROMEMAIL").ToString
                            strTemplateSub = tblCount.Rows(0)("EMAILSUBJECT").ToString
                            strTemplateBody = tblCount.Rows(0)("EMAILBODY").ToString
                        End If

                    End If
                    ' Subject placeholders are matched as plain text like <DUE_DATE>. The body is
                    ' stored as HTML, so its placeholders are matched in escaped form such as
                    ' &lt;DUE_DATE&gt;.
                    strSubject = strTemplateSub.Replace("<DUE_DATE>", Convert.ToDateTime(dtinoutrec.Rows(0)("RECORDDUEDATE")).ToShortDateString)

                    strSubject = strSubject.Replace("<USER_NAME>", dtinoutrec.Rows(0)("UNAME").ToString)
                    strBody = strTemplateBody.Replace("&lt;USER_NAME&gt;", dtinoutrec.Rows(0)("UNAME").ToString)
                    strBody = strBody.Replace("&lt;DUE_DATE&gt;", Convert.ToDateTime(dtinoutrec.Rows(0)("RECORDDUEDATE")).ToShortDateString)
                    Exit For

                Next

                ' Builds a numbered list from 1. For example, two rows with FILEPATH values a and
                ' b give " </BR> 1.a </BR> 2.b", which replaces the &lt;RECORDS_LIST&gt;
                ' placeholder.
                Dim RecordList As String = ""

                For l As Integer = 0 To dtinoutrec.Rows.Count - 1
                    RecordList = RecordList & " </BR> " & CStr(l + 1) & "." & dtinoutrec.Rows(l).Item("FILEPATH").ToString
                Next
                strBody = strBody.Replace("&lt;RECORDS_LIST&gt;", RecordList)

                If dtinoutrec.Rows.Count > 0 Then
                    columnName.Clear()
                    columnDATA.Clear()
                    columnName.Add("EMAILALERTID")
                    ' Each reminder message gets a new GUID as its queue ID.
                    columnDATA.Add(Guid.NewGuid)
                    columnName.Add("EMAILFROM")
                    ' Sender name and address are packed into one field around ChrW(9824).
                    ' SendEmailFromQueue splits on that character to pass them separately.
                    columnDATA.Add(strFromName + ChrW(9824) + strFromEmail)
                    columnName.Add("EMAILTO")
                    columnDATA.Add(strUserEmail)
                    columnName.Add("EMAILCC")
                    columnDATA.Add(DBNull.Value)
                    columnName.Add("EMAILBCC")
                    columnDATA.Add(DBNull.Value)
                    columnName.Add("EMAILSUBJECT")
                    columnDATA.Add(strSubject)
                    columnName.Add("EMAILBODY")
                    columnDATA.Add(strBody)
                    columnName.Add("ATTACHFILEID")
                    columnDATA.Add(DBNull.Value)

                    objDBAlert.storeProcedureNonQuery("ADDEMAILALERTQUEUE", columnName, columnDATA)

                    ' Sets the flag on the user's checked-out, not checked-in reminder records,
                    ' which keeps them out of later runs. The vbTab inside the text is only
                    ' whitespace to SQL.
                    objDBAlert.cmdExecuteNonQuery("UPDATE RTNCHECKINOUTRECORD SET EMAILALERTFLG=1 WHERE EMAILREMINDER=1 AND (CHECKINDATE IS NULL OR CHECKINDATE ='')" & vbTab & "AND CHECKOUTTO='" & UserList.Rows(j).Item("UID").ToString.Replace("'", "''") & "' AND EMAILALERTFLG=0", Nothing, Nothing, Nothing, Nothing)
                End If
            Next
        Catch ex As Exception
            ModMain.WriteLogServer(ex.ToString)
        Finally
            ' The tables are disposed even after a failure, because a Catch here ends processing
            ' for all remaining users.
            dtinoutrec.Dispose()
            UserList.Dispose()
            tblCount.Dispose()
            columnName = Nothing
            columnDATA = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Builds one HTML section for each distinct FILEPATH in the event table: a bold path header
    ''' and a bordered inner table of user, time and event. A remarks column is added when
    ''' ShowAuditRemarks is set. After every section is built, it deletes the alert's events through
    ''' DELETEEMAILALERTEVENTS, so each event is reported only once.
    ''' </summary>
    Private Function CreateEmailAlertBody(ByVal EmailAlertID As String, ByRef dt As DataTable) As String
        Dim columnName As New ArrayList
        Dim columnDATA As New ArrayList
        Try
            Dim strdata As String = ""
            Dim strhead As String
            Dim strfoot As String
            Dim strline As String
            Dim strAuditlogs = ""

            If dt.Rows.Count > 0 Then
                ' For example, events with paths A, A and B produce two sections: A with two rows
                ' and B with one.
                For Each s As Object In From r As DataRow In dt Select r("FILEPATH") Distinct

                    Dim FilePath As String = CStr(s)

                    ' The header and the data rows below must both follow ShowAuditRemarks, so
                    ' that the column count matches.
                    If ShowAuditRemarks Then
                        strhead = "<tr><td colspan=3 align=left><br><i><b>" & FilePath & "</b></i></td></tr><tr><td><table width=100% cellspacing=0 border=1 " &
                              "align=Left style=""font-family: verdana; font-size: 100%;color: black""><tr bgcolor=#dddddd><td align=center>" & My.Resources.User & "</td><td align=center>" &
                              My.Resources.DateTime & "</td><td align=center>" & My.Resources.Event1 & "</td><td align=center>" & My.Resources.Remarks & "</td></tr>"
                    Else
                        strhead = "<tr><td colspan=3 align=left><br><i><b>" & FilePath & "</b></i></td></tr><tr><td><table width=100% cellspacing=0 border=1 " &
                                 "align=Left style=""font-family: verdana; font-size: 100%;color: black""><tr bgcolor=#dddddd><td align=center>" & My.Resources.User & "</td><td align=center>" &
                                 My.Resources.DateTime & "</td><td align=center>" & My.Resources.Event1 & "</td></tr>"
                    End If

                    ' Selects every event row for the current path to fill that path's inner
                    ' table.
                    Dim DRfiltered = From r As DataRow In dt Where r("FILEPATH") = FilePath Select r

                    If DRfiltered IsNot Nothing Then
                        ' Reset for each path, so rows from the previous section are not repeated.
                        strAuditlogs = ""
                        For Each row As DataRow In DRfiltered
                            If ShowAuditRemarks Then
                                strAuditlogs = strAuditlogs & "<tr><td>&nbsp; " & row("USERNAME") & " &nbsp;</td>" & "<td>&nbsp; " & row("EVENTTIME") & " &nbsp;</td>" & "<td>&nbsp; " & row("EVENT") & " &nbsp;</td>" & "<td>&nbsp; " & row("REMARKS") & " &nbsp;</td>" & "</tr>"
                            Else
                                strAuditlogs = strAuditlogs & "<tr><td>&nbsp; " & row("USERNAME") & " &nbsp;</td>" & "<td>&nbsp; " & row("EVENTTIME") & " &nbsp;</td>" & "<td>&nbsp; " & row("EVENT") & " &nbsp;</td>" & "</tr>"
                            End If

                        Next
                    End If


                    ' strfoot closes the inner table and its cell. strline adds a blank spacer row
                    ' before the next path.
                    strfoot = "</table> </td> </tr>"
                    strline = "<tr><td></br></td></tr>"

                    strdata = strdata & strhead & strAuditlogs & strfoot & strline
                Next
                ' The delete runs only after all sections are built. If anything throws earlier,
                ' the Catch returns an empty string and the events stay for the next run.
                columnName.Add("EMAILALERTID")
                columnDATA.Add(EmailAlertID)
                objDBAlert.storeProcedureNonQuery("DELETEEMAILALERTEVENTS", columnName, columnDATA)

                Return strdata
            Else : Return ""
            End If
        Catch ex As Exception
            ModMain.WriteLogServer(ex.ToString)
            Return ""
        Finally
            columnName = Nothing
            columnDATA = Nothing
        End Try
    End Function

    ''' <summary>
    ''' For each active user, reads tasks from GETTASKSFOREMAILALERT and calls AddAlert for tasks
    ''' whose reminder time falls in the recent window.
    ''' </summary>
    Private Sub AddTaskReminderAlerts()
        Dim dt As New DataTable
        Dim dt1 As New DataTable
        Dim columnName As New ArrayList
        Dim columnDATA As New ArrayList
        Try
            dt1 = objDBAlert.cmdDataTable("SELECT USERID FROM USERMASTER WHERE DELFLAG='1' AND ACTIVE=1")

            For l As Integer = 0 To dt1.Rows.Count - 1
                columnName.Clear()
                columnDATA.Clear()
                columnName.Add("USERID")
                columnDATA.Add(dt1.Rows(l).Item("USERID"))

                ' Emptied before each user's refill so that one user's tasks are never handled
                ' twice.
                dt.Clear()
                dt.AcceptChanges()
                objDBAlert.storeProcedureDataTable("GETTASKSFOREMAILALERT", dt, columnName, columnDATA, Nothing)

                For i As Integer = 0 To dt.Rows.Count - 1
                    ' Tasks without a reminder date are skipped, because there is no time to
                    ' compare.
                    If dt.Rows(i).Item("REMINDERDATE") Is DBNull.Value Then
                        Continue For
                    End If
                    ' The date and time columns are joined with a space and parsed by CDate using
                    ' the current culture.
                    Dim reminderdt As Date = CDate(dt.Rows(i).Item("REMINDERDATE") & " " & dt.Rows(i).Item("REMINDERTIME"))
                    ' The window runs from EMAILCHECKFREQ plus one minutes ago up to now, both
                    ' ends included. For example, with EMAILCHECKFREQ at 5 and the time at 10:00,
                    ' reminders from 9:54 to 10:00 pass.
                    If reminderdt <= Now AndAlso reminderdt >= DateAdd(DateInterval.Minute, (EMAILCHECKFREQ + 1) * -1, Now) Then
                        AddAlert(CStr(dt.Rows(i).Item("TASKID")), CStr(dt.Rows(i).Item("TASKTITLE")), CDate(dt.Rows(i).Item("DUEDATE")))
                    End If
                Next
            Next
        Catch ex As Exception
            ModMain.WriteLogServer(ex.ToString)
        Finally
            dt.Dispose()
            dt1.Dispose()
            columnName = Nothing
            columnDATA = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Queues a reminder for the task owner, and for routed tasks a second reminder for the
    ''' assigned user, then sets EMAILALERTFLG on the task. Nothing is sent unless the owner's
    ''' TASKEMAILALERT setting starts with "T".
    ''' </summary>
    Private Sub AddAlert(ByVal taskid As String, ByVal tasktitle As String, ByVal duedt As Date)
        Dim columnName As New ArrayList
        Dim columnDATA As New ArrayList
        Try
            Dim ownerid As String
            Dim userid As String
            ' "TR" and "RS" IDs are routed tasks whose owner and assignee come from TASKROUTING.
            ' For other tasks, the owner from TASK is also used as the assignee.
            If taskid.Substring(0, 2) = "TR" Or taskid.Substring(0, 2) = "RS" Then
                ownerid = objDBAlert.cmdExecuteScalar("SELECT OWNERID FROM TASKROUTING WHERE TASKID='" & taskid.Replace("'", "''") & "'", False).ToString
                userid = objDBAlert.cmdExecuteScalar("SELECT USERID FROM TASKROUTING WHERE TASKID='" & taskid.Replace("'", "''") & "'", False).ToString
            Else
                ownerid = objDBAlert.cmdExecuteScalar("SELECT OWNERID FROM TASK WHERE TASKID='" & taskid.Replace("'", "''") & "'", False).ToString
                userid = ownerid
            End If
            If objDBAlert.cmdExecuteScalar("SELECT SUBSTRING(TASKEMAILALERT,1,1) FROM USERMASTER WHERE USERID='" & ownerid.Replace("'", "''") & "'", False).ToString = "T" Then

                columnName.Clear()

                columnDATA.Clear()
                columnName.Add("EMAILALERTID")
                columnDATA.Add(System.Guid.NewGuid.ToString)

                columnName.Add("EMAILFROM")
                columnDATA.Add(SMTPSettings.SenderEmail)

                columnName.Add("EMAILTO")
                Dim EMAIL As String = objDBAlert.cmdExecuteScalar("SELECT EMAIL FROM USERMASTER WHERE USERID='" & ownerid.Replace("'", "''") & "'", False).ToString
                ' "-1" is taken as the no-address result. Exiting here also skips the flag update
                ' at the end, so the flag stays unset.
                If EMAIL <> "-1" Then
                    columnDATA.Add(EMAIL)
                Else : Exit Sub
                End If


                columnName.Add("EMAILCC")
                columnDATA.Add(DBNull.Value)
                columnName.Add("EMAILBCC")
                columnDATA.Add(DBNull.Value)
                columnName.Add("EMAILSUBJECT")
                columnDATA.Add(My.Resources.TaskReminder & " - " & tasktitle)

                ' Both names come from FULLNAME unless it is null or empty, in which case USERNAME
                ' is used. username is the owner's name and receivername is the assignee's.
                Dim username As String = CStr(objDBAlert.cmdExecuteScalar("SELECT CASE WHEN FULLNAME IS NULL THEN USERNAME WHEN FULLNAME='' THEN USERNAME ELSE FULLNAME END UNAME FROM USERMASTER WHERE USERID='" & ownerid.Replace("'", "''") & "'", False))
                Dim receivername As String = CStr(objDBAlert.cmdExecuteScalar("SELECT CASE WHEN FULLNAME IS NULL THEN USERNAME WHEN FULLNAME='' THEN USERNAME ELSE FULLNAME END UNAME FROM USERMASTER WHERE USERID='" & userid.Replace("'", "''") & "'", False))

                Dim strBody As String
                strBody = "<html><body><table width=100% cellspacing=0 border=0 align=Left style=""font-family: verdana; font-size: 90%;color: black"">"
                strBody = strBody & "<tr><td align=left>"
                strBody = strBody & username & ","
                strBody = strBody & "<BR> </BR><BR> </BR>" & My.Resources.ReminderAlert1
                strBody = strBody & "<BR> </BR><BR> </BR><B>" & My.Resources.Task & "</B>"
                strBody = strBody & "<BR> </BR>" & tasktitle
                strBody = strBody & "<BR> </BR><BR> </BR><B>" & My.Resources.DueDate & "</B>"
                ' The due date is joined to the body with the default Date-to-String conversion.
                strBody = strBody & "<BR> </BR>" & duedt

                ' The "assigned by" and "assigned to" lines appear only on routed tasks. For other
                ' tasks both names would be the owner's.
                If taskid.Substring(0, 2) = "TR" Or taskid.Substring(0, 2) = "RS" Then
                    strBody = strBody & "<BR> </BR><BR> </BR><B>" & My.Resources.AssignedBy & "</B>"
                    strBody = strBody & "<BR> </BR>" & username
                    strBody = strBody & "<BR> </BR><BR> </BR><B>" & My.Resources.AssignedTo & "</B>"
                    strBody = strBody & "<BR> </BR>" & receivername
                End If

                strBody = strBody & vbCrLf & vbCrLf & "<BR></BR><BR></BR><table width=100% cellspacing=0 border=0 align=Left style=""font-family: verdana; font-size: 85%;color: black""><tr bgcolor=#dddddd><td align=left>" & My.Resources.Task_EmailFooter & "</td></tr></table></td></tr></table></body></html>"
                columnName.Add("EMAILBODY")
                columnDATA.Add(strBody)

                columnName.Add("ATTACHFILEID")
                columnDATA.Add(DBNull.Value)

                objDBAlert.storeProcedureNonQuery("ADDEMAILALERTQUEUE", columnName, columnDATA)

                ' Builds the assignee's copy. If the assignee has no address, the owner's message
                ' is already queued but the flag update below is skipped.
                If taskid.Substring(0, 2) = "TR" Or taskid.Substring(0, 2) = "RS" Then
                    columnName.Clear()
                    columnDATA.Clear()
                    columnName.Add("EMAILALERTID")
                    columnDATA.Add(System.Guid.NewGuid.ToString)

                    columnName.Add("EMAILFROM")
                    columnDATA.Add(SMTPSettings.SenderEmail)

                    columnName.Add("EMAILTO")
                    EMAIL = objDBAlert.cmdExecuteScalar("SELECT EMAIL FROM USERMASTER WHERE USERID='" & userid.Replace("'", "''") & "'", False).ToString
                    If EMAIL <> "-1" Then
                        columnDATA.Add(EMAIL)
                    Else : Exit Sub
                    End If


                    columnName.Add("EMAILCC")
                    columnDATA.Add(DBNull.Value)
                    columnName.Add("EMAILBCC")
                    columnDATA.Add(DBNull.Value)
                    columnName.Add("EMAILSUBJECT")
                    columnDATA.Add(My.Resources.TaskReminder & " - " & tasktitle)


                    strBody = "<html><body><table width=100% cellspacing=0 border=0 align=Left style=""font-family: verdana; font-size: 90%;color: black"">"
                    strBody = strBody & "<tr><td align=left>"
                    strBody = strBody & receivername & ","
                    strBody = strBody & "<BR> </BR><BR> </BR>" & My.Resources.ReminderAlert1
                    strBody = strBody & "<BR> </BR><BR> </BR><B>" & My.Resources.Task & "</B>"
                    strBody = strBody & "<BR> </BR>" & tasktitle
                    strBody = strBody & "<BR> </BR><BR> </BR><B>" & My.Resources.DueDate & "</B>"
                    strBody = strBody & "<BR> </BR>" & duedt
                    strBody = strBody & "<BR> </BR><BR> </BR><B>" & My.Resources.AssignedBy & "</B>"
                    strBody = strBody & "<BR> </BR>" & username
                    strBody = strBody & "<BR> </BR><BR> </BR><B>" & My.Resources.AssignedTo & "</B>"
                    strBody = strBody & "<BR> </BR>" & receivername

                    strBody = strBody & vbCrLf & vbCrLf & "<BR></BR><BR></BR><table width=100% cellspacing=0 border=0 align=Left style=""font-family: verdana; font-size: 85%;color: black""><tr bgcolor=#dddddd><td align=left>" & My.Resources.Task_EmailFooter & "</td></tr></table></td></tr></table></body></html>"
                    columnName.Add("EMAILBODY")
                    columnDATA.Add(strBody)

                    columnName.Add("ATTACHFILEID")
                    columnDATA.Add(DBNull.Value)

                    objDBAlert.storeProcedureNonQuery("ADDEMAILALERTQUEUE", columnName, columnDATA)
                End If


                ' The flag goes on the same table the owner was read from, chosen by the task
                ' prefix.
                If taskid.Substring(0, 2) = "TR" Or taskid.Substring(0, 2) = "RS" Then
                    objDBAlert.cmdExecuteNonQuery("UPDATE TASKROUTING SET EMAILALERTFLG=1 WHERE TASKID='" & taskid.Replace("'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                Else : objDBAlert.cmdExecuteNonQuery("UPDATE TASK SET EMAILALERTFLG=1 WHERE TASKID='" & taskid.Replace("'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                End If

            End If
        Catch ex As Exception
            ModMain.WriteLogServer(ex.ToString)
        Finally
            columnName = Nothing
            columnDATA = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reads queue rows with SENDSTATUS PENDING and downloads any "FL" attachments into a temp
    ''' folder. It sends each row, then writes DONE or FAIL and the error text back through
    ''' UPDATE_EMAILALERTQUEUE.
    ''' </summary>
    Private Sub SendEmailFromQueue()
        Dim columnName As New ArrayList
        Dim columnDATA As New ArrayList
        Dim dtEmail As New DataTable
        Dim tmpFileNamePath As String
        Dim FilesToAttach As New ArrayList
        Try
            columnName.Clear()
            columnDATA.Clear()
            columnName.Add("SENDSTATUS")
            columnDATA.Add("PENDING")

            ' Attachments are saved under the user temp path; DownloadFile creates the folder when
            ' it is missing.
            tmpFileNamePath = System.IO.Path.GetTempPath() & "Melranex\Email_Attach\"

            dtEmail.Clear()
            dtEmail = objDBAlert.storeProcedureDataTable("GET_EMAILALERTQUEUE", columnName, columnDATA, Nothing)
            For kount As Integer = 0 To dtEmail.Rows.Count - 1
                ' Cleared for each message, so attachments from the previous row are not resent.
                FilesToAttach.Clear()

                If Not IsDBNull(dtEmail.Rows(kount).Item("ATTACHFILEID")) Then
                    ' ATTACHFILEID holds comma-separated IDs, and only entries starting with "FL"
                    ' are downloaded. An ID of length 15 takes its name from FILEVERSION, and any
                    ' other length from CONTAINER.
                    Dim arrFiles() As String = dtEmail.Rows(kount).Item("ATTACHFILEID").ToString.Split(","c)
                    For fcount As Integer = 0 To arrFiles.Count - 1
                        If arrFiles(fcount).StartsWith("FL") Then
                            Dim strFileName As String
                            If arrFiles(fcount).Length = 15 Then
                                strFileName = CStr(objDBAlert.cmdExecuteScalar("SELECT SAVEASEXTNAME FROM FILEVERSION WHERE FILEID='" & arrFiles(fcount).Replace("'", "''") & "'", False))
                            Else
                                strFileName = CStr(objDBAlert.cmdExecuteScalar("SELECT FILENAME FROM CONTAINER WHERE FILEID='" & arrFiles(fcount).Replace("'", "''") & "'", False))
                            End If
                            ' "-1" means no file name was found, so that ID is skipped and the
                            ' message goes out without it.
                            If strFileName <> "-1" Then
                                strFileName = tmpFileNamePath & strFileName
                                ' DownloadFile takes the path ByRef and may change it to a free
                                ' name. The attachment list therefore gets the name that was
                                ' actually written.
                                If DownloadFile(strFileName, arrFiles(fcount)) Then FilesToAttach.Add(strFileName)
                            End If
                        End If
                    Next
                End If

                Dim strFlag As String

                ' A sender packed as name, ChrW(9824), address is split apart: part 0 is the
                ' display name and part 1 the address. Any other sender is used as the address,
                ' with SenderName from the settings.
                If dtEmail.Rows(kount).Item("EMAILFROM").ToString.Contains("♠") Then
                    Dim arrSender() As String = dtEmail.Rows(kount).Item("EMAILFROM").ToString.Split(ChrW(9824))
                    ' SendEmail returns an empty string on success; any other text is the error
                    ' that is stored in ERRMSG below.
                    strFlag = clsSendEmail.SendEmail(dtEmail.Rows(kount).Item("EMAILTO").ToString, dtEmail.Rows(kount).Item("EMAILBCC").ToString, dtEmail.Rows(kount).Item("EMAILCC").ToString, arrSender(1), dtEmail.Rows(kount).Item("EMAILSUBJECT").ToString, dtEmail.Rows(kount).Item("EMAILBODY").ToString, FilesToAttach, SMTPSettings.SMTPHost, SMTPSettings.PortNo, SMTPSettings.UserName, SMTPSettings.Pwd, SMTPSettings.EnabledSSL, arrSender(0))
                Else
                    strFlag = clsSendEmail.SendEmail(dtEmail.Rows(kount).Item("EMAILTO").ToString, dtEmail.Rows(kount).Item("EMAILBCC").ToString, dtEmail.Rows(kount).Item("EMAILCC").ToString, dtEmail.Rows(kount).Item("EMAILFROM").ToString, dtEmail.Rows(kount).Item("EMAILSUBJECT").ToString, dtEmail.Rows(kount).Item("EMAILBODY").ToString, FilesToAttach, SMTPSettings.SMTPHost, SMTPSettings.PortNo, SMTPSettings.UserName, SMTPSettings.Pwd, SMTPSettings.EnabledSSL, SMTPSettings.SenderName)
                End If


                columnName.Clear()
                columnDATA.Clear()
                ' Names are added first and values then follow in the same order, as the
                ' positional pairing requires.
                columnName.Add("NEWSENDSTATUS")
                columnName.Add("SRNO")
                columnName.Add("ERRMSG")

                If strFlag = "" Then
                    columnDATA.Add("DONE")
                    columnDATA.Add(dtEmail.Rows(kount).Item("SRNO"))
                    columnDATA.Add(DBNull.Value)
                Else
                    columnDATA.Add("FAIL")
                    columnDATA.Add(dtEmail.Rows(kount).Item("SRNO"))
                    columnDATA.Add(strFlag)
                End If
                objDBAlert.storeProcedureNonQuery("UPDATE_EMAILALERTQUEUE", columnName, columnDATA)

            Next

        Catch ex As Exception
            ModMain.WriteLogServer(ex.ToString)
        Finally
            dtEmail.Dispose()
            columnName = Nothing
            columnDATA = Nothing
            FilesToAttach = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Each tick opens a new connection and exits quietly if it fails. Alerts are queued before the
    ''' queue is sent, so messages built in this tick go out in the same tick.
    ''' </summary>
    Public Sub tmrEmail_TimerCallBack()
        Try
            objDBAlert = New clsSQLDBOperation(connectionString)
            objDBAlert.OpenConnection()
            If Not objDBAlert.blnConOpen Then
                Exit Sub
            End If

            SetEmailAlertFlagsToRegistry()
            ' When alerts are disabled, nothing is built or sent, and the queue keeps its rows.
            If SMTPSettings.EnableEmailAlerts = True Then
                GetClientEmailAlert()
                SendEmailFromQueue()
            End If
        Catch ex As Exception
            ModMain.WriteLogServer(ex.ToString)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when both DVSBKEY and CONCKEY are empty, or when OCRKey is not empty. A missing
    ''' value compares equal to the empty string here. A missing registry key makes OpenSubKey
    ''' return Nothing; the resulting exception is logged and False is returned.
    ''' </summary>
    Public Function IsOCRRegister() As Boolean
        Try
            If Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBKEY") = "" AndAlso _
                               Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CONCKEY") = "" Then
                Return True
            Else
                If Not Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("OCRKey") = "" Then
                    Return True
                Else : Return False
                End If
            End If
        Catch ex As Exception
            ModMain.WriteLogServer(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks the database, then two Windows services, and mails one notice per outage. Each flag
    ''' is set after a notice is sent and cleared once the check passes again. Intermediate service
    ''' states such as pending neither clear a flag nor send a notice.
    ''' </summary>
    Public Sub ServiceDown_TimerCallBack()
        SetEmailAlertFlagsToRegistry()
        If SMTPSettings.EnableEmailAlerts Then
            Try
                Try
                    ' The query result is discarded; it runs only to see whether the database
                    ' answers through sqlcon.
                    sqlcon.Open()
                    Dim cmd As New SqlClient.SqlCommand
                    cmd.CommandText = "SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SERVICEDOWN'"
                    cmd.Connection = sqlcon
                    cmd.ExecuteScalar()
                    cmd.Dispose()
                    sqlcon.Close()
                    blnDBservice = False
                Catch ex As Exception
                    sqlcon.Close()
                    ModMain.WriteLogServer(ex.ToString)
                    ' Notices go out only when the SendServiceAlert registry value reads TRUE in
                    ' any letter case.
                    If Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SendServiceAlert").ToString.ToUpper(Cl) = "TRUE" Then
                        If blnDBservice = False Then
                            SendServiceDownEmail(My.Resources.DVSQL_Service)
                            blnDBservice = True
                        End If
                    End If
                End Try
                ' Keeps the connection from an earlier callback and creates one only when none
                ' exists yet.
                If Not objDBAlert Is Nothing Then
                Else
                    objDBAlert = New clsSQLDBOperation(connectionString)
                    If Not objDBAlert.blnConOpen Then Exit Sub
                End If
                ' A new controller with Refresh reads the service's current status rather than a
                ' cached one.
                docsOCR = New ServiceProcess.ServiceController("MelranexOCRSB")
                docsOCR.Refresh()
                If docsOCR.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    blnOCRservice = False
                End If
                If Not blnOCRservice Then
                    If docsOCR.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                        Try
                            If Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SendServiceAlert").ToString.ToUpper(Cl) = "TRUE" Then
                                ' SERVICEDOWN must hold text that converts to Boolean. A failed
                                ' conversion is caught by the inner Catch, and no notice is sent.
                                If Convert.ToBoolean(objDBAlert.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SERVICEDOWN'", False)) Then
                                    ' This service is reported only when IsOCRRegister returns
                                    ' True. The file server check below has no such condition.
                                    If IsOCRRegister() Then
                                        SendServiceDownEmail(My.Resources.DVOCR_Service)
                                        blnOCRservice = True
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            ModMain.WriteLogServer(ex.ToString)
                        End Try

                    End If
                End If
                'Start For File Server Service Down Condition
                docsFileServer = New ServiceProcess.ServiceController("MelranexFileServer")
                ' Uses the same pattern as above: Running clears the flag, and Stopped with the
                ' flag clear sends one notice.
                docsFileServer.Refresh()
                If docsFileServer.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    blnFileServerService = False
                End If
                If Not blnFileServerService Then
                    If docsFileServer.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                        Try
                            If Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SendServiceAlert").ToString.ToUpper(Cl) = "TRUE" Then
                                If Convert.ToBoolean(objDBAlert.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SERVICEDOWN'", False)) Then
                                    SendServiceDownEmail(My.Resources.DVServer_service)
                                    blnFileServerService = True
                                End If
                            End If
                        Catch ex As Exception
                            ModMain.WriteLogServer(ex.ToString)
                        End Try
                    End If
                End If
                'End For File Server Service Down Condition
            Catch ex As Exception
                ModMain.WriteLogServer(ex.ToString)
            Finally

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Reads the OCRINPROCESS row from SERVERSETTINGS. When TAGVAL is true and TAGPARAM equals the
    ''' value saved in localPreDB at the last true check, the service is restarted and the saved
    ''' copy is cleared. Otherwise the current table is saved. For example, X then X restarts the
    ''' service, while X then Y saves Y. A false TAGVAL leaves localPreDB unchanged.
    ''' </summary>
    Public Sub CheckOCRInProcess_TimerCallBack()
        Try
            objDBAlert = New clsSQLDBOperation(connectionString)
            objDBAlert.OpenConnection()
            If Not objDBAlert.blnConOpen Then Exit Sub
            SetEmailAlertFlagsToRegistry()
            ' Nothing happens unless RestartOCRService reads TRUE. The key is opened for writing
            ' but only read here.
            If Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("RestartOCRService").ToString.ToUpper = "TRUE" Then
                docsOCR = New ServiceProcess.ServiceController("MelranexOCRSB")
                docsOCR.Refresh()
                Dim OCRinProcess As DataTable = objDBAlert.cmdDataTable("SELECT TAGVAL,TAGPARAM FROM SERVERSETTINGS WHERE TAGNAME='OCRINPROCESS'")
                ' Rows(0) requires the OCRINPROCESS row to exist; without it, the Catch logs the
                ' failure.
                If Convert.ToBoolean(OCRinProcess.Rows(0)("TAGVAL")) Then
                    If Not localPreDB Is Nothing Then
                        If OCRinProcess.Rows(0)("TAGPARAM").ToString() = localPreDB.Rows(0)("TAGPARAM").ToString Then
                            If docsOCR.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                                docsOCR.Stop()
                                ' WaitForStatus has no timeout and blocks until the service stops.
                                ' Start would throw if the service were still running.
                                docsOCR.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped)
                            End If
                            docsOCR.Start()
                            localPreDB = Nothing
                            Exit Sub
                        End If
                    End If
                    localPreDB = OCRinProcess
                End If
            End If
        Catch ex As Exception
            ModMain.WriteLogServer(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Sends directly through clsSendEmail instead of the queue, so a notice can go out while the
    ''' database is down. A non-empty result is the error text and is logged.
    ''' </summary>
    Private Sub SendServiceDownEmail(ByVal ServiceType As String)
        Try
            Dim strBody As String
            strBody = "<table width=100% cellspacing=0 border=0 align=Left style=""font-family: verdana; font-size: 90%;color: black"">"
            strBody = strBody & "<tr><td align=left>"
            strBody = strBody & My.Resources.Email_Hello
            strBody = strBody & "<BR> </BR><BR> </BR>" & My.Resources.ServiceFail1
            strBody = strBody & "<BR> </BR><BR> </BR>" & ServiceType
            strBody = strBody & "<BR></BR><BR></BR><table width=100% cellspacing=0 border=0 align=Left style=""font-family: verdana; font-size: 80%;color: black""><tr bgcolor=#dddddd><td align=left>" & My.Resources.ServiceFail2 & "</td></tr></table></td></tr></table>"
            Dim strFlag As String

            strFlag = clsSendEmail.SendEmail(SMTPSettings.RecepientEmail, "", "", SMTPSettings.SenderEmail, My.Resources.ServiceFail_Subject, strBody, Nothing, SMTPSettings.SMTPHost, SMTPSettings.PortNo, SMTPSettings.UserName, SMTPSettings.Pwd, SMTPSettings.EnabledSSL, SMTPSettings.SenderName)
            If strFlag <> "" Then ModMain.WriteLogServer(strFlag)
        Catch ex As Exception
            ModMain.WriteLogServer(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Makes sure the folder exists and picks a free name when the file is already there. It then
    ''' opens the file for writing and maps the ID to a storage code: "FL" with length 15 gives "1",
    ''' other "FL" IDs give "0", and "WF" gives "2". Any other prefix leaves Success False. The
    ''' final path goes back to the caller through the ByRef argument.
    ''' </summary>
    Public Function DownloadFile(ByRef strFileNamePath As String, ByVal strFileID As String) As Boolean

        Dim FileDownload As FileStream
        Dim Success As Boolean
        Try

            If Not Directory.Exists(System.IO.Path.GetDirectoryName(strFileNamePath.ToString)) Then Directory.CreateDirectory(System.IO.Path.GetDirectoryName(strFileNamePath.ToString))
            If System.IO.File.Exists(strFileNamePath.ToString) Then
                strFileNamePath = chkFileExists(strFileNamePath)
            End If
            ' CreateNew throws if the file exists, which is why chkFileExists runs first.
            FileDownload = New FileStream(strFileNamePath.ToString, FileMode.CreateNew, FileAccess.Write)

            If strFileID.StartsWith("FL") AndAlso strFileID.Length = 15 Then
                Success = ReadFromFileStream(FileDownload, strFileID, "1")
            ElseIf strFileID.StartsWith("FL") Then
                Success = ReadFromFileStream(FileDownload, strFileID, "0")
            ElseIf strFileID.StartsWith("WF") Then
                Success = ReadFromFileStream(FileDownload, strFileID, "2")
            End If

            Return Success

        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Gets the size from GET_FILESIZE and writes the bytes from READFROMFILESTREAM into the given
    ''' stream. Files up to 104857600 bytes are read in one call; larger ones are read in PAGE_SIZE
    ''' chunks. The Finally block disposes the stream on every path, so the caller must not use it
    ''' afterwards.
    ''' </summary>
    Function ReadFromFileStream(ByRef FileDownload As FileStream, ByVal strFileID As String, ByVal INIT As String) As Boolean
        Dim PAGE_SIZE As Long = 1024 * 1024 'bytes
        Dim dsFileContents As New DataSet
        Dim fileSize As Long
        Dim FileContent() As Byte
        Dim columnName As New ArrayList
        Dim columnDATA As New ArrayList
        Dim Param As New ArrayList
        Dim ParamOut As New ArrayList
        Dim DTYPE As New ArrayList
        Dim DSIZE As New ArrayList
        Try
            fileSize = CLng(objDBAlert.cmdExecuteScalar("SELECT DBO.GET_FILESIZE('" + INIT.Replace("'", "''") + "','" + strFileID.Replace("'", "''") + "')", False))
            ' A size of zero returns success and leaves an empty file, which the Finally block
            ' still disposes.
            If fileSize = 0 Then
                Return True
            End If
            If Not fileSize > 104857600 Then
                columnName.Add("INIT")
                ' The single-call path passes the code plus 6 and offset 0. For example, "1"
                ' becomes "7" and "0" becomes "6".
                columnDATA.Add((CDbl(INIT) + 6).ToString())
                Param.Add(1)
                DTYPE.Add(SqlDbType.Char)
                DSIZE.Add(1)

                columnName.Add("FID")
                columnDATA.Add(strFileID)
                Param.Add(1)
                DTYPE.Add(SqlDbType.VarChar)
                DSIZE.Add(strFileID.Length)

                columnName.Add("FILEOFFSET")
                columnDATA.Add(0)
                Param.Add(1)
                DTYPE.Add(SqlDbType.BigInt)
                DSIZE.Add(1)

                columnName.Add("LENGTHOFDATA")
                columnDATA.Add(fileSize)
                Param.Add(1)
                DTYPE.Add(SqlDbType.Int)
                DSIZE.Add(fileSize)

                dsFileContents = objDBAlert.storeProcedureDataset("READFROMFILESTREAM", columnName, columnDATA, Nothing, Param, DTYPE, DSIZE)

                FileContent = dsFileContents.Tables(0).Rows(0)(0)
                FileDownload.Write(FileContent, 0, FileContent.Length)

                FileDownload.Close()

                columnName.Clear()
                columnDATA.Clear()
                Param.Clear()
                ParamOut.Clear()
                DTYPE.Clear()
                DSIZE.Clear()
                dsFileContents.Clear()
                Return True
            End If
            ' Chunk offsets start at 1 and step by 1048576 bytes. For example, a size of 105000000
            ' gives 100 full pages, then a last read at offset 104857601 of 105000000 - 104857601
            ' + 1 = 142400 bytes. When the size is an exact page multiple, the last full page goes
            ' through the Else branch with the same length.
            For Offset As Long = 1 To fileSize Step PAGE_SIZE
                ' A chunk that would reach past the end goes to the Else branch, which reads the
                ' remaining length and closes the stream.
                If Not Offset + PAGE_SIZE > fileSize Then
                    columnName.Add("INIT")
                    columnDATA.Add(INIT.ToString)
                    Param.Add(1)
                    DTYPE.Add(SqlDbType.Char)
                    DSIZE.Add(1)

                    columnName.Add("FID")
                    columnDATA.Add(strFileID)
                    Param.Add(1)
                    DTYPE.Add(SqlDbType.VarChar)
                    DSIZE.Add(strFileID.Length)

                    columnName.Add("FILEOFFSET")
                    columnDATA.Add(Offset)
                    Param.Add(1)
                    DTYPE.Add(SqlDbType.BigInt)
                    DSIZE.Add(Offset)

                    columnName.Add("LENGTHOFDATA")
                    columnDATA.Add(PAGE_SIZE)
                    Param.Add(1)
                    DTYPE.Add(SqlDbType.Int)
                    DSIZE.Add(PAGE_SIZE)

                    dsFileContents = objDBAlert.storeProcedureDataset("READFROMFILESTREAM", columnName, columnDATA, Nothing, Param, DTYPE, DSIZE)
                    FileContent = dsFileContents.Tables(0).Rows(0)(0)
                    FileDownload.Write(FileContent, 0, FileContent.Length)

                    columnName.Clear()
                    columnDATA.Clear()
                    Param.Clear()
                    ParamOut.Clear()
                    DTYPE.Clear()
                    DSIZE.Clear()
                    dsFileContents.Clear()
                Else

                    columnName.Add("INIT")
                    columnDATA.Add(INIT.ToString)
                    Param.Add(1)
                    DTYPE.Add(SqlDbType.Char)
                    DSIZE.Add(1)

                    columnName.Add("FID")
                    columnDATA.Add(strFileID)
                    Param.Add(1)
                    DTYPE.Add(SqlDbType.VarChar)
                    DSIZE.Add(strFileID.Length)

                    columnName.Add("FILEOFFSET")
                    columnDATA.Add(Offset)
                    Param.Add(1)
                    DTYPE.Add(SqlDbType.BigInt)
                    DSIZE.Add(0)

                    columnName.Add("LENGTHOFDATA")
                    columnDATA.Add(fileSize - Offset + 1)
                    Param.Add(1)
                    DTYPE.Add(SqlDbType.Int)
                    DSIZE.Add(0)

                    dsFileContents = objDBAlert.storeProcedureDataset("READFROMFILESTREAM", columnName, columnDATA, Nothing, Param, DTYPE, DSIZE)
                    FileContent = dsFileContents.Tables(0).Rows(0)(0)
                    FileDownload.Write(FileContent, 0, FileContent.Length)

                    FileDownload.Close()

                    columnName.Clear()
                    columnDATA.Clear()
                    Param.Clear()
                    ParamOut.Clear()
                    DTYPE.Clear()
                    DSIZE.Clear()
                    dsFileContents.Clear()

                End If
            Next

            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
            Return False
        Finally
            dsFileContents.Dispose()
            FileContent = Nothing
            FileDownload.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Asks ABSOLUTENAMEPATH for the path of the first 10 characters of the ID in the given state,
    ''' "N" by default. Any failure, including an ID shorter than 10 characters, is logged and
    ''' returns the text "FALSE&gt;FALSE", which callers must check for.
    ''' </summary>
    Public Function GetPath(ByVal filefolderid As String, Optional ByVal stateDelete As String = "N") As String
        Dim ColumnName As ArrayList
        Dim ColumnValue As ArrayList
        Dim Param As ArrayList
        Dim strAbsolutePath As String = ""
        Dim OutValue As ArrayList
        Dim DTYPE As ArrayList
        Dim DSIZE As ArrayList
        Try
            ColumnName = New ArrayList
            ColumnValue = New ArrayList
            Param = New ArrayList
            OutValue = New ArrayList
            DTYPE = New ArrayList
            DSIZE = New ArrayList
            ColumnName.Add("ID")
            ColumnValue.Add(filefolderid.Substring(0, 10))
            Param.Add(1)
            DTYPE.Add(SqlDbType.Char)
            DSIZE.Add(10)

            ColumnName.Add("STATE")
            ColumnValue.Add(stateDelete)
            Param.Add(1)
            DTYPE.Add(SqlDbType.Char)
            DSIZE.Add(1)

            strAbsolutePath = CStr(objDBAlert.storeProcedureScalar("DBO.[ABSOLUTENAMEPATH]", ColumnName, ColumnValue, Param, OutValue, DTYPE, DSIZE))

            Return strAbsolutePath
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
            Return "FALSE>FALSE"
        Finally
            ' The helper's sqlcmd is disposed after every call, whether it succeeded or failed.
            objDBAlert.sqlcmd.Dispose()
            ColumnName = Nothing
            ColumnValue = Nothing
        End Try
    End Function

#Region "Destructor"
    ' IDisposable
    Private disposedValue As Boolean ' To detect redundant calls
    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Releases objDBAlert and the service controllers on the first call only; later calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                objDBAlert.Dispose()
                objDBAlert = Nothing
                ' The controllers stay Nothing until a service check has run, hence the checks
                ' before disposing them.
                If docsOCR IsNot Nothing Then docsOCR.Dispose()
                If docsFileServer IsNot Nothing Then docsFileServer.Dispose()
            End If
        End If

        Me.disposedValue = True
    End Sub
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
