Imports System.Data.SqlClient
Imports DBOperation
Imports GalbeRio
Imports WF_Email_Service

Partial Public NotInheritable Class SqlServerFixture
    Public Shared Mail As MailServers
    Public Shared ReadOnly Watch As String = Path.Combine(Path.GetTempPath(), "dvsb-watch-" & Guid.NewGuid.ToString("N"))

    Private Sub Seed(ByVal c As SqlConnection)
        Exec(c, "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,SECURITYID,AUDITID) VALUES ('FD00000001','Inbox','SE00000001','AT00000001'),('FD00000002','Archive','SE00000001','AT00000001')")
        Exec(c, "INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0001','Invoice')")
        Exec(c, "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PP0001','Supplier','TEXT')")
        Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME,DELFLAG,ACTIVE,EMAIL,LOGIN,COMPUTERNAME) VALUES ('UR0101','jane','1',1,'jane@corp.example',1,'pc-gone')")
        Exec(c, "INSERT INTO USERLOGMASTER (USERID,USERNAME,HOSTNAME,IPADDRESS,RESULT,USERTYPE) VALUES ('UR0101','jane','pc-gone','10.0.0.9','Success','Client')")
    End Sub

    Private Sub Started()
        Mail = New MailServers
        Directory.CreateDirectory(Watch)
        ' As OnStart sets them: the connection and the mail account of SERVERSETTINGS.
        GetType(WF_Email).Assembly.GetType("WF_Email_Service.mainMod").GetField("connectionString").SetValue(Nothing, ConnectionString)
        SMTPSettings.SMTPHost = "127.0.0.1"
        SMTPSettings.PortNo = CStr(Mail.SmtpPort)
        SMTPSettings.UserName = ""
        SMTPSettings.SenderEmail = "dms@corp.example"
        SMTPSettings.SenderName = "DMS"
        SMTPSettings.MailServerType = 1
    End Sub

    Private Sub Stopping()
        Mail.Dispose()
        Directory.Delete(Watch, True)
    End Sub
End Class

