' Tests the mail account and alert panels end to end. Host puts a panel on a shown form with the
' fixture's connection. Each test clicks buttons while a Boxes scope records the message boxes, or
' works through a callback in the form handed to it. Results are checked in SERVERSETTINGS or in
' the mails SmtpReceiver took. The fixture part seeds the settings rows, points them at that
' receiver, adds four users, and starts and stops the receiver.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports EmailSetup.EmailSetup_AlertModule

<Collection("db")>
Public Class EmailSetupTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' A panel as 014's frmServer hosts it: connection and server mode set, then shown (Load reads the settings).
    Private Shared Function Host(Of T As UserControl)(ByVal c As T) As T
        Dim f As New Form
        f.Controls.Add(c)
        ' The properties are set through Object by late binding, so one helper serves both panel
        ' types without a shared interface; a name missing on T fails only at run time.
        Dim o As Object = c
        o.ConnectionString = SqlServerFixture.ConnectionString
        o.ControlUseAt = UseAt.Server
        ' Show raises Load, which reads the settings, so the connection and the mode must be set
        ' before it.
        f.Show()
        Return c
    End Function

    Private Shared Function Mail(ByVal index As Integer) As KeyValuePair(Of String, String)
        ' The receiver's thread adds to this list under the same lock, so reads take the lock too.
        SyncLock SqlServerFixture.Smtp.Mails
            Return SqlServerFixture.Smtp.Mails(index)
        End SyncLock
    End Function

    <Fact>
    Public Sub TestMailReachesTheGivenAddressAfterAnInvalidOneIsRefused()
        Dim s As Global.EmailSetup.EmailSetup = Host(New Global.EmailSetup.EmailSetup)
        ' Mails from earlier tests stay in the list, so the count is taken first and the new mail
        ' is read at index n.
        Dim n As Integer = SqlServerFixture.Smtp.Mails.Count
        Dim b As New Boxes(Sub(f)
                               Dim address As TextEdit = Boxes.Find(Of TextEdit)(f, "txtEmail")
                               ' it@corp is refused with EA18 and nothing is sent, so the first
                               ' new mail is the one to the corrected address.
                               address.Text = "it@corp"
                               Boxes.Find(Of SimpleButton)(f, "cmdSend").PerformClick()
                               address.Text = "it@corp.example"
                               Boxes.Find(Of SimpleButton)(f, "cmdSend").PerformClick()
                           End Sub)
        Boxes.Find(Of SimpleButton)(s, "btnTest").PerformClick()
        b.Dispose()
        s.ParentForm.Dispose()
        Assert.Equal({Boxes.Msg("EA18"), Boxes.Msg("EA13")}, b.Texts)
        ' The key ends in a semicolon because the receiver appends one after each RCPT TO address.
        Assert.Equal("it@corp.example;", Mail(n).Key)
        Assert.Contains("Subject: Test mail", Mail(n).Value)
    End Sub

    ' Signed in to the Microsoft 365 server, Disconnect: the stored sign-in tokens go with the connection.
    <Fact>
    Public Sub DisconnectDropsTheStoredTokens()
        SqlServerFixture.Scalar("UPDATE SERVERSETTINGS SET TAGVAL='2' WHERE TAGNAME='MAILSERVERTYPE'; UPDATE SERVERSETTINGS SET TAGVAL='True' WHERE TAGNAME='OAUTH2CONNECTED'; UPDATE SERVERSETTINGS SET TAGVAL='{""access_token"":""a1"",""refresh_token"":""r1""}' WHERE TAGNAME='OAUTH2DATA'")
        Try
            Dim s As Global.EmailSetup.EmailSetup = Host(New Global.EmailSetup.EmailSetup)
            Boxes.Find(Of SimpleButton)(s, "btnConnectMailServer").PerformClick()
            s.ParentForm.Dispose()
            Assert.Equal("", SqlServerFixture.Scalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='OAUTH2DATA'"))
            Assert.Equal("false", SqlServerFixture.Scalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='OAUTH2CONNECTED'"))
        Finally
            ' Putting type 1 back in Finally keeps later tests on the plain SMTP server even when
            ' an assert fails.
            SqlServerFixture.Scalar("UPDATE SERVERSETTINGS SET TAGVAL='1' WHERE TAGNAME='MAILSERVERTYPE'")
        End Try
    End Sub

    <Fact>
    Public Sub AccountSaveNeedsASenderNameAndThePasswordIsReadBack()
        Dim s As Global.EmailSetup.EmailSetup = Host(New Global.EmailSetup.EmailSetup)
        Dim senderName As TextEdit = Boxes.Find(Of TextEdit)(s, "txtSenderName")
        Dim b As New Boxes
        ' An empty sender name is refused with EA21; the second click, with a name and a password,
        ' saves and shows EA9.
        senderName.Text = ""
        Boxes.Find(Of SimpleButton)(s, "btnSaveSMTP").PerformClick()
        senderName.Text = "DMS Robot"
        Boxes.Find(Of TextEdit)(s, "txtSMTPPwd").Text = "mail-secret"
        Boxes.Find(Of SimpleButton)(s, "btnSaveSMTP").PerformClick()
        b.Dispose()
        s.ParentForm.Dispose()
        Assert.Equal({Boxes.Msg("EA21"), Boxes.Msg("EA9")}, b.Texts)
        Assert.Equal("DMS Robot", SqlServerFixture.Scalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SENDERNAME'"))
        ' SMTPPWD is stored encrypted; the mail senders' settings and the panel opened again read it back.
        Assert.NotEqual("mail-secret", SqlServerFixture.Scalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SMTPPWD'"))
        Assert.Equal("mail-secret", GalbeRio.SMTPSettings.Pwd)
        s = Host(New Global.EmailSetup.EmailSetup)
        Assert.Equal("mail-secret", Boxes.Find(Of TextEdit)(s, "txtSMTPPwd").Text)
        s.ParentForm.Dispose()
    End Sub

    <Fact>
    Public Sub AlertSettingsAreSavedAfterMissingAndInvalidRecipientsAreRefused()
        Dim a As Global.EmailSetup.EmailAlert = Host(New Global.EmailSetup.EmailAlert)
        Dim sendTo As TextEdit = Boxes.Find(Of TextEdit)(a, "txtTO")
        Dim apply As SimpleButton = Boxes.Find(Of SimpleButton)(a, "btnApplyEmailAlert")
        Dim b As New Boxes
        sendTo.Text = ""
        apply.PerformClick()
        ' Three clicks give three boxes in order: EA6 for the empty recipient, LC7 for the list
        ' with the bare ops entry, then EA9 for the save.
        sendTo.Text = "ops@corp.example,ops"
        apply.PerformClick()
        sendTo.Text = "ops@corp.example"
        Boxes.Find(Of CheckEdit)(a, "chkAlertExport").Checked = True
        ' With export alerts checked, the count goes into the DOCEXPORT row's TAGPARAM, not its
        ' TAGVAL.
        Boxes.Find(Of TextEdit)(a, "txtExpDocCount").Text = "50"
        apply.PerformClick()
        b.Dispose()
        a.ParentForm.Dispose()
        Assert.Equal({Boxes.Msg("EA6"), Boxes.Msg("LC7"), Boxes.Msg("EA9")}, b.Texts)
        Assert.Equal("ops@corp.example", SqlServerFixture.Scalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='EMAILTO'"))
        Assert.Equal(50, CInt(SqlServerFixture.Scalar("SELECT TAGPARAM FROM SERVERSETTINGS WHERE TAGNAME='DOCEXPORT'")))
    End Sub

    ' With no recipient stored the box shows its hint; addresses typed in the form the hint shows are taken.
    <Fact>
    Public Sub RecipientsTypedAsTheHintShowsThemAreTaken()
        ' Emptying EMAILTO first makes Load fill the box with its hint instead of a stored list.
        SqlServerFixture.Scalar("UPDATE SERVERSETTINGS SET TAGVAL='' WHERE TAGNAME='EMAILTO'")
        Dim a As Global.EmailSetup.EmailAlert = Host(New Global.EmailSetup.EmailAlert)
        Dim sendTo As TextEdit = Boxes.Find(Of TextEdit)(a, "txtTO")
        ' The hint is reused as input with only its domain swapped, so the saved value shows that
        ' the hint's own format is accepted.
        Dim typed As String = sendTo.Text.Replace("example.com", "corp.example")
        sendTo.Text = typed
        Dim b As New Boxes
        Boxes.Find(Of SimpleButton)(a, "btnApplyEmailAlert").PerformClick()
        b.Dispose()
        a.ParentForm.Dispose()
        Assert.Equal({Boxes.Msg("EA9")}, b.Texts)
        Assert.Equal(typed, SqlServerFixture.Scalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='EMAILTO'"))
    End Sub

    <Fact>
    Public Sub BroadcastNeedsASubjectAndReachesEveryActiveUserWithAnAddress()
        Dim a As Global.EmailSetup.EmailAlert = Host(New Global.EmailSetup.EmailAlert)
        Dim n As Integer = SqlServerFixture.Smtp.Mails.Count
        Dim b As New Boxes(Sub(f)
                               ' The first Send, with no subject, is refused with EA10; the
                               ' second, with a subject and a message, sends and shows EA13.
                               Boxes.Find(Of SimpleButton)(f, "cmdSend").PerformClick()
                               Boxes.Find(Of TextEdit)(f, "txtSubject").Text = "Maintenance"
                               Boxes.Find(Of MemoEdit)(f, "txtMsg").Text = "The server restarts at 18:00."
                               Boxes.Find(Of SimpleButton)(f, "cmdSend").PerformClick()
                           End Sub)
        Boxes.Find(Of SimpleButton)(a, "btnBroadcast").PerformClick()
        b.Dispose()
        a.ParentForm.Dispose()
        Assert.Equal({Boxes.Msg("EA10"), Boxes.Msg("EA13")}, b.Texts)
        ' Only active users with an address get the mail: left is inactive and nomail has no
        ' address, so there are two recipients in seeded order.
        Assert.Equal("admin@corp.example;jane@corp.example;", Mail(n).Key)
        Assert.Contains("Subject: Maintenance", Mail(n).Value)
    End Sub
End Class

' Users, and the mail account settings pointed at a receiver on 127.0.0.1.
Partial Public NotInheritable Class SqlServerFixture
    ''' <summary>
    ''' As a shared field it is listening, with its port known, before Seed writes SMTPPORTNO.
    ''' </summary>
    Public Shared ReadOnly Smtp As New SmtpReceiver

    Private Sub Seed(ByVal c As SqlConnection)
        ' The default rows setup adds (the mail settings rows among them), then the test's own.
        RunScript(c, "DEFAULTEFORMS.sql")
        For Each u As Object() In {New Object() {"UR0101", "admin", 1, "admin@corp.example"}, New Object() {"UR0102", "jane", 1, "jane@corp.example"},
                                    New Object() {"UR0103", "left", 0, "left@corp.example"}, New Object() {"UR0104", "nomail", 1, ""}}
            ' Each Object array fills @p0 to @p3; the ACTIVE 0 user and the one with an empty
            ' EMAIL are the two that broadcast must skip.
            Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME,DELFLAG,ACTIVE,EMAIL) VALUES (@p0,@p1,'1',@p2,@p3)", u)
        Next
        For Each t As String() In {({"SMTPHOST", "127.0.0.1"}), ({"SMTPPORTNO", CStr(Smtp.Port)}), ({"SMTPUSERNAME", "alerts@corp.example"}),
                                    ({"SMTPDISPLAYNAME", "DMS Alerts"}), ({"SENDEREMAIL", "dms@corp.example"}), ({"SENDERNAME", "DMS"}),
                                    ({"ENABLEEMAILALERT", "True"})}
            Exec(c, "UPDATE SERVERSETTINGS SET TAGVAL=@p1 WHERE TAGNAME=@p0", t)
        Next
        ' What setup writes (fmrser: Skin); the dialogs read it when they are made.
        SetRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Melranex\DVSB\Server", "Skin", "Default Style")
    End Sub

    Private Sub Stopping()
        ' Closing the listener ends the receiver's thread at its next wait for a client.
        Smtp.Stop()
    End Sub
End Class
