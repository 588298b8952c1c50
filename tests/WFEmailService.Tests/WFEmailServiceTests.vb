' Integration tests for the background-jobs service, each running one job pass against a seeded
' SQL Server database, a temporary watch root and a captured mail server. The fixture part seeds
' the rows the tests share and points the service's shared connection and SMTP settings at the
' test servers before any test runs. Each test adds its own rows: watch folders through the
' NEWWATCHFOLDER procedure, and workflow steps, instances and policies directly. It then calls a
' fresh job object's entry point instead of waiting for the service timers, and checks the
' database rows, files or received mail. All tests share one database through the collection, so
' each uses its own subdirectory, instance numbers and IDs to keep its rows and files apart from
' the others.
Imports System.Data.SqlClient
Imports DBOperation
Imports GalbeRio
Imports WF_Email_Service

Partial Public NotInheritable Class SqlServerFixture
    ''' <summary>
    ''' Created in Started and disposed in Stopping; the reminder test reads the mail it received.
    ''' </summary>
    Public Shared Mail As MailServers
    ''' <summary>
    ''' The random suffix gives each run a fresh root, so files left by an earlier run are never
    ''' imported; each test makes its own subdirectory beneath it.
    ''' </summary>
    Public Shared ReadOnly Watch As String = Path.Combine(Path.GetTempPath(), "dvsb-watch-" & Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' FD00000001 is the import target of every watch folder and FD00000002 the archive
    ''' destination. PP0001 is the index field the imports, workflow conditions and archive policy
    ''' write or read. UR0101 is the step participant who receives the reminders, and the seed marks
    ''' it logged in (LOGIN 1) so the session reset test can expect that flag cleared.
    ''' </summary>
    Private Sub Seed(ByVal c As SqlConnection)
        Exec(c, "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,SECURITYID,AUDITID) VALUES ('FD00000001','Inbox','SE00000001','AT00000001'),('FD00000002','Archive','SE00000001','AT00000001')")
        Exec(c, "INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0001','Invoice')")
        Exec(c, "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PP0001','Supplier','TEXT')")
        Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME,DELFLAG,ACTIVE,EMAIL,LOGIN,COMPUTERNAME) VALUES ('UR0101','jane','1',1,'jane@corp.example',1,'pc-gone')")
        Exec(c, "INSERT INTO USERLOGMASTER (USERID,USERNAME,HOSTNAME,IPADDRESS,RESULT,USERTYPE) VALUES ('UR0101','jane','pc-gone','10.0.0.9','Success','Client')")
    End Sub

    ''' <summary>
    ''' Runs before any test, so every job object created later finds its connection and mail
    ''' account already set.
    ''' </summary>
    Private Sub Started()
        Mail = New MailServers
        Directory.CreateDirectory(Watch)
        ' As OnStart sets them: the connection and the mail account of SERVERSETTINGS.
        GetType(WF_Email).Assembly.GetType("WF_Email_Service.mainMod").GetField("connectionString").SetValue(Nothing, ConnectionString)
        SMTPSettings.SMTPHost = "127.0.0.1"
        ' The port of the in-process mail server, so reminder mail lands in Mail rather than on a
        ' real server.
        SMTPSettings.PortNo = CStr(Mail.SmtpPort)
        SMTPSettings.UserName = ""
        SMTPSettings.SenderEmail = "dms@corp.example"
        SMTPSettings.SenderName = "DMS"
        SMTPSettings.MailServerType = 1
    End Sub

    Private Sub Stopping()
        Mail.Dispose()
        ' Recursive delete removes whatever files the tests left in their subdirectories.
        Directory.Delete(Watch, True)
    End Sub
End Class

''' <summary>The background-jobs service: one pass of each job class, as its timers run them.</summary>
<Collection("db")>
Public Class WFEmailServiceTests
    Private Shared ReadOnly cs As String = SqlServerFixture.ConnectionString
    Private ReadOnly fixture As SqlServerFixture

    ''' <summary>
    ''' Supplied by the xUnit collection; used to write the registry values the service reads at
    ''' start.
    ''' </summary>
    Public Sub New(ByVal fixture As SqlServerFixture)
        Me.fixture = fixture
    End Sub

    Private Shared Function Count(ByVal sql As String, ParamArray values() As Object) As Integer
        Return CInt(SqlServerFixture.Scalar(sql, values))
    End Function

    ''' <summary>A watch folder saved as the Watch Folders tab saves it, importing into FD00000001 with profile PR0001.</summary>
    Private Shared Function AddWatchFolder(ByVal path As String, ByVal filter As Object) As Integer
        ' The two lists pair by position, name i with value i. PROPERTYID and PROPERTYVALUE are
        ' ♠-terminated lists, here one pair: PP0001 set to ACME. CHECKMINUTES 5 is the interval
        ' the interval test relies on. DELETEFROMSOURCE True is why imported files are expected
        ' gone. A DBNull filter lets the first test import a .txt file, while "pdf" limits the
        ' folder to PDFs.
        Using db As New clsSQLDBOperation(cs)
            db.OpenConnection()
            db.storeProcedureNonQuery("NEWWATCHFOLDER", New ArrayList From {"FNAME", "FPATH", "LOC_OR_GLOBAL", "CHECKMINUTES", "DELETEFROMSOURCE", "LOCATION", "PROFILEID", "PROPERTYID", "PROPERTYVALUE", "FILTEREXTENSION", "DESC"},
                New ArrayList From {"Scans", path, True, 5, True, "FD00000001", "PR0001", "PP0001♠", "ACME♠", filter, "Scanned letters"})
        End Using
        ' MAX picks the row just added as long as WFIDs grow and no other insert comes in between.
        Return Count("SELECT MAX(WFID) FROM WATCHFOLDER")
    End Function

    <Fact>
    Public Sub WatchFolderImportsANewFileWithItsProfileAndIndex()
        ' Watch folders from earlier tests stay in the shared database, so a separate directory
        ' keeps each test's files apart.
        Dim dir As String = Path.Combine(SqlServerFixture.Watch, "a")
        Directory.CreateDirectory(dir)
        AddWatchFolder(dir, DBNull.Value)
        File.WriteAllText(Path.Combine(dir, "scan1.txt"), "first scan")
        ' One GetDet call is one pass over the watch folders, as the service's timer would run it.
        Using wf As New watchfolder(cs)
            wf.GetDet()
        End Using
        Dim fileId As String = CStr(SqlServerFixture.Scalar("SELECT FILEID FROM CONTAINER WHERE FILENAME='scan1.txt' AND FOLDERID='FD00000001' AND PROFID='PR0001'"))
        Assert.Equal("first scan", Text.Encoding.UTF8.GetString(CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM CONTAINER WHERE FILEID=@p0", fileId), Byte())))
        Assert.Equal("ACME", SqlServerFixture.Scalar("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID=@p0 AND PROPERTYID='PP0001'", fileId))
        Assert.Equal("Scanned letters", SqlServerFixture.Scalar("SELECT FILEDESC FROM CONTAINER WHERE FILEID=@p0", fileId))
        ' The folder was saved with DELETEFROMSOURCE True, so the source file is expected to be
        ' removed after the import.
        Assert.False(File.Exists(Path.Combine(dir, "scan1.txt")))
    End Sub

    ' The service's start as mono-service calls it (settings in the registry as setup stores them): its watch-folder
    ' timer imports a dropped file at once. Its timers are stopped at the end.
    <Fact>
    Public Sub ServiceStartImportsTheWatchFolder()
        Dim dir As String = Path.Combine(SqlServerFixture.Watch, "start")
        Directory.CreateDirectory(dir)
        AddWatchFolder(dir, DBNull.Value)
        File.WriteAllText(Path.Combine(dir, "started.txt"), "x")
        ' The instance takes SQL Server's "host,port" form. The password is stored encrypted with
        ' EncryptString, as setup stores it.
        For Each v As String() In {({"SQLInstanceName", "127.0.0.1," & SqlServerFixture.Port}), ({"DBName", "DVSB"}), ({"DVSBSa", EncryptString("x", "1m22vvv5")})}
            fixture.SetRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Melranex\DVSB\Server", v(0), v(1))
        Next
        Dim service As New WF_Email
        Dim f As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Try
            ' OnStart is not public, so it is called by reflection with an empty argument array,
            ' as the service host would call it.
            GetType(WF_Email).GetMethod("OnStart", f).Invoke(service, New Object() {New String() {}})
            ' The timer imports on its own thread, so the test polls every 200 ms for up to 15
            ' seconds instead of asserting at once.
            Dim until As Date = Now.AddSeconds(15)
            Do While Count("SELECT COUNT(*) FROM CONTAINER WHERE FILENAME='started.txt'") = 0 AndAlso Now < until
                Threading.Thread.Sleep(200)
            Loop
            Assert.Equal(1, Count("SELECT COUNT(*) FROM CONTAINER WHERE FILENAME='started.txt' AND FOLDERID='FD00000001'"))
        Finally
            ' The pause lets a timer callback that is already running finish. Then every
            ' Threading.Timer field is disposed so no timer keeps firing into later tests; ?.
            ' skips any timer that was never created.
            Threading.Thread.Sleep(500)
            For Each t As Reflection.FieldInfo In GetType(WF_Email).GetFields(f).Where(Function(x) x.FieldType Is GetType(Threading.Timer))
                CType(t.GetValue(service), Threading.Timer)?.Dispose()
            Next
        End Try
    End Sub

    <Fact>
    Public Sub WatchFolderTakesItsFileTypesAtItsInterval()
        Dim dir As String = Path.Combine(SqlServerFixture.Watch, "b")
        Directory.CreateDirectory(dir)
        ' Filter "pdf": note.txt must be skipped while order.pdf is imported.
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

    ''' <summary>An advanced-import watch folder as the wizard's advanced Finish saves it (index files read as CSV).</summary>
    Private Shared Function AddAdvancedFolder(ByVal path As String, ByVal names As String(), ByVal values As Object()) As Integer
        ' Fixed columns first; each test appends its own names and values, still paired by
        ' position. DV_PROPID, CAPTUREDINDEX and FORMAT are parallel ♠-terminated lists: Supplier
        ' goes to PP0001 with no format, Dated to PP0002 read as dd.MM.yyyy. FILENAMEFIELD names
        ' the CSV column holding the file path. CHECKMINUTES 0 lets the second pass in the test
        ' below import at once. The path in FNAME keeps the names distinct.
        Using db As New clsSQLDBOperation(cs)
            db.OpenConnection()
            Dim n As New ArrayList From {"FNAME", "FPATH", "LOC_OR_GLOBAL", "CHECKMINUTES", "INCLUDESUBFOL", "DELETEFROMSOURCE", "LOCATION", "PROFILEID", "ADVANCEDIMPORT",
                "SAMPLEINDEXFILENAME", "SAMPLEINDEXFILE", "INDEXFILEFORMAT", "FILENAMEFIELD", "DV_PROPID", "CAPTUREDINDEX", "FORMAT"}
            Dim v As New ArrayList From {"Scans " & path, path, True, 0, True, True, "FD00000001", "PR0001", True,
                "sample.csv", Text.Encoding.ASCII.GetBytes("File,Supplier,Dated"), "CSV", "File", "PP0001♠PP0002♠", "Supplier♠Dated♠", "♠dd.MM.yyyy♠"}
            n.AddRange(names)
            v.AddRange(values)
            db.storeProcedureNonQuery("NEWWATCHFOLDER", n, v)
        End Using
        Return Count("SELECT MAX(WFID) FROM WATCHFOLDER")
    End Function

    ' Files with one index file for all (capture type 1): each file takes the index values of its row, a name and a
    ' folder from them, keeps its subfolder and a TIFF is imported as PDF; a file whose row is not there yet waits.
    <Fact>
    Public Sub AdvancedImportTakesIndexFileValuesFolderStructureAndPdf()
        Dim dir As String = Path.Combine(SqlServerFixture.Watch, "adv")
        Directory.CreateDirectory(Path.Combine(dir, "north"))
        ' The date property exists only from this test on, as only the advanced imports read it.
        SqlServerFixture.Scalar("INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PP0002','Dated','DATE')")
        ' Worked case: the row for inv7.tif has Supplier ACME. The name template gives ACME_inv7,
        ' and TIFFTOPDF turns .tif into .pdf. The folder template creates ACME under FD00000001,
        ' and MAINTAINFOLDERSTRUC keeps the file's subfolder north below that.
        AddAdvancedFolder(dir, {"INDEXFILELOCATION", "FILENAME", "FOLDERLOCATION", "TIFFTOPDF", "MAINTAINFOLDERSTRUC"}, {0, "<<Supplier>>_<<Image_Filename>>", "<<Supplier>>", True, True})
        Using bmp As New Drawing.Bitmap(20, 10)
            bmp.Save(Path.Combine(dir, "north", "inv7.tif"), Drawing.Imaging.ImageFormat.Tiff)
        End Using
        File.WriteAllText(Path.Combine(dir, "north", "late.txt"), "no row yet")
        ' The row's directory differs from the real one, yet the file still matches: the assertion
        ' shows rows are matched by file name.
        File.WriteAllText(Path.Combine(dir, "north", "index.csv"), "File,Supplier,Dated" & vbCrLf & "C:\scan\inv7.tif,ACME,31.01.2026" & vbCrLf)
        Using wf As New watchfolder(cs)
            wf.GetDet()
        End Using
        ' The two joins check the folder chain FD00000001, then ACME, then north.
        Dim fileId As String = CStr(SqlServerFixture.Scalar("SELECT C.FILEID FROM CONTAINER C INNER JOIN FOLDERSTRUCTURE N ON N.FOLDERID=C.FOLDERID INNER JOIN FOLDERSTRUCTURE A ON A.FOLDERID=N.FOLDERHEADER " &
            "WHERE C.FILENAME='ACME_inv7.pdf' AND N.FOLDERNAME='north' AND A.FOLDERNAME='ACME' AND A.FOLDERHEADER='FD00000001'"))
        Assert.StartsWith("%PDF", Text.Encoding.ASCII.GetString(CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM CONTAINER WHERE FILEID=@p0", fileId), Byte()), 0, 4))
        Assert.Equal("ACME", SqlServerFixture.Scalar("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID=@p0 AND PROPERTYID='PP0001'", fileId))
        ' The day-first value in the CSV, read with the dd.MM.yyyy format, is expected to be
        ' stored month-first.
        Assert.Equal("01/31/2026", SqlServerFixture.Scalar("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID=@p0 AND PROPERTYID='PP0002'", fileId))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM CONTAINER WHERE FILENAME LIKE '%late%'"))
        ' A file with no index row is neither imported nor deleted; it waits for a later pass.
        Assert.True(File.Exists(Path.Combine(dir, "north", "late.txt")))
        ' Once its row exists, the next pass imports it named Bolt_late.txt; only TIFFs are
        ' converted, so .txt stays.
        File.AppendAllText(Path.Combine(dir, "north", "index.csv"), "late.txt,Bolt,01.02.2026" & vbCrLf)
        Using wf As New watchfolder(cs)
            wf.GetDet()
        End Using
        Assert.Equal(1, Count("SELECT COUNT(*) FROM CONTAINER WHERE FILENAME='Bolt_late.txt'"))
    End Sub

    ' Index file first (capture type 0): a new index file names its documents by the path they were captured under.
    <Fact>
    Public Sub AdvancedImportReadsTheIndexFileFirst()
        Dim dir As String = Path.Combine(SqlServerFixture.Watch, "first")
        Directory.CreateDirectory(dir)
        ' The captured path prefix is replaced by the watch folder, and only index files matching
        ' batch* are read. other.csv names the same document with Nobody, so the expected Zeta
        ' value shows the unmatched file is ignored.
        AddAdvancedFolder(dir, {"READINDEXFILEFIRST", "CAPTUREDPATHTOREPLACE", "INDEXFILENAME"}, {True, "\\scanner\out", "batch*"})
        File.WriteAllText(Path.Combine(dir, "p1.txt"), "page")
        File.WriteAllText(Path.Combine(dir, "other.csv"), "File,Supplier,Dated" & vbCrLf & "\\scanner\out\p1.txt,Nobody,01.01.2026" & vbCrLf)
        File.WriteAllText(Path.Combine(dir, "batch1.csv"), "File,Supplier,Dated" & vbCrLf & "\\scanner\out\p1.txt,Zeta,02.01.2026" & vbCrLf)
        Using wf As New watchfolder(cs)
            wf.GetDet()
        End Using
        Dim fileId As String = CStr(SqlServerFixture.Scalar("SELECT FILEID FROM CONTAINER WHERE FILENAME='p1.txt' AND FOLDERID='FD00000001'"))
        Assert.Equal("Zeta", SqlServerFixture.Scalar("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID=@p0 AND PROPERTYID='PP0001'", fileId))
        Assert.False(File.Exists(Path.Combine(dir, "p1.txt")))
        ' The index file read first is expected to be removed along with its document, while the
        ' unmatched one stays.
        Assert.False(File.Exists(Path.Combine(dir, "batch1.csv")))
        Assert.True(File.Exists(Path.Combine(dir, "other.csv")))
    End Sub

    ''' <summary>A running workflow instance whose current step (S{n}) was assigned and is due as given.</summary>
    Private Shared Sub AddInstance(ByVal n As Integer, ByVal assigned As Date, ByVal due As Date, ByVal stepSql As String, ParamArray values() As Object)
        ' Four rows make one running instance. Step ST{n} has UR0101 as participant, and stepSql
        ' then sets its options with the values bound as @p0 onward. The master row points
        ' CURRENTSTEP at ST{n} and reuses n as process ID. The detail row holds the assigned and
        ' due times.
        SqlServerFixture.Scalar("INSERT INTO WFSTEPS (STEPID,WFID,STEPNAME,PARTICIPANTS) VALUES (@p0,'WF00000001',@p1,'UR0101')", "ST" & n, "Approve " & n)
        SqlServerFixture.Scalar("UPDATE WFSTEPS SET " & stepSql & " WHERE STEPID='ST" & n & "'", values)
        SqlServerFixture.Scalar("INSERT INTO WFINSTANCEMASTER (INSTANCEID,WFID,WFNAME_LOG,DOCIDS,CURRENTSTEP,PROCESSID) VALUES (@p0,'WF00000001','Invoices','',@p1,@p0)", n, "ST" & n)
        SqlServerFixture.Scalar("INSERT INTO WFINSTANCEDETAILS (PROCESSID,INSTANCEID,STEPID,ASSIGNEDDATE,DUEDATE) VALUES (@p0,@p0,@p1,@p2,@p3)", n, "ST" & n, assigned, due)
    End Sub

    <Fact>
    Public Sub ReminderIsMailedOnceBeforeTheDueDate()
        ' Instance 11 is due in 20 hours, inside the window REMINDBEFORE and REMINDUNIT set;
        ' instance 12 is due in five days and is expected to get no reminder.
        AddInstance(11, Now.AddDays(-1), Now.AddHours(20), "ENABLENOTIFICATION=1, REMINDBEFORE=1, REMINDUNIT=1, REMINDERSUBJECT=@p0, REMINDERMESSAGE='Please approve'", "Reminder 11")
        AddInstance(12, Now.AddDays(-1), Now.AddDays(5), "ENABLENOTIFICATION=1, REMINDBEFORE=1, REMINDUNIT=1, REMINDERSUBJECT=@p0", "Reminder 12")
        ' Two passes, each with a new job object: a count of exactly one shows the sent reminder
        ' is remembered outside the object.
        For i As Integer = 1 To 2
            Using job As New WFEmail
                job.tmrAutoWFAction_TimerCallBack()
            End Using
        Next
        Dim mails = SqlServerFixture.Mail.Received()
        ' Mail is matched on its raw text: the subject header and the recipient's address.
        Assert.Equal(1, mails.Count(Function(m) m.Contains("Subject: Reminder 11") AndAlso m.Contains("jane@corp.example")))
        Assert.Equal(0, mails.Count(Function(m) m.Contains("Reminder 12")))
    End Sub

    <Fact>
    Public Sub StepWithoutActionMovesOnByItsAutomaticTransition()
        ' The target step has DUEBY 3; the assertion expects the new detail row to get a due date.
        SqlServerFixture.Scalar("INSERT INTO WFSTEPS (STEPID,WFID,STEPNAME,DUEBY) VALUES ('ST22','WF00000001','Pay',3)")
        SqlServerFixture.Scalar("INSERT INTO WFSTEPTRANSITIONS (TRANSID,STEPID,ACTIONNAME,MOVESTOSTEP) VALUES ('TR21','ST21','Escalate','ST22')")
        ' Instance 21 was assigned three days ago, past AUTOTRANSDAYS 2, so mode 0 takes
        ' AUTOTRANSTO TR21 to ST22. Instance 23 was assigned one day ago and is expected to be
        ' left alone, not cancelled.
        AddInstance(21, Now.AddDays(-3), Now.AddDays(1), "ENABLEAUTOTRANSITION=1, AUTOTRANSDAYS=2, AUTOTRANSMODE=0, AUTOTRANSTO='TR21'")
        AddInstance(23, Now.AddDays(-1), Now.AddDays(1), "ENABLEAUTOTRANSITION=1, AUTOTRANSDAYS=2, AUTOTRANSMODE=1")
        Using job As New WFEmail
            job.tmrAutoWFAction_TimerCallBack()
        End Using
        Assert.Equal("ST22", SqlServerFixture.Scalar("SELECT CURRENTSTEP FROM WFINSTANCEMASTER WHERE INSTANCEID=21"))
        Assert.Equal(1, Count("SELECT COUNT(*) FROM WFINSTANCEDETAILS WHERE INSTANCEID=21 AND STEPID='ST22' AND TRANSID='TR21' AND DUEDATE IS NOT NULL"))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM WFINSTANCEMASTER WHERE INSTANCEID=23 AND CANCELLED=1"))
    End Sub

    ' A step moving on by its document's index (AUTOTRANSFLG 1): a total above the limit takes the step's transition,
    ' one below takes its else transition.
    <Fact>
    Public Sub StepMovesOnByItsDocumentsIndexOrElse()
        ' ST81 and ST82 themselves are created by AddInstance below; these are only the target
        ' steps.
        SqlServerFixture.Scalar("INSERT INTO WFSTEPS (STEPID,WFID,STEPNAME) VALUES ('ST89','WF00000001','Board'),('ST88','WF00000001','Pay')")
        SqlServerFixture.Scalar("INSERT INTO WFSTEPTRANSITIONS (TRANSID,STEPID,ACTIONNAME,MOVESTOSTEP) VALUES ('TR81','ST81','Large','ST89'),('TR82','ST82','Large','ST89'),('TR80','ST82','Small','ST88')")
        ' Worked case against the limit of 1000: instance 81's document holds 1500, so it takes
        ' TR81 to ST89. Instance 82's holds 500, so it takes its else transition TR80 to ST88.
        SqlServerFixture.Scalar("INSERT INTO FILEPROPERTIES (FILEID,PROPERTYID,PROPERTYVALUE) VALUES ('FL00000981','PP0001','1500'),('FL00000982','PP0001','500')")
        For Each n As Integer In {81, 82}
            ' Instance 81 gets an empty else transition. DOCIDS is built as FL00000 plus 900+n,
            ' giving FL00000981 and FL00000982.
            AddInstance(n, Now, Now.AddDays(1), "ENABLEAUTOTRANSITION=1, AUTOTRANSFLG=1, AUTOTRANSINDEXES='PP0001', AUTOTRANSINDEXVAL='1000', AUTOTRANSINDEXCONDITION=1, AUTOTRANSTO=@p0, AUTOTRANSELSE=@p1", "TR" & n, If(n = 82, "TR80", ""))
            SqlServerFixture.Scalar("UPDATE WFINSTANCEMASTER SET DOCIDS=@p0 WHERE INSTANCEID=@p1", "FL00000" & (900 + n), n)
        Next
        Using job As New WFEmail
            job.tmrAutoWFAction_TimerCallBack()
        End Using
        Assert.Equal("ST89", SqlServerFixture.Scalar("SELECT CURRENTSTEP FROM WFINSTANCEMASTER WHERE INSTANCEID=81"))
        Assert.Equal("ST88", SqlServerFixture.Scalar("SELECT CURRENTSTEP FROM WFINSTANCEMASTER WHERE INSTANCEID=82"))
    End Sub

    ' A step waiting for a signature (AUTOTRANSFLG 2) moves on once its document is signed after the step began; an
    ' older signature does not count.
    <Fact>
    Public Sub StepMovesOnOnceItsDocumentIsSigned()
        SqlServerFixture.Scalar("INSERT INTO WFSTEPS (STEPID,WFID,STEPNAME) VALUES ('ST97','WF00000001','Filed')")
        SqlServerFixture.Scalar("INSERT INTO WFSTEPTRANSITIONS (TRANSID,STEPID,ACTIONNAME,MOVESTOSTEP) VALUES ('TR91','ST91','Signed','ST97'),('TR92','ST92','Signed','ST97')")
        ' FL00000991 was signed an hour ago, after its step was assigned two days ago, so it moves
        ' on. FL00000992 was signed three days ago, before the step began, so it stays.
        SqlServerFixture.Scalar("INSERT INTO SIGNATURE_LOG (FILEID,USERID,SIGN_TIME) VALUES ('FL00000991','UR0101',@p0),('FL00000992','UR0101',@p1)", Now.AddHours(-1), Now.AddDays(-3))
        For Each n As Integer In {91, 92}
            AddInstance(n, Now.AddDays(-2), Now.AddDays(1), "ENABLEAUTOTRANSITION=1, AUTOTRANSFLG=2, AUTOTRANSMODE=0, AUTOTRANSTO=@p0", "TR" & n)
            SqlServerFixture.Scalar("UPDATE WFINSTANCEMASTER SET DOCIDS=@p0 WHERE INSTANCEID=@p1", "FL00000" & (900 + n), n)
        Next
        Using job As New WFEmail
            job.tmrAutoWFAction_TimerCallBack()
        End Using
        Assert.Equal("ST97", SqlServerFixture.Scalar("SELECT CURRENTSTEP FROM WFINSTANCEMASTER WHERE INSTANCEID=91"))
        Assert.Equal("ST92", SqlServerFixture.Scalar("SELECT CURRENTSTEP FROM WFINSTANCEMASTER WHERE INSTANCEID=92"))
    End Sub

    <Fact>
    Public Sub TransitionWithExportWritesTheDocumentsOnce()
        Dim target As String = Path.Combine(SqlServerFixture.Watch, "export")
        SqlServerFixture.Scalar("INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,DOCUMENT) VALUES ('FL00000901','contract.txt','FD00000001',@p0)", Text.Encoding.UTF8.GetBytes("signed"))
        ' Export target: the root, then after ♠ the fields read by the export; the file is
        ' expected in an Approved folder under the root.
        SqlServerFixture.Scalar("INSERT INTO WFSTEPTRANSITIONS (TRANSID,STEPID,ACTIONNAME,TRANSEXPORT) VALUES ('TR31','ST30','Approve',@p0)", target & "♠Approved♥0♥T")
        SqlServerFixture.Scalar("INSERT INTO WFINSTANCEMASTER (INSTANCEID,WFID,DOCIDS,PROCESSID) VALUES (31,'WF00000001','FL00000901',31)")
        SqlServerFixture.Scalar("INSERT INTO WFINSTANCEDETAILS (PROCESSID,INSTANCEID,STEPID,TRANSID) VALUES (31,31,'ST31','TR31')")
        Using job As New WFExport
            job.Workflow_Export()
        End Using
        Dim exported As String = Path.Combine(target, "Approved", "contract.txt")
        Assert.Equal("signed", File.ReadAllText(exported))
        ' The file is deleted before the second pass, so its absence afterwards shows the export
        ' is recorded and not repeated.
        File.Delete(exported)
        Using job As New WFExport
            job.Workflow_Export()
        End Using
        Assert.False(File.Exists(exported))
    End Sub

    <Fact>
    Public Sub UserWithoutASessionIsLoggedOut()
        ' The seeded user has LOGIN 1 with no live session and is expected to end with LOGIN
        ' cleared.
        Using job As New UserReset
            job.UserResestStatus()
        End Using
        Assert.Equal(0, Count("SELECT COUNT(*) FROM USERMASTER WHERE USERID='UR0101' AND LOGIN=1"))
    End Sub

    <Fact>
    Public Sub ArchivePolicyMovesOldDocumentsAndDeletePolicyBinsThem()
        SqlServerFixture.Scalar("INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0002','Memo')")
        ' Two PR0001 documents, 40 and 2 days old, and one PR0002 memo, 40 days old.
        SqlServerFixture.Scalar("INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,PROFID,FILECREATEDDATE) VALUES ('FL00000801','old.txt','FD00000001','PR0001',@p0),('FL00000802','new.txt','FD00000001','PR0001',@p1),('FL00000803','memo.txt','FD00000001','PR0002',@p0)", Today.AddDays(-40), Today.AddDays(-2))
        ' The move policy (type 0) is expected to move the 40-day invoice to FD00000002, set
        ' PP0001 to "archived" and leave the 2-day one in place. The delete policy (type 1,
        ' duration 30) is expected to flag the 40-day memo with FILEDELETEFLAG Y.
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
