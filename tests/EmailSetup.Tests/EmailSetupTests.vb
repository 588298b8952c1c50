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
        Dim o As Object = c
        o.ConnectionString = SqlServerFixture.ConnectionString
        o.ControlUseAt = UseAt.Server
        f.Show()
        Return c
    End Function

    Private Shared Function Mail(ByVal index As Integer) As KeyValuePair(Of String, String)
        SyncLock SqlServerFixture.Smtp.Mails
            Return SqlServerFixture.Smtp.Mails(index)
        End SyncLock
    End Function

    <Fact>
    Public Sub TestMailReachesTheGivenAddressAfterAnInvalidOneIsRefused()
        Dim s As Global.EmailSetup.EmailSetup = Host(New Global.EmailSetup.EmailSetup)
        Dim n As Integer = SqlServerFixture.Smtp.Mails.Count
        Dim b As New Boxes(Sub(f)
                               Dim address As TextEdit = Boxes.Find(Of TextEdit)(f, "txtEmail")
                               address.Text = "it@corp"
                               Boxes.Find(Of SimpleButton)(f, "cmdSend").PerformClick()
                               address.Text = "it@corp.example"
                               Boxes.Find(Of SimpleButton)(f, "cmdSend").PerformClick()
                           End Sub)
        Boxes.Find(Of SimpleButton)(s, "btnTest").PerformClick()
        b.Dispose()
        s.ParentForm.Dispose()
        Assert.Equal({Boxes.Msg("EA18"), Boxes.Msg("EA13")}, b.Texts)
        Assert.Equal("it@corp.example;", Mail(n).Key)
        Assert.Contains("Subject: Test mail", Mail(n).Value)
    End Sub

    <Fact>
    Public Sub AccountSaveNeedsASenderNameAndStopsAtThePasswordKeyPlaceholder()
        Dim s As Global.EmailSetup.EmailSetup = Host(New Global.EmailSetup.EmailSetup)
        Dim senderName As TextEdit = Boxes.Find(Of TextEdit)(s, "txtSenderName")
        Dim b As New Boxes
        senderName.Text = ""
        Boxes.Find(Of SimpleButton)(s, "btnSaveSMTP").PerformClick()
        senderName.Text = "DMS Robot"
        Boxes.Find(Of SimpleButton)(s, "btnSaveSMTP").PerformClick()
        b.Dispose()
        s.ParentForm.Dispose()
        ' SMTPPWD is saved encrypted under the key, a placeholder here: the writes stop there.
        Assert.Equal({Boxes.Msg("EA21"), Boxes.Msg("EA3")}, b.Texts)
        Assert.Equal("DMS Robot", SqlServerFixture.Scalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SENDERNAME'"))
    End Sub

    <Fact>
    Public Sub AlertSettingsAreSavedAfterMissingAndInvalidRecipientsAreRefused()
        Dim a As Global.EmailSetup.EmailAlert = Host(New Global.EmailSetup.EmailAlert)
        Dim sendTo As TextEdit = Boxes.Find(Of TextEdit)(a, "txtTO")
        Dim apply As SimpleButton = Boxes.Find(Of SimpleButton)(a, "btnApplyEmailAlert")
        Dim b As New Boxes
        sendTo.Text = ""
        apply.PerformClick()
        sendTo.Text = "ops@corp.example,ops"
        apply.PerformClick()
        sendTo.Text = "ops@corp.example"
        Boxes.Find(Of CheckEdit)(a, "chkAlertExport").Checked = True
        Boxes.Find(Of TextEdit)(a, "txtExpDocCount").Text = "50"
        apply.PerformClick()
        b.Dispose()
        a.ParentForm.Dispose()
        Assert.Equal({Boxes.Msg("EA6"), Boxes.Msg("LC7"), Boxes.Msg("EA9")}, b.Texts)
        Assert.Equal("ops@corp.example", SqlServerFixture.Scalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='EMAILTO'"))
        Assert.Equal(50, CInt(SqlServerFixture.Scalar("SELECT TAGPARAM FROM SERVERSETTINGS WHERE TAGNAME='DOCEXPORT'")))
    End Sub

    <Fact>
    Public Sub BroadcastNeedsASubjectAndReachesEveryActiveUserWithAnAddress()
        Dim a As Global.EmailSetup.EmailAlert = Host(New Global.EmailSetup.EmailAlert)
        Dim n As Integer = SqlServerFixture.Smtp.Mails.Count
        Dim b As New Boxes(Sub(f)
                               Boxes.Find(Of SimpleButton)(f, "cmdSend").PerformClick()
                               Boxes.Find(Of TextEdit)(f, "txtSubject").Text = "Maintenance"
                               Boxes.Find(Of MemoEdit)(f, "txtMsg").Text = "The server restarts at 18:00."
                               Boxes.Find(Of SimpleButton)(f, "cmdSend").PerformClick()
                           End Sub)
        Boxes.Find(Of SimpleButton)(a, "btnBroadcast").PerformClick()
        b.Dispose()
        a.ParentForm.Dispose()
        Assert.Equal({Boxes.Msg("EA10"), Boxes.Msg("EA13")}, b.Texts)
        Assert.Equal("admin@corp.example;jane@corp.example;", Mail(n).Key)
        Assert.Contains("Subject: Maintenance", Mail(n).Value)
    End Sub
End Class
