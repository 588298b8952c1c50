Imports System.Data.SqlClient
Imports DBOperation
Imports Microsoft.Win32.TaskScheduler

Partial Public NotInheritable Class SqlServerFixture
    Public Shared Root As String = Path.Combine(Path.GetTempPath(), "h052-" & Guid.NewGuid.ToString("N"))
    ' The project's mail servers (scripts/mailservers.sh) on free ports.
    Public Shared ReadOnly Mail As New MailServers

    ' Mail settings as 014's E-mail Setup tab stores them; a profile with a date index, a folder and its documents.
    ' The task of each job (as 014's E-mail Jobs tab registers it, with a daily trigger) is made by Job.
    Private Sub Seed(ByVal c As SqlConnection)
        RunScript(c, "DEFAULTEFORMS.sql")
        For Each t As String() In {({"SMTPHOST", "127.0.0.1"}), ({"SMTPPORTNO", CStr(Mail.SmtpPort)}), ({"ENABLEDSSL", "False"}), ({"SENDEREMAIL", "dms@corp.example"})}
            Exec(c, "UPDATE SERVERSETTINGS SET TAGVAL=@p1 WHERE TAGNAME=@p0", t)
        Next
        Exec(c, "INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0001','Contracts')")
        Exec(c, "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PP0001','Expiry','DATE')")
        Exec(c, "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,SEQUENCE) VALUES ('PR0001','PP0001',1)")
        Exec(c, "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER) VALUES ('FD00000001','Legal','0')")
        ' FL1 expires in 3 days, FL2 tomorrow, FL3 in 5 days.
        For Each f As Object() In {New Object() {"FL00000001", "deal.txt", 3}, New Object() {"FL00000002", "lease.txt", 1}, New Object() {"FL00000003", "loan.txt", 5}}
            Exec(c, "INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,PROFID,DOCUMENT) VALUES (@p0,@p1,'FD00000001','PR0001',@p2)", f(0), f(1), Text.Encoding.ASCII.GetBytes("text of " & CStr(f(1))))
            Exec(c, "INSERT INTO FILEPROPERTIES (FILEID,PROPERTYID,PROPERTYVALUE) VALUES (@p0,'PP0001',@p1)", f(0), Date.Today.AddDays(CInt(f(2))).ToString("yyyy-MM-dd"))
        Next
    End Sub

    Private Sub Started()
        Environment.SetEnvironmentVariable("TASKSCHEDULER_STANDIN_DIR", Path.Combine(Root, "tasks"))
        ' The server's settings as setup stores them (the password encrypted).
        For Each v As String() In {({"SQLInstanceName", "127.0.0.1," & Port}), ({"DBName", "DVSB"}), ({"DVSBSa", GalbeRio.ModMain.EncryptString("x", "1m22vvv5")})}
            SetRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Melranex\DVSB\Server", v(0), v(1))
        Next
    End Sub

    Private Sub Stopping()
        Mail.Dispose()
    End Sub
End Class

