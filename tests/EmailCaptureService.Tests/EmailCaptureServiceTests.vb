' Runs the e-mail capture service's timer callback against a local IMAP mailbox and the seeded
' database, then checks what was filed into folder FD00000001. The fixture part seeds that folder
' and profile PR0001, writes the registry values the service reads for its database, and points
' the module's EmailCapLocation at a temp directory named by the port. Each test appends its mails
' to the inbox, stores a capture job with one rule through AddJob, and calls CaptureTimer_Callback
' once on a new service instance.
Imports System.Data.SqlClient
Imports Email_Capture_Service
Imports MailKit.Net.Imap
Imports MimeKit

Partial Public NotInheritable Class SqlServerFixture
    ''' <summary>
    ''' Holds the local mail servers; Deliver connects to its IMAP port.
    ''' </summary>
    Public Shared Mail As MailServers

    Private Sub Seed(ByVal c As SqlConnection)
        ' The folder and profile every capture rule in these tests files into.
        Exec(c, "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,SECURITYID,AUDITID) VALUES ('FD00000001','Invoices','SE00000001','AT00000001')")
        Exec(c, "INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0001','Invoice')")
    End Sub

    Private Sub Started()
        Mail = New MailServers
        ' The registry values setup writes for the capture service (its own key, as it reads them).
        SetRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Melranex\TORRIVEL\Server", "SQLInstanceName", "127.0.0.1," & Port)
        SetRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Melranex\TORRIVEL\Server", "DBName", "DVSB")
        SetRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Melranex\TORRIVEL\Server", "TORRIVELSa", GalbeRio.ModMain.EncryptString("x", "1m22vvv5"))
        ' The temp path with the port in its name, plus a trailing "/", is set on the module's
        ' shared EmailCapLocation before any job runs.
        GetType(EmailCapture).Assembly.GetType("Email_Capture_Service.MainModule").GetField("EmailCapLocation").SetValue(Nothing, Path.Combine(Path.GetTempPath(), "dvsb-capture-" & Port) & "/")
        ' CreateDirectory does nothing if the directory already exists, so a restarted fixture
        ' reuses it.
        Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "dvsb-capture-" & Port))
    End Sub

    Private Sub Stopping()
        Mail.Dispose()
    End Sub
End Class

''' <summary>The capture service: a job of the E-mail Capture tab fetching the IMAP mailbox into the repository.</summary>
<Collection("db")>
Public Class EmailCaptureServiceTests
    ''' <summary>Puts a mail with one attachment into the mailbox.</summary>
    Private Shared Sub Deliver(ByVal subject As String, ByVal attachment As String)
        ' One sender, one recipient, a text body and one attachment built by BodyBuilder.
        Dim m As New MimeMessage()
        m.From.Add(New MailboxAddress("Supplier", "billing@supplier.example"))
        m.To.Add(New MailboxAddress("", "capture@corp.example"))
        m.Subject = subject
        Dim b As New BodyBuilder With {.TextBody = "See attached."}
        ' The attachment's content is "content of " plus its file name in UTF-8, which the first
        ' capture test compares byte for byte.
        b.Attachments.Add(attachment, System.Text.Encoding.UTF8.GetBytes("content of " & attachment))
        m.Body = b.ToMessageBody()
        Using c As New ImapClient()
            ' A plain connection with no TLS, to match the job's SSL 0.
            c.Connect("127.0.0.1", SqlServerFixture.Mail.ImapPort, MailKit.Security.SecureSocketOptions.None)
            c.Authenticate(MailServers.ImapUser, MailServers.ImapPassword)
            ' The mail is appended straight into the inbox, with no SMTP delivery involved.
            c.Inbox.Append(New MailKit.AppendRequest(m))
            c.Disconnect(True)
        End Using
    End Sub

    ''' <summary>A capture job on the mailbox as the E-mail Capture tab saves it (password encrypted) with one rule filing
    ''' attachments under their own name into FD00000001 (profile PR0001, no index values).</summary>
    Private Shared Function AddJob(ByVal name As String, ByVal enabled As Boolean, ByVal captureAll As Boolean, ByVal field As String, ByVal value As String) As Integer
        ' Returns the new job's identity from SCOPE_IDENTITY(). MAILDELETEFROMSERVER 0 leaves
        ' fetched mails in the inbox, so mails from earlier tests are still there for later jobs.
        ' The password is encrypted with the same key the settings use.
        Dim id As Integer = CInt(SqlServerFixture.Scalar("INSERT INTO EMAILCAPTURE (CAPTURENAME,ISENABLE,MAILSERVERTYPE,SERVERNAME,PORTNUMBER,PROTOCOLTYPE,SSL,USERNAME,USERPASSWORD,OUTBOXFOLDER,MAILDELETEFROMSERVER,EMAILINTERVALTIME) " &
            "VALUES (@p0,@p1,'1','127.0.0.1',@p2,'IMAP',0,@p3,@p4,'INBOX',0,5); SELECT SCOPE_IDENTITY()", name, enabled, SqlServerFixture.Mail.ImapPort, MailServers.ImapUser, GalbeRio.ModMain.EncryptString(MailServers.ImapPassword, "1m22vvv5")))
        ' One rule per job, with priority 1.
        Dim rule As Integer = CInt(SqlServerFixture.Scalar("INSERT INTO EMAILCAPTURERULEFILLING (EMAILCAPTUREID,NAME,RULEPRIORITY) VALUES (@p0,@p1,1); SELECT SCOPE_IDENTITY()", id, name))
        ' With captureAll False, only mails whose field meets the "Contains" condition qualify.
        SqlServerFixture.Scalar("INSERT INTO EMAILCAPTURERULES (RULEFILLINGID,CAPTUREALL,MATCHALLRULES,FIELD,CONDITION,FIELDVALUE) VALUES (@p0,@p1,1,@p2,'Contains',@p3)", rule, captureAll, field, value)
        ' The "<<Attachment Name>>" token files each attachment under its own name, and the empty
        ' EMAILFILENAME means the mail itself is not filed.
        SqlServerFixture.Scalar("INSERT INTO EMAILCAPTUREFILLING (RULEFILLINGID,ATTACHMENTSAVELOCATION,ATTACHMENTFILENAME,EMAILFILENAME,ATTACHMENTPROFILEID) VALUES (@p0,'FD00000001','<<Attachment Name>>','','PR0001')", rule)
        Return id
    End Function

    ''' <summary>
    ''' LIKE '%name' counts files whose name ends with the given text, so a prefix added to the
    ''' stored name still matches.
    ''' </summary>
    Private Shared Function Captured(ByVal fileName As String) As Integer
        Return CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM CONTAINER WHERE FILENAME LIKE @p0 AND FOLDERID='FD00000001'", "%" & fileName))
    End Function

    ' The service's timer runs the enabled job: the matching mail's attachment is filed under its own name.
    <Fact>
    Public Sub RuleCapturesTheMatchingMailsAttachmentIntoItsFolder()
        ' Two mails, of which only one subject contains "Invoice".
        Deliver("Invoice 4711", "invoice4711.txt")
        Deliver("Newsletter", "news.txt")
        Dim id As Integer = AddJob("Invoices", True, False, "Subject", "Invoice")
        Using service As New Email_Capture_Service.EmailCaptureService
            service.CaptureTimer_Callback(Nothing)
        End Using
        Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM CONTAINER WHERE FILENAME='invoice4711.txt' AND FOLDERID='FD00000001'")))
        Assert.Equal(0, Captured("news.txt"))
        Assert.Equal("content of invoice4711.txt", System.Text.Encoding.UTF8.GetString(CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM CONTAINER WHERE FILENAME LIKE '%invoice4711.txt'"), Byte())))
        ' The rule's RULELASTFETCHON is set once the job has run.
        Assert.False(IsDBNull(SqlServerFixture.Scalar("SELECT RULELASTFETCHON FROM EMAILCAPTURERULEFILLING WHERE EMAILCAPTUREID=@p0", id)))
    End Sub

    ' A rule on the subject that captures the mail itself, as the rule dialog stores it with the profile "Email" and its
    ' subject and sender mapped: the matching mail is filed as an .eml document with those values.
    <Fact>
    Public Sub RuleFilesTheMatchingMailItselfWithItsProfileValues()
        Deliver("Invoice 4712", "invoice4712.txt")
        Deliver("Reminder 4712", "reminder.txt")
        Dim id As Integer = AddJob("Invoice mails", True, False, "Subject", "Invoice")
        ' Switches the filling from attachments to the mail itself: the attachment location is
        ' emptied, the folder id plus the separator character goes into EMAILBODYSAVELOCATION, and
        ' the file is named by the "<<Subject>>" token.
        SqlServerFixture.Scalar("UPDATE EMAILCAPTUREFILLING SET ATTACHMENTSAVELOCATION='', EMAILBODYSAVELOCATION='FD00000001♠', EMAILFILENAME='<<Subject>>', " &
            "EMAILPROFILEID=(SELECT PROFILEID FROM PROFILE WHERE PROFILENAME='Email') WHERE RULEFILLINGID IN (SELECT RULEFILLINGID FROM EMAILCAPTURERULEFILLING WHERE EMAILCAPTUREID=@p0)", id)
        ' Maps the Subject and From Email properties to their own tokens, one
        ' EMAILCAPTUREEMAILPROPERTY row for each.
        SqlServerFixture.Scalar("INSERT INTO EMAILCAPTUREEMAILPROPERTY (EMAILFILLINGID,PROPERTYID,PROPERTYVALUE) SELECT F.EMAILFILLINGID, P.PROPERTYID, '<<' + P.PROPERTYNAME + '>>' " &
            "FROM EMAILCAPTUREFILLING F, EMAILCAPTURERULEFILLING R, PROPERTIES P WHERE F.RULEFILLINGID=R.RULEFILLINGID AND R.EMAILCAPTUREID=@p0 AND P.PROPERTYNAME IN ('Subject','From Email')", id)
        Using service As New Email_Capture_Service.EmailCaptureService
            service.CaptureTimer_Callback(Nothing)
        End Using
        ' The "<<Subject>>" token is expected to resolve to the subject and gain ".eml", filed
        ' under the Email profile.
        Dim fileId As String = CStr(SqlServerFixture.Scalar("SELECT FILEID FROM CONTAINER WHERE FILENAME='Invoice 4712.eml' AND FOLDERID='FD00000001' AND PROFID=(SELECT PROFILEID FROM PROFILE WHERE PROFILENAME='Email')"))
        Assert.Equal("Invoice 4712", SqlServerFixture.Scalar("SELECT V.PROPERTYVALUE FROM FILEPROPERTIES V, PROPERTIES P WHERE V.PROPERTYID=P.PROPERTYID AND P.PROPERTYNAME='Subject' AND V.FILEID=@p0", fileId))
        Assert.Equal("billing@supplier.example", SqlServerFixture.Scalar("SELECT V.PROPERTYVALUE FROM FILEPROPERTIES V, PROPERTIES P WHERE V.PROPERTYID=P.PROPERTYID AND P.PROPERTYNAME='From Email' AND V.FILEID=@p0", fileId))
        Assert.Contains("Subject: Invoice 4712", System.Text.Encoding.UTF8.GetString(CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM CONTAINER WHERE FILEID=@p0", fileId), Byte())))
        ' The reminder's subject lacks "Invoice", so no .eml is filed for it.
        Assert.Equal(0, Captured("Reminder 4712.eml"))
    End Sub

End Class