''' <summary>The background-jobs service: one pass of each job class, as its timers run them.</summary>
<Collection("db")>
Public Class WFEmailServiceTests
    Private Shared ReadOnly cs As String = SqlServerFixture.ConnectionString

    Private Shared Function Count(ByVal sql As String, ParamArray values() As Object) As Integer
        Return CInt(SqlServerFixture.Scalar(sql, values))
    End Function

    ''' <summary>A watch folder saved as the Watch Folders tab saves it, importing into FD00000001 with profile PR0001.</summary>
    Private Shared Function AddWatchFolder(ByVal path As String, ByVal filter As Object) As Integer
        Using db As New clsSQLDBOperation(cs)
            db.OpenConnection()
            db.storeProcedureNonQuery("NEWWATCHFOLDER", New ArrayList From {"FNAME", "FPATH", "LOC_OR_GLOBAL", "CHECKMINUTES", "DELETEFROMSOURCE", "LOCATION", "PROFILEID", "PROPERTYID", "PROPERTYVALUE", "FILTEREXTENSION"},
                New ArrayList From {"Scans", path, True, 5, True, "FD00000001", "PR0001", "PP0001♠", "ACME♠", filter})
        End Using
        Return Count("SELECT MAX(WFID) FROM WATCHFOLDER")
    End Function

    <Fact>
    Public Sub WatchFolderImportsANewFileWithItsProfileAndIndex()
        Dim dir As String = Path.Combine(SqlServerFixture.Watch, "a")
        Directory.CreateDirectory(dir)
        AddWatchFolder(dir, DBNull.Value)
        File.WriteAllText(Path.Combine(dir, "scan1.txt"), "first scan")
        Using wf As New watchfolder(cs)
            wf.GetDet()
        End Using
        Dim fileId As String = CStr(SqlServerFixture.Scalar("SELECT FILEID FROM CONTAINER WHERE FILENAME='scan1.txt' AND FOLDERID='FD00000001' AND PROFID='PR0001'"))
        Assert.Equal("first scan", Text.Encoding.UTF8.GetString(CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM CONTAINER WHERE FILEID=@p0", fileId), Byte())))
        Assert.Equal("ACME", SqlServerFixture.Scalar("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID=@p0 AND PROPERTYID='PP0001'", fileId))
        Assert.False(File.Exists(Path.Combine(dir, "scan1.txt")))
    End Sub

    <Fact>
    Public Sub WatchFolderTakesItsFileTypesAtItsInterval()
        Dim dir As String = Path.Combine(SqlServerFixture.Watch, "b")
        Directory.CreateDirectory(dir)
        AddWatchFolder(dir, "pdf")
        File.WriteAllText(Path.Combine(dir, "note.txt"), "x")
        File.WriteAllText(Path.Combine(dir, "order.pdf"), "%PDF-1.4")
        Using wf As New watchfolder(cs)
            wf.GetDet()
        End Using
        Assert.Equal(1, Count("SELECT COUNT(*) FROM CONTAINER WHERE FILENAME='order.pdf'"))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM CONTAINER WHERE FILENAME='note.txt'"))
        ' Checked again within its five minutes: the new file waits.
        File.WriteAllText(Path.Combine(dir, "late.pdf"), "%PDF-1.4")
        Using wf As New watchfolder(cs)
            wf.GetDet()
        End Using
        Assert.Equal(0, Count("SELECT COUNT(*) FROM CONTAINER WHERE FILENAME='late.pdf'"))
    End Sub

    ''' <summary>A running workflow instance whose current step (S{n}) was assigned and is due as given.</summary>
    Private Shared Sub AddInstance(ByVal n As Integer, ByVal assigned As Date, ByVal due As Date, ByVal stepSql As String, ParamArray values() As Object)
        SqlServerFixture.Scalar("INSERT INTO WFSTEPS (STEPID,WFID,STEPNAME,PARTICIPANTS) VALUES (@p0,'WF00000001',@p1,'UR0101')", "ST" & n, "Approve " & n)
        SqlServerFixture.Scalar("UPDATE WFSTEPS SET " & stepSql & " WHERE STEPID='ST" & n & "'", values)
        SqlServerFixture.Scalar("INSERT INTO WFINSTANCEMASTER (INSTANCEID,WFID,WFNAME_LOG,DOCIDS,CURRENTSTEP,PROCESSID) VALUES (@p0,'WF00000001','Invoices','',@p1,@p0)", n, "ST" & n)
        SqlServerFixture.Scalar("INSERT INTO WFINSTANCEDETAILS (PROCESSID,INSTANCEID,STEPID,ASSIGNEDDATE,DUEDATE) VALUES (@p0,@p0,@p1,@p2,@p3)", n, "ST" & n, assigned, due)
    End Sub

    <Fact>
    Public Sub ReminderIsMailedOnceBeforeTheDueDate()
        AddInstance(11, Now.AddDays(-1), Now.AddHours(20), "ENABLENOTIFICATION=1, REMINDBEFORE=1, REMINDUNIT=1, REMINDERSUBJECT=@p0, REMINDERMESSAGE='Please approve'", "Reminder 11")
        AddInstance(12, Now.AddDays(-1), Now.AddDays(5), "ENABLENOTIFICATION=1, REMINDBEFORE=1, REMINDUNIT=1, REMINDERSUBJECT=@p0", "Reminder 12")
        For i As Integer = 1 To 2
            Using job As New WFEmail
                job.tmrAutoWFAction_TimerCallBack()
            End Using
        Next
        Dim mails = SqlServerFixture.Mail.Received()
        Assert.Equal(1, mails.Count(Function(m) m.Contains("Subject: Reminder 11") AndAlso m.Contains("jane@corp.example")))
        Assert.Equal(0, mails.Count(Function(m) m.Contains("Reminder 12")))
    End Sub

    <Fact>
    Public Sub StepWithoutActionMovesOnByItsAutomaticTransition()
        SqlServerFixture.Scalar("INSERT INTO WFSTEPS (STEPID,WFID,STEPNAME,DUEBY) VALUES ('ST22','WF00000001','Pay',3)")
        SqlServerFixture.Scalar("INSERT INTO WFSTEPTRANSITIONS (TRANSID,STEPID,ACTIONNAME,MOVESTOSTEP) VALUES ('TR21','ST21','Escalate','ST22')")
        AddInstance(21, Now.AddDays(-3), Now.AddDays(1), "ENABLEAUTOTRANSITION=1, AUTOTRANSDAYS=2, AUTOTRANSMODE=0, AUTOTRANSTO='TR21'")
        AddInstance(23, Now.AddDays(-1), Now.AddDays(1), "ENABLEAUTOTRANSITION=1, AUTOTRANSDAYS=2, AUTOTRANSMODE=1")
        Using job As New WFEmail
            job.tmrAutoWFAction_TimerCallBack()
        End Using
        Assert.Equal("ST22", SqlServerFixture.Scalar("SELECT CURRENTSTEP FROM WFINSTANCEMASTER WHERE INSTANCEID=21"))
        Assert.Equal(1, Count("SELECT COUNT(*) FROM WFINSTANCEDETAILS WHERE INSTANCEID=21 AND STEPID='ST22' AND TRANSID='TR21' AND DUEDATE IS NOT NULL"))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM WFINSTANCEMASTER WHERE INSTANCEID=23 AND CANCELLED=1"))
    End Sub

    <Fact>
    Public Sub TransitionWithExportWritesTheDocumentsOnce()
        Dim target As String = Path.Combine(SqlServerFixture.Watch, "export")
        SqlServerFixture.Scalar("INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,DOCUMENT) VALUES ('FL00000901','contract.txt','FD00000001',@p0)", Text.Encoding.UTF8.GetBytes("signed"))
        SqlServerFixture.Scalar("INSERT INTO WFSTEPTRANSITIONS (TRANSID,STEPID,ACTIONNAME,TRANSEXPORT) VALUES ('TR31','ST30','Approve',@p0)", target & "♠Approved♥0♥T")
        SqlServerFixture.Scalar("INSERT INTO WFINSTANCEMASTER (INSTANCEID,WFID,DOCIDS,PROCESSID) VALUES (31,'WF00000001','FL00000901',31)")
        SqlServerFixture.Scalar("INSERT INTO WFINSTANCEDETAILS (PROCESSID,INSTANCEID,STEPID,TRANSID) VALUES (31,31,'ST31','TR31')")
        Using job As New WFExport
            job.Workflow_Export()
        End Using
        Dim exported As String = Path.Combine(target, "Approved", "contract.txt")
        Assert.Equal("signed", File.ReadAllText(exported))
        File.Delete(exported)
        Using job As New WFExport
            job.Workflow_Export()
        End Using
        Assert.False(File.Exists(exported))
    End Sub

    <Fact>
    Public Sub UserWithoutASessionIsLoggedOut()
        Using job As New UserReset
            job.UserResestStatus()
        End Using
        Assert.Equal(0, Count("SELECT COUNT(*) FROM USERMASTER WHERE USERID='UR0101' AND LOGIN=1"))
    End Sub

    <Fact>
    Public Sub ArchivePolicyMovesOldDocumentsAndDeletePolicyBinsThem()
        SqlServerFixture.Scalar("INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0002','Memo')")
        SqlServerFixture.Scalar("INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,PROFID,FILECREATEDDATE) VALUES ('FL00000801','old.txt','FD00000001','PR0001',@p0),('FL00000802','new.txt','FD00000001','PR0001',@p1),('FL00000803','memo.txt','FD00000001','PR0002',@p0)", Today.AddDays(-40), Today.AddDays(-2))
        SqlServerFixture.Scalar("INSERT INTO ARC_POLICY (AID,POLICYNAME,POLICYTYPE,DELETEOPTION,DURATION,DURATIONUNIT,BASEDON,APPLIEDTO,LOCATION,ADDINDEXID,ADDINDEXVALUE) VALUES (1,'Old invoices',0,0,1,1,0,'PR0001','FD00000002','PP0001','archived')")
        SqlServerFixture.Scalar("INSERT INTO ARC_POLICY (AID,POLICYNAME,POLICYTYPE,DELETEOPTION,DURATION,DURATIONUNIT,BASEDON,APPLIEDTO) VALUES (2,'Old memos',1,0,30,0,0,'PR0002')")
        Using job As New Archive
            job.ArchiveProcess()
        End Using
        Assert.Equal("FD00000002", SqlServerFixture.Scalar("SELECT FOLDERID FROM CONTAINER WHERE FILEID='FL00000801'"))
        Assert.Equal("archived", SqlServerFixture.Scalar("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID='FL00000801' AND PROPERTYID='PP0001'"))
        Assert.Equal("FD00000001", SqlServerFixture.Scalar("SELECT FOLDERID FROM CONTAINER WHERE FILEID='FL00000802'"))
        Assert.Equal("Y", SqlServerFixture.Scalar("SELECT FILEDELETEFLAG FROM CONTAINER WHERE FILEID='FL00000803'"))
    End Sub
End Class
