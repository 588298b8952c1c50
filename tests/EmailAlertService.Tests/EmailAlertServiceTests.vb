' Runs each timer job of the e-mail alert service once against a seeded SQL Server database and a
' local mail server, then checks the mail that arrived and what the tables hold afterwards. The
' fixture's partial class seeds three users, points the server settings at the local SMTP port,
' and hands the connection string to the service's module by reflection. Each test inserts its own
' rows and calls one timer callback directly on a new instance inside Using. It then polls the
' received mail through ArrivedWith. Tests that change shared settings or rows restore them in
' Finally, because every test in the "db" collection uses the same database.
Imports System.Data.SqlClient
Imports EmailAlertService

Partial Public NotInheritable Class SqlServerFixture
    ''' <summary>
    ''' Shared so the test class can read the messages the local server received; created in Started
    ''' and disposed in Stopping.
    ''' </summary>
    Public Shared Mail As MailServers

    ''' <summary>
    ''' After the default forms script, adds three active users. UR0101 has a full name and no
    ''' TASKEMAILALERT value, UR0102 has 'TT' and UR0103 has 'FT'.
    ''' </summary>
    Private Sub Seed(ByVal c As SqlConnection)
        RunScript(c, "DEFAULTEFORMS.sql")
        Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME,FULLNAME,DELFLAG,ACTIVE,EMAIL) VALUES ('UR0101','jane','Jane Doe','1',1,'jane@corp.example')")
        ' UR0103's 'FT' is what DueTaskReminderIsMailedToOwnerAndAssigneeOnce relies on: its due
        ' task must stay unsent, while tasks of UR0101 and UR0102 are mailed.
        Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME,DELFLAG,ACTIVE,EMAIL,TASKEMAILALERT) VALUES ('UR0102','bob','1',1,'bob@corp.example','TT'),('UR0103','ann','1',1,'ann@corp.example','FT')")
    End Sub

    ''' <summary>
    ''' Points the SERVERSETTINGS rows the service reads for mail at the local server: the host, the
    ''' port MailServers listens on, sender, recipient, the alert switch turned on and an encrypted
    ''' password.
    ''' </summary>
    Private Sub Started()
        Mail = New MailServers
        ' Each pair is a tag name then its value. The UPDATE only changes rows that already exist,
        ' so a tag missing from SERVERSETTINGS is left unset without an error.
        For Each t As String() In {({"SMTPHOST", "127.0.0.1"}), ({"SMTPPORTNO", CStr(Mail.SmtpPort)}), ({"SENDEREMAIL", "dms@corp.example"}),
                                    ({"SENDERNAME", "DMS"}), ({"EMAILTO", "admin@corp.example"}), ({"ENABLEEMAILALERT", "True"}),
                                    ({"SMTPPWD", GalbeRio.ModMain.EncryptString("", "1m22vvv5")})}
            Scalar("UPDATE SERVERSETTINGS SET TAGVAL=@p1 WHERE TAGNAME=@p0", t(0), t(1))
        Next
        ' The service module (Friend) gets the connection OnStart builds from the registry.
        GetType(Email).Assembly.GetType("EmailAlertService.mainMod").GetField("connectionString").SetValue(Nothing, ConnectionString)
        ' The other module's shared ConnectionString is set to the same database, so code reached
        ' through it queries the fixture's server as well.
        JalraVex.mainmodule.ConnectionString = ConnectionString
    End Sub

    Private Sub Stopping()
        Mail.Dispose()
    End Sub
End Class

''' <summary>The alert service's timer jobs, one pass each, as its timers call them.</summary>
<Collection("db")>
Public Class EmailAlertServiceTests
    ''' <summary>
    ''' Kept for SetRegistry, which is called on the instance; Scalar and Mail are shared and used
    ''' directly.
    ''' </summary>
    Private ReadOnly fixture As SqlServerFixture

    Public Sub New(ByVal fixture As SqlServerFixture)
        Me.fixture = fixture
    End Sub

    ''' <summary>
    ''' Reads a string from the service assembly's own resource set. Assertions therefore compare
    ''' against the text the service uses under the current UI culture, not against a literal.
    ''' </summary>
    Private Shared Function Res(ByVal name As String) As String
        Return New Resources.ResourceManager("EmailAlertService.Resources", GetType(Email).Assembly).GetString(name)
    End Function
    ''' <summary>
    ''' Checks first and then sleeps 100 ms, up to 30 seconds, until any received message contains
    ''' the text. A mail already there returns True at once, and a timeout returns False so
    ''' Assert.True fails instead of hanging.
    ''' </summary>
    Private Shared Function ArrivedWith(ByVal text As String) As Boolean
        Dim deadline As Date = Now.AddSeconds(30)
        Do
            If SqlServerFixture.Mail.Received().Any(Function(m) m.Contains(text)) Then Return True
            Threading.Thread.Sleep(100)
        Loop While Now < deadline
        Return False
    End Function

    ' The service's start as mono-service calls it (settings in the registry as setup stores them): its immediate
    ' queue sends a waiting mail within seconds. Its timers are stopped at the end.
    <Fact>
    Public Sub ServiceStartSendsTheImmediateQueue()
        ' Writes the values OnStart reads from the registry: the server as "host,port", the
        ' database name, the culture and the encrypted password.
        For Each v As String() In {({"SQLInstanceName", "127.0.0.1," & SqlServerFixture.Port}), ({"DBName", "DVSB"}), ({"LNCULTURE", "en-US"}),
                                   ({"DVSBSa", GalbeRio.ModMain.EncryptString("x", "1m22vvv5")})}
            fixture.SetRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Melranex\DVSB\Server", v(0), v(1))
        Next
        ' Queued before the start, so the immediate queue has a row waiting on its first pass.
        SqlServerFixture.Scalar("INSERT INTO EMAILQUEUEIMMEDIATE (EMAILFROM,EMAILTO,EMAILSUBJECT,EMAILBODY) VALUES ('dms@corp.example','bob@corp.example','From the start','x')")
        Dim service As New Email
        ' OnStart is a Protected override of ServiceBase, so it is reached by reflection with
        ' non-public instance binding.
        Dim f As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Try
            ' An empty string array stands for a start with no arguments.
            GetType(Email).GetMethod("OnStart", f).Invoke(service, New Object() {New String() {}})
            Assert.True(ArrivedWith("Subject: From the start"))
        Finally
            ' The start's threads have made their timers; they are ended, then a callback under way (its flag False while
            ' it runs) is waited for.
            For Each t As Reflection.FieldInfo In GetType(Email).GetFields(f).Where(Function(x) x.FieldType Is GetType(Threading.Thread))
                ' Joins every Thread field first, so each thread the start launched has finished
                ' making its timer before the timers are collected. A field still Nothing is
                ' skipped by the null-conditional call.
                CType(t.GetValue(service), Threading.Thread)?.Join()
            Next
            ' Collects the instance's Timer fields plus the module's shared timerIndex, drops
            ' those that are Nothing and disposes each, so no new callback is scheduled after the
            ' test.
            For Each t As Threading.Timer In GetType(Email).GetFields(f).Where(Function(x) x.FieldType Is GetType(Threading.Timer)).Select(Function(x) CType(x.GetValue(service), Threading.Timer)).
                    Concat({CType(GetType(Email).Assembly.GetType("EmailAlertService.mainMod").GetField("timerIndex").GetValue(Nothing), Threading.Timer)}).Where(Function(x) x IsNot Nothing)
                t.Dispose()
            Next
            ' Each flag is polled every 50 ms for up to 60 seconds. A flag still False at the
            ' deadline is left as it is, and the test ends anyway.
            For Each name As String In {"blnReadEmailInQueue", "blnCheckdownService", "blnemailqueueimmediate"}
                Dim flag As Reflection.FieldInfo = GetType(Email).GetField(name, f), deadline As Date = Now.AddSeconds(60)
                Do While Not CBool(flag.GetValue(service)) AndAlso Now < deadline
                    Threading.Thread.Sleep(50)
                Loop
            Next
        End Try
    End Sub

    <Fact>
    Public Sub QueuedAlertIsSentAndMarkedDone()
        ' The sender field is a display name and an address joined by the NCHAR(9824) character.
        ' The assertion below expects the address part in the sent mail.
        SqlServerFixture.Scalar("INSERT INTO EMAILALERTQUEUE (EMAILFROM,EMAILTO,EMAILSUBJECT,EMAILBODY,SENDSTATUS) VALUES ('Backup' + NCHAR(9824) + 'backup@corp.example','ops@corp.example','Nightly backup','<b>done</b>','PENDING')")
        Using alert As New EmailAlert
            ' One pass of the callback, called directly rather than by its timer.
            alert.tmrEmail_TimerCallBack()
        End Using
        Assert.True(ArrivedWith("Subject: Nightly backup"))
        Assert.Contains("backup@corp.example", SqlServerFixture.Mail.Received().First(Function(m) m.Contains("Nightly backup")))
        ' A sent row moves from PENDING to DONE.
        Assert.Equal("DONE", SqlServerFixture.Scalar("SELECT SENDSTATUS FROM EMAILALERTQUEUE WHERE EMAILSUBJECT='Nightly backup'"))
    End Sub

    ' A document's E-mail from the web client's row menu, as its page queues it (ADDEMAILALERTQUEUE with the file's id):
    ' the mail goes out with the document attached.
    <Fact>
    Public Sub QueuedMailCarriesTheDocumentItNames()
        ' FILESIZE 13 equals the byte count of "the offer 123" in ASCII, the text the assertion
        ' below looks for in the attachment.
        SqlServerFixture.Scalar("INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,FILEDELETEFLAG,FILESIZE,DOCUMENT) VALUES ('FL00000081','offer.txt','FD00000001','N',13,@p0)", Text.Encoding.ASCII.GetBytes("the offer 123"))
        ' The alert id is the first 20 characters of a new GUID's string form, so each run queues
        ' under a fresh id. ATTACHFILEID names the CONTAINER row inserted above.
        SqlServerFixture.Scalar("EXEC ADDEMAILALERTQUEUE @EMAILALERTID=@p0, @EMAILFROM='jane@corp.example', @EMAILTO='boss@corp.test', @EMAILCC=NULL, @EMAILBCC=NULL, " &
            "@EMAILSUBJECT='The offer', @EMAILBODY='see attached', @ATTACHFILEID='FL00000081'", Guid.NewGuid.ToString.Substring(0, 20))
        Using alert As New EmailAlert
            alert.tmrEmail_TimerCallBack()
        End Using
        Assert.True(ArrivedWith("Subject: The offer"))
        Dim mail As String = SqlServerFixture.Mail.Received().First(Function(m) m.Contains("Subject: The offer"))
        ' Only the start of the file name in the Content-Disposition header is matched.
        Assert.Contains("Content-Disposition: attachment; filename=offer", mail)
        Assert.Contains("the offer 123", mail)
    End Sub

    <Fact>
    Public Sub DueAlertDigestListsItsEventsOnce()
        ' DUEDATE one minute in the past makes this alert due on the pass below.
        SqlServerFixture.Scalar("INSERT INTO EMAILALERTFREQUENCY (EMAILALERTID,EMAILALERTNAME,USERID,FREQUENCYTYPE,FREQUENCYDAY,DUEDATE,SENDSTATUS) VALUES ('EA00000001','Contracts','UR0101','DayInterval',1,@p0,'PENDING')", Now.AddMinutes(-1))
        SqlServerFixture.Scalar("INSERT INTO EMAILALERTEVENTS (EMAILALERTID,FILEPATH,USERNAME,EVENT) VALUES ('EA00000001','\Repository\Contracts\lease.pdf','admin','Checked in')")
        Using alert As New EmailAlert
            alert.tmrEmail_TimerCallBack()
        End Using
        Assert.True(ArrivedWith("lease.pdf"))
        ' After the digest is sent, the alert's events are deleted and its due date is moved past
        ' now. A later pass therefore finds nothing due to resend.
        Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM EMAILALERTEVENTS")))
        Assert.True(CDate(SqlServerFixture.Scalar("SELECT DUEDATE FROM EMAILALERTFREQUENCY WHERE EMAILALERTID='EA00000001'")) > Now)
    End Sub

    ' A folder made with Jane's alert on check-ins (NEWFOLDER, as NewCabinet passes it): a check-in of a document in it
    ' (ADDAUDITEVENT, as the pages record it) reaches her in the next digest; a check-out, whose flag is off, does not.
    <Fact>
    Public Sub AnEventOnAnAlertedFolderIsMailedInItsDigest()
        ' NEWFOLDER hands back the new folder id through an OUTPUT parameter, and the trailing
        ' SELECT @F makes it the scalar result. Only one character of ALERTVALUE is set.
        Dim folder As String = CStr(SqlServerFixture.Scalar("DECLARE @F CHAR(10) EXEC NEWFOLDER @UID='UR0101', @FNAME=N'Deeds', @FOLDERID=@F OUTPUT, @ALERTFLAG=1, " &
            "@ALERTNAME=N'Deeds watch', @USEREMAIL=N'jane@corp.example', @ALERTVALUE='00000001000000000000000000000', @FREQTYPE='Daily', @FREQDAY='', @FREQTIME='09:00' SELECT @F"))
        ' The alert id is looked up here so Finally can switch the alert off again.
        Dim alertId As String = CStr(SqlServerFixture.Scalar("SELECT EMAILALERTID FROM EMAILALERTSETTINGS WHERE FILEFOLDERID=@p0", folder))
        Try
            SqlServerFixture.Scalar("INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,FILEDELETEFLAG) VALUES ('FL00000091','deed.pdf',@p0,'N')", folder)
            ' Two audit events on the file by UR0102, with event codes 9 and 8; the assertions
            ' expect only the check-in to appear in the digest.
            SqlServerFixture.Scalar("EXEC ADDAUDITEVENT 'FL00000091','UR0102',9,2,NULL,0 EXEC ADDAUDITEVENT 'FL00000091','UR0102',8,2,'signed copy',0")
            Using alert As New EmailAlert
                alert.tmrEmail_TimerCallBack()
            End Using
            Assert.True(ArrivedWith("deed.pdf"))
            Dim mail As String = SqlServerFixture.Mail.Received().First(Function(m) m.Contains("deed.pdf"))
            Assert.Contains("jane@corp.example", mail)
            Assert.Contains("Checked in", mail)
            Assert.DoesNotContain("Checked out", mail)
        Finally
            ' Passing the folder id with a trailing comma and an empty ALERTVALUE clears the
            ' alert, so later tests' passes send nothing for this folder.
            SqlServerFixture.Scalar("EXEC UPDATE_FOLDER_FILE_DRAWER @FFCOLLECTION=@p0, @EMAILALERTID=@p1, @ALERTVALUE=''", folder & ",", alertId)
        End Try
    End Sub

    ' A cabinet made in the web client by a user without an address of his own, its alert saved with "All" ticked to the
    ' address typed on the Alerts tab (NEWFOLDER as NewCabinet passes it): an upload and a delete in it reach that address.
    <Fact>
    Public Sub ACabinetAlertOnAllEventsMailsItsUploadAndDeleteToTheAlertsAddress()
        ' Made by UR0102 with a separate address typed for the alert; every ALERTVALUE character
        ' after the first is set.
        Dim folder As String = CStr(SqlServerFixture.Scalar("DECLARE @F CHAR(10) EXEC NEWFOLDER @UID='UR0102', @FNAME=N'Leases', @FOLDERID=@F OUTPUT, @ALERTFLAG=1, " &
            "@ALERTNAME=N'Leases watch', @USEREMAIL=N'owner@corp.test', @ALERTVALUE='01111111111111111111111111111', @FREQTYPE='Daily', @FREQDAY='', @FREQTIME='' SELECT @F"))
        Dim alertId As String = CStr(SqlServerFixture.Scalar("SELECT EMAILALERTID FROM EMAILALERTSETTINGS WHERE FILEFOLDERID=@p0", folder))
        ' The user's own address is removed after the folder exists, so the mail can only reach
        ' the address stored with the alert. Finally puts the address back.
        SqlServerFixture.Scalar("UPDATE USERMASTER SET EMAIL=NULL WHERE USERID='UR0102'")
        Try
            SqlServerFixture.Scalar("INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,FILEDELETEFLAG) VALUES ('FL00000092','lease-7.pdf',@p0,'N')", folder)
            ' Audit events 3 and 15 on the new file; the mail is expected to list them as Imported
            ' and Deleted.
            SqlServerFixture.Scalar("EXEC ADDAUDITEVENT 'FL00000092','UR0102',3,2,NULL,0 EXEC ADDAUDITEVENT 'FL00000092','UR0102',15,2,NULL,0")
            Using alert As New EmailAlert
                alert.tmrEmail_TimerCallBack()
            End Using
            Assert.True(ArrivedWith("lease-7.pdf"))
            Dim mail As String = SqlServerFixture.Mail.Received().First(Function(m) m.Contains("lease-7.pdf"))
            ' Matching the To header shows the alert's address was used as the recipient.
            Assert.Contains("To: owner@corp.test", mail)
            Assert.Contains("Imported", mail)
            Assert.Contains("Deleted", mail)
        Finally
            SqlServerFixture.Scalar("UPDATE USERMASTER SET EMAIL='bob@corp.example' WHERE USERID='UR0102'")
            SqlServerFixture.Scalar("EXEC UPDATE_FOLDER_FILE_DRAWER @FFCOLLECTION=@p0, @EMAILALERTID=@p1, @ALERTVALUE=''", folder & ",", alertId)
        End Try
    End Sub

    <Fact>
    Public Sub ImmediateQueueSendsUnderTheSendersName()
        ' Same name-and-address form as the alert queue: the display name is expected in the sent
        ' mail.
        SqlServerFixture.Scalar("INSERT INTO EMAILQUEUEIMMEDIATE (EMAILFROM,EMAILTO,EMAILSUBJECT,EMAILBODY) VALUES ('Jane Doe' + NCHAR(9824) + 'jane@corp.example','bob@corp.example','Please sign','now')")
        Using q As New EmailQueueImmediate
            ' The immediate queue has its own class and callback, separate from EmailAlert.
            q.tmrEmailQueueImmediate_TimerCallBack()
        End Using
        Assert.True(ArrivedWith("Subject: Please sign"))
        Assert.Contains("Jane Doe", SqlServerFixture.Mail.Received().First(Function(m) m.Contains("Please sign")))
        Assert.Equal("DONE", SqlServerFixture.Scalar("SELECT SENDSTATUS FROM EMAILQUEUEIMMEDIATE WHERE EMAILSUBJECT='Please sign'"))
    End Sub

    <Fact>
    Public Sub ExpiredSharedSpaceIsDeletedAfterADay()
        ' One share expired three days ago and one expires today. Only the first is expected gone,
        ' so a share on its expiry day survives the pass.
        SqlServerFixture.Scalar("INSERT INTO SHARED_SPACE (SHAREDSPACEID,FILEFOLDERID,SHAREDWITH,SHAREDBY,EXPIRYDATE) VALUES ('SS00000091','FL00000001','UR0101','UR0001',@p0)", Today.AddDays(-3))
        SqlServerFixture.Scalar("INSERT INTO SHARED_SPACE (SHAREDSPACEID,FILEFOLDERID,SHAREDWITH,SHAREDBY,EXPIRYDATE) VALUES ('SS00000092','FL00000002','UR0101','UR0001',@p0)", Today)
        Using s As New EmailSharedSpace
            s.tmrDeletingExpiredSharedSpace_TimerCallBack()
        End Using
        Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM SHARED_SPACE WHERE SHAREDSPACEID='SS00000091'")))
        Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM SHARED_SPACE WHERE SHAREDSPACEID='SS00000092'")))
    End Sub

    <Fact>
    Public Sub StoppedOcrServiceIsMailedOnce()
        ' OnStart's state: the database ping's connection, the registry's alert switch; no OCR licence keys.
        Dim m As Type = GetType(Email).Assembly.GetType("EmailAlertService.mainMod")
        ' Sets by hand the module state OnStart would set: the connection used for the database
        ' check, and the OCR service flag turned off.
        m.GetField("sqlcon").SetValue(Nothing, New SqlConnection(SqlServerFixture.ConnectionString))
        m.GetField("blnOCRservice").SetValue(Nothing, False)
        ' The registry switch the down-service check reads must be "TRUE" for any notice to be
        ' sent.
        fixture.SetRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Melranex\DVSB\Server", "SendServiceAlert", "TRUE")
        SqlServerFixture.Scalar("UPDATE SERVERSETTINGS SET TAGVAL='True' WHERE TAGNAME='SERVICEDOWN'")
        ' Two passes, but the assertion expects exactly one mail with the OCR body, so the second
        ' pass must not resend the same notice.
        For i As Integer = 1 To 2
            Using alert As New EmailAlert
                alert.ServiceDown_TimerCallBack()
            End Using
        Next
        ' Body and subject both come from the service's resources, so the test follows the
        ' culture's text.
        Dim body As String = Res("DVOCR_Service")
        Assert.True(ArrivedWith(Res("ServiceFail_Subject")))
        Assert.Equal(1, SqlServerFixture.Mail.Received().Count(Function(x) x.Contains(body)))
    End Sub

    <Fact>
    Public Sub AlertsSwitchedOffLeaveTheQueuePending()
        ' With alerts switched off, the pass must leave the row PENDING. Finally switches alerts
        ' back on and deletes the row, so no later pass sends it.
        SqlServerFixture.Scalar("UPDATE SERVERSETTINGS SET TAGVAL='False' WHERE TAGNAME='ENABLEEMAILALERT'")
        Try
            SqlServerFixture.Scalar("INSERT INTO EMAILALERTQUEUE (EMAILFROM,EMAILTO,EMAILSUBJECT,EMAILBODY,SENDSTATUS) VALUES ('dms@corp.example','ops@corp.example','Held back','x','PENDING')")
            Using alert As New EmailAlert
                alert.tmrEmail_TimerCallBack()
            End Using
            Assert.Equal("PENDING", SqlServerFixture.Scalar("SELECT SENDSTATUS FROM EMAILALERTQUEUE WHERE EMAILSUBJECT='Held back'"))
        Finally
            SqlServerFixture.Scalar("UPDATE SERVERSETTINGS SET TAGVAL='True' WHERE TAGNAME='ENABLEEMAILALERT'")
            SqlServerFixture.Scalar("DELETE FROM EMAILALERTQUEUE WHERE EMAILSUBJECT='Held back'")
        End Try
    End Sub

    ' A task's reminder (023's task pages) falls due within the check interval: both owner and assignee of a routed
    ' task are mailed once; a reminder not yet due, and the tasks of an owner who takes no task mails, stay unsent.
    <Fact>
    Public Sub DueTaskReminderIsMailedToOwnerAndAssigneeOnce()
        ' Due one minute ago; it is stored split into a date and an "HH:mm" time, as the reminder
        ' columns hold it.
        Dim due As Date = Now.AddMinutes(-1)
        ' A routed task with UR0101 as owner and UR0102 as assignee, both expected to get one
        ' mail.
        SqlServerFixture.Scalar("INSERT INTO TASKROUTING (TASKID,TASKTITLE,DUEDATE,REMINDERDATE,REMINDERTIME,OWNERID,USERID) VALUES ('TR00000001','Sign the lease',@p0,@p1,@p2,'UR0101','UR0102')",
            Today.AddDays(2), due.Date, due.ToString("HH:mm"))
        ' "Later" has its reminder tomorrow at 09:00, so it is not yet due. "Muted" is due but
        ' owned by UR0103, whose TASKEMAILALERT keeps it unsent.
        SqlServerFixture.Scalar("INSERT INTO TASK (TASKID,TASKTITLE,DUEDATE,REMINDERDATE,REMINDERTIME,OWNERID) VALUES ('TK00000001','Later',@p0,@p1,@p2,'UR0101'),('TK00000002','Muted',@p0,@p3,@p4,'UR0103')",
            Today.AddDays(2), Today.AddDays(1), "09:00", due.Date, due.ToString("HH:mm"))
        ' Two passes with exactly two mails expected: the EMAILALERTFLG set on the first pass must
        ' stop the second from resending.
        For i As Integer = 1 To 2
            Using alert As New EmailAlert
                alert.tmrEmail_TimerCallBack()
            End Using
        Next
        Dim subject As String = Res("TaskReminder") & " - Sign the lease"
        ' Waits for the assignee's mail; the owner's is then checked in the list.
        Assert.True(ArrivedWith("bob@corp.example"))
        Dim mails = SqlServerFixture.Mail.Received().Where(Function(m) m.Contains(subject)).ToList
        Assert.Equal(2, mails.Count)
        Assert.Contains(mails, Function(m) m.Contains("To: jane@corp.example"))
        Assert.True(CBool(SqlServerFixture.Scalar("SELECT EMAILALERTFLG FROM TASKROUTING WHERE TASKID='TR00000001'")))
        ' No row in TASK may be flagged: one is not due and the other's owner takes no task mails.
        Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM TASK WHERE EMAILALERTFLG=1")))
        Assert.DoesNotContain(SqlServerFixture.Mail.Received(), Function(m) m.Contains("Muted") OrElse m.Contains(" - Later"))
    End Sub

    ' Records checked out (023's records pages) with a mail reminder: the user or outside person they are out to is
    ' mailed them in one list, under the soonest due date; a record without a reminder or already back is left out.
    <Fact>
    Public Sub DueCheckedOutRecordsAreListedToTheirHolder()
        ' The folder name is expected as the path prefix of the record in the mail.
        SqlServerFixture.Scalar("INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER) VALUES ('FD00000071','Deeds','0')")
        SqlServerFixture.Scalar("INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID) VALUES ('FL00000071','plot-4.pdf','FD00000071'),('FL00000072','plot-5.pdf','FD00000071'),('FL00000073','plot-6.pdf','FD00000071')")
        SqlServerFixture.Scalar("INSERT INTO RTNCOUSERLIST (COUSERID,COUSERNAME,COUSEREMAIL) VALUES ('CO00000001','Surveyor','survey@land.example')")
        ' Record 71 is due yesterday with a reminder and not returned. Record 72 is due in three
        ' days with no reminder. Record 73 has already been checked in. Only record 71 is expected
        ' in the list.
        SqlServerFixture.Scalar("INSERT INTO RTNCHECKINOUTRECORD (FILEID,CHECKOUTTO,RECORDDUEDATE,CHECKINDATE,EMAILREMINDER) VALUES ('FL00000071','CO00000001',@p0,NULL,1),('FL00000072','CO00000001',@p1,NULL,0),('FL00000073','CO00000001',@p0,@p0,1)",
            Today.AddDays(-1), Today.AddDays(3))
        Using alert As New EmailAlert
            alert.tmrEmail_TimerCallBack()
        End Using
        Assert.True(ArrivedWith("survey@land.example"))
        Dim mail As String = SqlServerFixture.Mail.Received().First(Function(m) m.Contains("survey@land.example"))
        Assert.Contains("Deeds\plot-4.pdf", mail)
        ' The heading is expected to carry the soonest due date in the current culture's short
        ' date form.
        Assert.Contains("Records due on " & Today.AddDays(-1).ToShortDateString, mail)
        Assert.DoesNotContain("plot-5", mail)
        Assert.DoesNotContain("plot-6", mail)
        ' Only the listed record is flagged as mailed; the record without a reminder keeps its
        ' flag False.
        Assert.True(CBool(SqlServerFixture.Scalar("SELECT EMAILALERTFLG FROM RTNCHECKINOUTRECORD WHERE FILEID='FL00000071'")))
        Assert.False(CBool(SqlServerFixture.Scalar("SELECT EMAILALERTFLG FROM RTNCHECKINOUTRECORD WHERE FILEID='FL00000072'")))
    End Sub
End Class
