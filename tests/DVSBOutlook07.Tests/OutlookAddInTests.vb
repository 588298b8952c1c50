Imports DVImport
Imports DVSBOutlook07
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools
Imports Outlook = Microsoft.Office.Interop.Outlook

<Collection("db")>
Public Class OutlookAddInTests
    ' The host's part, once (the add-in's Globals take one add-in): Outlook, the add-in created and started as the
    ' host does, the explorer's ribbon loaded.
    Private Shared app As Outlook.Application
    Private Shared addin As ThisAddIn
    Private Shared explorer As RibbonHost
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "DVSBOutlook07.Tests", Guid.NewGuid.ToString("N"))

    Public Sub New(fx As SqlServerFixture)
        Directory.CreateDirectory(dir)
        ' The session start decrypts the stored password through the placeholder key, which gives none: the test
        ' hands the session the connection the settings name.
        MainModule.objDB = New DBOperation.clsSQLDBOperation(SqlServerFixture.ConnectionString)
        JalraVex.mainmodule.ConnectionString = SqlServerFixture.ConnectionString
        GetType(OpenVault.frmOpenvault).Assembly.GetType("OpenVault.modOpenvault").GetField("objDB").SetValue(Nothing, MainModule.objDB)
        If addin Is Nothing Then
            app = New Outlook.Application
            addin = AddInHost.Load(Of ThisAddIn)(app)
            AddInHost.Start(addin)
            explorer = AddInHost.LoadRibbon(addin, "Microsoft.Outlook.Explorer")
        End If
        MainModule.Main(New String(0) {})
        GetType(ThisAddIn).Assembly.GetType("DVSBOutlook07.ModMain").GetField("objUserDefaults").SetValue(Nothing, MainModule.objUserDefaults)
        GetType(ThisAddIn).Assembly.GetType("DVSBOutlook07.ModMain").GetField("dtIgnoreList").SetValue(Nothing, Nothing)
    End Sub

    ' A mail from the sender with one attached text file, selected in the explorer.
    Private Function Mail(ByVal from As String, ByVal subject As String) As Outlook.MailItem
        Dim p As String = Path.Combine(dir, "mail.eml")
        File.WriteAllText(p, "From: Ann <" & from & ">" & vbCrLf & "To: me@example.org" & vbCrLf & "Subject: " & subject & vbCrLf &
            "MIME-Version: 1.0" & vbCrLf & "Content-Type: multipart/mixed; boundary=""b1""" & vbCrLf & vbCrLf &
            "--b1" & vbCrLf & "Content-Type: text/plain" & vbCrLf & vbCrLf & "See the figures." & vbCrLf &
            "--b1" & vbCrLf & "Content-Type: text/plain; name=""figures.txt""" & vbCrLf & "Content-Disposition: attachment; filename=""figures.txt""" & vbCrLf & vbCrLf &
            "12 34 56" & vbCrLf & "--b1--" & vbCrLf)
        Return app.OpenMail(p)
    End Function

    ' A ribbon button whose job hands files to 009's import dialog, which files them into the folder picked.
    Private Function Import(ByVal button As String) As Boolean
        Dim shown As Boolean = False
        Using bx As New Boxes
            bx.On(Of frmAddFileFolder)(Sub(f)
                                           shown = True
                                           Using b2 As New Boxes
                                               b2.On(Of OpenVault.frmOpenvault)(Sub(ov)
                                                                                    ov.arrIDPath.Add("CB00000001\FD00000001")
                                                                                    ov.arrNamePath.Add("Repository\Main\Letters")
                                                                                    ov.DialogResult = DialogResult.OK
                                                                                End Sub)
                                               f.cmdPath.PerformClick(f.cmdPath.Properties.Buttons(0))
                                           End Using
                                           f.PropProf.ProfileId = "PR0001"
                                           f.cmdImport.PerformClick()
                                       End Sub)
            explorer.Click(button)
        End Using
        Return shown
    End Function

    Private Shared Function Document(ByVal name As String) As Byte()
        Return CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM CONTAINER WHERE FILENAME=@p0", name), Byte())
    End Function

    <Fact>
    Public Sub SaveMailFilesTheSelectedMail()
        Dim m As Outlook.MailItem = Mail("ann@example.com", "Quarterly: figures")
        Assert.True(Import("cmdSaveMailTab"))
        ' The subject made a file name (changeString), the mail's file its content.
        Assert.Equal(File.ReadAllBytes(Path.Combine(dir, "mail.eml")), Document("Quarterly; figures.msg"))
        Assert.Null(Document("figures.txt"))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    <Fact>
    Public Sub SaveAttachmentFilesTheMailsAttachment()
        Mail("ann@example.com", "Figures")
        Assert.True(CBool(explorer.Get("cmdSaveAttachmentTab", "Enabled")))
        Assert.True(Import("cmdSaveAttachmentTab"))
        Assert.Equal("12 34 56", Text.Encoding.UTF8.GetString(Document("figures.txt")))
        Assert.Null(Document("Figures.msg"))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    ' The options' ignore list: an entry added through frmIgnoreList and frmNewEmail (ADDEDITIGNORELIST); a mail
    ' from that domain is then not saved.
    <Fact>
    Public Sub IgnoreListedSenderIsNotSaved()
        Using bx As New Boxes
            bx.On(Of frmOption)(Sub(f)
                                    Using b2 As New Boxes
                                        b2.On(Of frmIgnoreList)(Sub(l)
                                                                    Using b3 As New Boxes
                                                                        b3.On(Of frmNewEmail)(Sub(n)
                                                                                                  Boxes.Find(Of DevExpress.XtraEditors.TextEdit)(n, "txtName").Text = "Spam"
                                                                                                  Boxes.Find(Of DevExpress.XtraEditors.TextEdit)(n, "txtEmail").Text = "@spam.example"
                                                                                                  Boxes.Find(Of DevExpress.XtraEditors.SimpleButton)(n, "btnSave").PerformClick()
                                                                                              End Sub)
                                                                        Boxes.Find(Of DevExpress.XtraEditors.SimpleButton)(l, "btnAdd").PerformClick()
                                                                    End Using
                                                                    l.Close()
                                                                End Sub)
                                        Boxes.Find(Of DevExpress.XtraEditors.SimpleButton)(f, "btnIgnoreList").PerformClick()
                                    End Using
                                    f.Close()
                                End Sub)
            explorer.Click("cmdOptionTab")
        End Using
        Assert.Equal("spam.example", CStr(SqlServerFixture.Scalar("SELECT EMAILID FROM OUTLOOK_IGNORELIST WHERE USERID='UR0001'")))
        Mail("offers@spam.example", "Offer")
        Assert.False(Import("cmdSaveMailTab"))
        Assert.Null(Document("Offer.msg"))
        SqlServerFixture.Scalar("DELETE FROM OUTLOOK_IGNORELIST")
    End Sub

    ' The attachment types of the options: an attachment of another type is not saved.
    <Fact>
    Public Sub AttachmentOfAnotherTypeIsNotSaved()
        MainModule.objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.AttachmentsTypes, "PDF, DOCX")
        Try
            Mail("ann@example.com", "Figures")
            Assert.False(Import("cmdSaveAttachmentTab"))
            Assert.Null(Document("figures.txt"))
        Finally
            MainModule.objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.AttachmentsTypes, "")
        End Try
    End Sub
End Class
