Imports System.Data.SqlClient
Imports EmailAlertService

Partial Public NotInheritable Class SqlServerFixture
    Public Shared Mail As MailServers

    Private Sub Seed(ByVal c As SqlConnection)
        RunScript(c, "DEFAULTEFORMS.sql")
        Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME,FULLNAME,DELFLAG,ACTIVE,EMAIL) VALUES ('UR0101','jane','Jane Doe','1',1,'jane@corp.example')")
    End Sub

    Private Sub Started()
        Mail = New MailServers
        For Each t As String() In {({"SMTPHOST", "127.0.0.1"}), ({"SMTPPORTNO", CStr(Mail.SmtpPort)}), ({"SENDEREMAIL", "dms@corp.example"}),
                                    ({"SENDERNAME", "DMS"}), ({"EMAILTO", "admin@corp.example"}), ({"ENABLEEMAILALERT", "True"})}
            Scalar("UPDATE SERVERSETTINGS SET TAGVAL=@p1 WHERE TAGNAME=@p0", t(0), t(1))
        Next
        ' The service module (Friend) gets the connection OnStart builds from the registry.
        GetType(Email).Assembly.GetType("EmailAlertService.mainMod").GetField("connectionString").SetValue(Nothing, ConnectionString)
        JalraVex.mainmodule.ConnectionString = ConnectionString
    End Sub

    Private Sub Stopping()
        Mail.Dispose()
    End Sub
End Class

''' <summary>The alert service's timer jobs, one pass each, as its timers call them.</summary>
<Collection("db")>
Public Class EmailAlertServiceTests
    Private Shared Function ArrivedWith(ByVal text As String) As Boolean
        Dim deadline As Date = Now.AddSeconds(5)
        Do
            If SqlServerFixture.Mail.Received().Any(Function(m) m.Contains(text)) Then Return True
            Threading.Thread.Sleep(100)
        Loop While Now < deadline
        Return False
    End Function

    <Fact>
    Public Sub QueuedAlertIsSentAndMarkedDone()
        SqlServerFixture.Scalar("INSERT INTO EMAILALERTQUEUE (EMAILFROM,EMAILTO,EMAILSUBJECT,EMAILBODY,SENDSTATUS) VALUES ('Backup' + NCHAR(9824) + 'backup@corp.example','ops@corp.example','Nightly backup','<b>done</b>','PENDING')")
        Using alert As New EmailAlert
            alert.tmrEmail_TimerCallBack()
        End Using
        Assert.True(ArrivedWith("Subject: Nightly backup"))
        Assert.Contains("backup@corp.example", SqlServerFixture.Mail.Received().First(Function(m) m.Contains("Nightly backup")))
        Assert.Equal("DONE", SqlServerFixture.Scalar("SELECT SENDSTATUS FROM EMAILALERTQUEUE WHERE EMAILSUBJECT='Nightly backup'"))
    End Sub

    <Fact>
    Public Sub DueAlertDigestListsItsEventsOnce()
        SqlServerFixture.Scalar("INSERT INTO EMAILALERTFREQUENCY (EMAILALERTID,EMAILALERTNAME,USERID,FREQUENCYTYPE,FREQUENCYDAY,DUEDATE,SENDSTATUS) VALUES ('EA00000001','Contracts','UR0101','DayInterval',1,@p0,'PENDING')", Now.AddMinutes(-1))
        SqlServerFixture.Scalar("INSERT INTO EMAILALERTEVENTS (EMAILALERTID,FILEPATH,USERNAME,EVENT) VALUES ('EA00000001','\Repository\Contracts\lease.pdf','admin','Checked in')")
        Using alert As New EmailAlert
            alert.tmrEmail_TimerCallBack()
        End Using
        Assert.True(ArrivedWith("lease.pdf"))
        Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM EMAILALERTEVENTS")))
        Assert.True(CDate(SqlServerFixture.Scalar("SELECT DUEDATE FROM EMAILALERTFREQUENCY WHERE EMAILALERTID='EA00000001'")) > Now)
    End Sub

    <Fact>
    Public Sub ImmediateQueueSendsUnderTheSendersName()
        SqlServerFixture.Scalar("INSERT INTO EMAILQUEUEIMMEDIATE (EMAILFROM,EMAILTO,EMAILSUBJECT,EMAILBODY) VALUES ('Jane Doe' + NCHAR(9824) + 'jane@corp.example','bob@corp.example','Please sign','now')")
        Using q As New EmailQueueImmediate
            q.tmrEmailQueueImmediate_TimerCallBack()
        End Using
        Assert.True(ArrivedWith("Subject: Please sign"))
        Assert.Contains("Jane Doe", SqlServerFixture.Mail.Received().First(Function(m) m.Contains("Please sign")))
        Assert.Equal("DONE", SqlServerFixture.Scalar("SELECT SENDSTATUS FROM EMAILQUEUEIMMEDIATE WHERE EMAILSUBJECT='Please sign'"))
    End Sub

    <Fact>
    Public Sub ExpiredSharedSpaceIsDeletedAfterADay()
        SqlServerFixture.Scalar("INSERT INTO SHARED_SPACE (SHAREDSPACEID,FILEFOLDERID,SHAREDWITH,SHAREDBY,EXPIRYDATE) VALUES ('SS00000091','FL00000001','UR0101','UR0001',@p0)", Today.AddDays(-3))
        SqlServerFixture.Scalar("INSERT INTO SHARED_SPACE (SHAREDSPACEID,FILEFOLDERID,SHAREDWITH,SHAREDBY,EXPIRYDATE) VALUES ('SS00000092','FL00000002','UR0101','UR0001',@p0)", Today)
        Using s As New EmailSharedSpace
            s.tmrDeletingExpiredSharedSpace_TimerCallBack()
        End Using
        Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM SHARED_SPACE WHERE SHAREDSPACEID='SS00000091'")))
        Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM SHARED_SPACE WHERE SHAREDSPACEID='SS00000092'")))
    End Sub

    <Fact>
    Public Sub AlertsSwitchedOffLeaveTheQueuePending()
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
End Class