<Collection("db")>
Public Class EmailJobRunTests
    ' A job as 034's wizard saves it: documents of Legal whose Expiry is exactly (QUALIFYEXACT) or up to 3 days
    ' ahead (before, in days), one mail per file with the file itself attached, or one consolidated mail listing them (its body as the
    ' wizard's editor stores it, HTML-encoded).
    Private Shared Sub Job(ByVal id As Integer, ByVal exact As Boolean, ByVal consolidated As Boolean, ByVal lastRun As Object, Optional ByVal monthly As Boolean = False)
        Using c As New SqlConnection(SqlServerFixture.ConnectionString)
            c.Open()
            SqlServerFixture.Exec(c, "INSERT INTO EMAILJOBCONFIGURATION (JOBID,JOBNAME,FOLDERLIST,APPLYTO,RULEFORPROFILE,RULEFORINDEX,SENDEMAILDURATION,SENDEMAILTIME,SENDEMAILINTERVAL,QUALIFYEXACT,ISCONSOLIDATEEMAIL,LASTRUNDATE,FROMEMAIL,EMAILTO,SUBJECT,EMAILBODY) " &
                "VALUES (@p0,@p1,'FD00000001',0,'PR0001','PP0001',0,3,@p6,@p2,@p3,@p4,'dms@corp.example','legal@corp.example','Expiry of <<File Folder Name>>',@p5)",
                id, "Expiry" & id, exact, consolidated, If(lastRun, DBNull.Value), "Due:&lt; RepeatText &gt; &lt;&lt;File Folder Name&gt;&gt;;&lt; /RepeatText &gt;", If(monthly, 1, 0))
            SqlServerFixture.Exec(c, "INSERT INTO EMAILJOBATTACHMENTS (JOBID,ATTACHMENTID,ATTACHMENTNAMEPATH) VALUES (@p0,'DYNAMICFILEFOLDERID','DYNAMICFILEFOLDERID')", id)
        End Using
        Using ts As New TaskService
            Dim td As TaskDefinition = ts.NewTask()
            td.Principal.UserId = "SYSTEM"
            td.Principal.LogonType = TaskLogonType.S4U
            td.Principal.RunLevel = TaskRunLevel.Highest
            td.Triggers.Add(If(monthly, CType(New MonthlyTrigger(), Trigger), New DailyTrigger(1)))
            td.Actions.Add(New ExecAction("dvAutoEml.exe", CStr(id), Nothing))
            ts.RootFolder.RegisterTaskDefinition("Melranex Email Job - Expiry" & id, td, TaskCreation.CreateOrUpdate, Nothing, Nothing, TaskLogonType.InteractiveToken)
        End Using
    End Sub

    ' dvAutoEml.exe <JobId>, as the job's task runs it.
    Private Shared Sub Run(ByVal id As Integer)
        Global.EmailJobConfig.EmailJobConfig.Main_Module.main({CStr(id)})
    End Sub

    ' The mails the SMTP server received during the run of job id.
    Private Shared Function RunAndReceive(ByVal id As Integer) As String()
        Dim before As String() = SqlServerFixture.Mail.Received()
        Run(id)
        Return SqlServerFixture.Mail.Received().Except(before).ToArray()
    End Function

    ' A job id with no row (the job deleted, its task left): loading it fails instead of handing back a partly filled job.
    <Fact>
    Public Sub LoadingAJobWithNoRowFails()
        obveFen.MainModule.objDB = New clsSQLDBOperation(SqlServerFixture.ConnectionString)
        Using New Boxes
            Assert.ThrowsAny(Of Exception)(Sub() Call New obveFen.EmailJobConfig.EmailJobConfig().GetDetails(9474001))
        End Using
    End Sub

    <Fact>
    Public Sub RunSendsTheDueFileWithItselfAttachedAndLogsIt()
        Job(1, True, False, Nothing)
        Dim sent As String() = RunAndReceive(1)
        Assert.Single(sent)
        ' <<File Folder Name>> is the document's name path.
        Assert.Contains("Subject: Expiry of Legal\deal.txt", sent(0))
        Assert.Contains("Content-Disposition: attachment; filename=deal.txt", sent(0))
        Assert.Contains("text of deal.txt", sent(0))
        Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM SENTEMAILLOGTABLE WHERE JOBID=1 AND STATUS=1 AND SUBJECT='Expiry of Legal\deal.txt'")))
        Assert.False(IsDBNull(SqlServerFixture.Scalar("SELECT LASTRUNDATE FROM EMAILJOBCONFIGURATION WHERE JOBID=1")))
    End Sub

    <Fact>
    Public Sub MissedSlotsAndUpToRuleGoIntoOneConsolidatedMail()
        ' Last run three days ago: the slots of the two days between are caught up (exact rule, FL2 tomorrow is the
        ' slot of two days ago + 3), then today's slot; FL3 (in 5 days) is in none.
        Job(2, True, True, Date.Today.AddDays(-3))
        Dim sent As String() = RunAndReceive(2)
        Assert.Equal(2, sent.Length)
        Assert.Single(sent, Function(m) m.Contains("lease.txt") AndAlso Not m.Contains("deal.txt"))
        Assert.Single(sent, Function(m) m.Contains("deal.txt") AndAlso Not m.Contains("lease.txt"))
        Assert.DoesNotContain(sent, Function(m) m.Contains("loan.txt"))
        ' Up to 3 days ahead: FL1 and FL2 in one mail, FL3 not.
        Job(3, False, True, Nothing)
        sent = RunAndReceive(3)
        Assert.Single(sent)
        Assert.Contains("deal.txt", sent(0))
        Assert.Contains("lease.txt", sent(0))
        Assert.DoesNotContain("loan.txt", sent(0))
    End Sub

    <Fact>
    Public Sub WeeklyRuleOfAMonthlyTaskCatchesUpItsMonthlySlot()
        ' Weeks (3 ahead, exactly) with a monthly task, last run 9 weeks ago: one month was missed, its slot 30 days
        ' after the last run; FL4's Expiry lies 3 weeks after that slot.
        Using c As New SqlConnection(SqlServerFixture.ConnectionString)
            c.Open()
            SqlServerFixture.Exec(c, "INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,PROFID,DOCUMENT) VALUES ('FL00000004','renewal.txt','FD00000001','PR0001',@p0)", Text.Encoding.ASCII.GetBytes("text of renewal.txt"))
            SqlServerFixture.Exec(c, "INSERT INTO FILEPROPERTIES (FILEID,PROPERTYID,PROPERTYVALUE) VALUES ('FL00000004','PP0001',@p0)", Date.Today.AddDays(-63 + 30 + 21).ToString("yyyy-MM-dd"))
        End Using
        Job(4, True, False, Date.Today.AddDays(-63), True)
        Dim sent As String() = RunAndReceive(4)
        Assert.Single(sent)
        Assert.Contains("Subject: Expiry of Legal\renewal.txt", sent(0))
    End Sub
End Class
