' Drives the Outlook add-in through its ribbon buttons, option dialogs and mail sending, using a
' real Outlook instance and the collection's database. Outlook, the add-in and the explorer ribbon
' are shared fields: the first test instance creates them and later instances reuse them. Every
' constructor reruns MainModule.Main and hands its user defaults to the add-in's module. Tests
' build a mail from a MIME file and start a job inside ImportDialog.Import or under a Boxes scope
' that answers its dialogs. They then check CONTAINER, USER_SETTINGS or OUTLOOK_IGNORELIST, and
' set back the settings and rows they changed.
Imports DVImport
Imports DVSBOutlook07
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Joining the "db" collection gives this class the same SqlServerFixture as the other add-in test
''' classes, and xUnit does not run tests of one collection in parallel, so the shared Outlook and
''' database rows are used by one test at a time.
''' </summary>
<Collection("db")>
Public Class OutlookAddInTests
    ' The host's part, once (the add-in's Globals take one add-in): Outlook, the add-in created and started as the
    ' host does, the explorer's ribbon loaded.
    Private Shared app As Outlook.Application
    ''' <summary>
    ''' Shared, so every test instance works with the one add-in object; its Nothing value is what
    ''' tells the constructor that the host has not been started yet.
    ''' </summary>
    Private Shared addin As ThisAddIn
    Private Shared explorer As RibbonHost
    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test writes its mail file into a fresh
    ''' folder of its own.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "DVSBOutlook07.Tests", Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' fx is not used here; declaring it makes xUnit supply the collection fixture, with its seeded
    ''' database, before the test starts.
    ''' </summary>
    Public Sub New(fx As SqlServerFixture)
        Directory.CreateDirectory(dir)
        ' Only the first instance starts Outlook and the add-in; later tests find the shared
        ' fields already set and skip this block.
        If addin Is Nothing Then
            app = New Outlook.Application
            addin = AddInHost.Load(Of ThisAddIn)(app)
            AddInHost.Start(addin)
            explorer = AddInHost.LoadRibbon(addin, "Microsoft.Outlook.Explorer")
        End If
        ' New String(0) {} is a one-element array whose single item is Nothing, not an empty
        ' array.
        MainModule.Main(New String(0) {})
        ' The add-in's module type is reached by reflection; its objUserDefaults is set to the
        ' object Main just prepared, which the tests later change through
        ' MainModule.objUserDefaults.
        GetType(ThisAddIn).Assembly.GetType("DVSBOutlook07.ModMain").GetField("objUserDefaults").SetValue(Nothing, MainModule.objUserDefaults)
        ' Clearing dtIgnoreList before each test keeps whatever an earlier test left there from
        ' reaching this one.
        GetType(ThisAddIn).Assembly.GetType("DVSBOutlook07.ModMain").GetField("dtIgnoreList").SetValue(Nothing, Nothing)
    End Sub

    ' A mail from the sender with one attached text file, selected in the explorer.
    Private Function Mail(ByVal from As String, ByVal subject As String, Optional ByVal [to] As String = "me@example.org") As Outlook.MailItem
        ' Every call overwrites the same mail.eml, so a test comparing stored bytes with this file
        ' must do so before it builds another mail.
        Dim p As String = Path.Combine(dir, "mail.eml")
        ' A multipart/mixed message: a plain text body and one text/plain attachment, figures.txt,
        ' whose content is the "12 34 56" the attachment tests expect to find in the database.
        File.WriteAllText(p, "From: Ann <" & from & ">" & vbCrLf & "To: " & [to] & vbCrLf & "Subject: " & subject & vbCrLf &
            "MIME-Version: 1.0" & vbCrLf & "Content-Type: multipart/mixed; boundary=""b1""" & vbCrLf & vbCrLf &
            "--b1" & vbCrLf & "Content-Type: text/plain" & vbCrLf & vbCrLf & "See the figures." & vbCrLf &
            "--b1" & vbCrLf & "Content-Type: text/plain; name=""figures.txt""" & vbCrLf & "Content-Disposition: attachment; filename=""figures.txt""" & vbCrLf & vbCrLf &
            "12 34 56" & vbCrLf & "--b1--" & vbCrLf)
        Return app.OpenMail(p)
    End Function

    ' A ribbon button whose job hands files to 009's import dialog, which files them into the folder picked.
    Private Function Import(ByVal button As String) As Boolean
        ' The second argument, Nothing, adds no dialog handlers; the Boolean result is what the
        ' tests assert, True where the job filed something and False where the test expects
        ' nothing filed.
        Return ImportDialog.Import(Sub() explorer.Click(button), Nothing)
    End Function

    ''' <summary>
    ''' Looks a stored document up by file name; the tests use a Nothing result to mean that no row
    ''' was filed under that name.
    ''' </summary>
    Private Shared Function Document(ByVal name As String) As Byte()
        Return CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM CONTAINER WHERE FILENAME=@p0", name), Byte())
    End Function

    ' The Options dialog shows its controls in place (OK and Cancel side by side at its foot) and keeps what is set.
    <Fact>
    Public Sub OptionsAreLaidOutAndKeptOnOk()
        ' Filled inside the dialog handler, because the form is closed by its OK click and gone
        ' before the assertions run.
        Dim okBox, cancelBox As Drawing.Rectangle, client As Drawing.Size
        Using bx As New Boxes
            ' The handler is registered before the ribbon click that opens frmOption, and it runs
            ' while that dialog is showing.
            bx.On(Of frmOption)(Sub(f)
                                    Dim ok As Control = Boxes.Find(Of Control)(f, "btnOk"), cancel As Control = Boxes.Find(Of Control)(f, "btnCancel")
                                    ' Each button's client rectangle is taken to screen
                                    ' coordinates and back into the form's client area, so the
                                    ' offsets of any containers between button and form are
                                    ' included.
                                    okBox = f.RectangleToClient(ok.RectangleToScreen(ok.ClientRectangle))
                                    cancelBox = f.RectangleToClient(cancel.RectangleToScreen(cancel.ClientRectangle))
                                    client = f.ClientSize
                                    Boxes.Find(Of DevExpress.XtraEditors.CheckEdit)(f, "ckbAttachmentTypes").Checked = True
                                    ' The value is typed as ".pdf", but the test expects "PDF" in
                                    ' USER_SETTINGS: the dot dropped and the letters upper-cased.
                                    Boxes.Find(Of Control)(f, "txtAttachmentsTypes").Text = ".pdf"
                                    CType(ok, Button).PerformClick()
                                End Sub)
            explorer.Click("cmdOptionTab")
        End Using
        ' Three layout rules: OK ends above the client area's bottom, Cancel ends inside its
        ' width, and OK lies wholly left of Cancel; the message shows both rectangles when the
        ' check fails.
        Assert.True(okBox.Bottom <= client.Height AndAlso cancelBox.Right <= client.Width AndAlso okBox.Right < cancelBox.Left, okBox.ToString & cancelBox.ToString)
        Assert.Equal("PDF", CStr(SqlServerFixture.Scalar("SELECT CURRENTVALUE FROM USER_SETTINGS WHERE USERID='UR0001' AND TAGCODE='AttachmentsTypes'")))
        ' Removes the stored attachment types so later tests see no attachment filter.
        SqlServerFixture.Scalar("DELETE FROM USER_SETTINGS WHERE TAGCODE='AttachmentsTypes'")
    End Sub

    <Fact>
    Public Sub SaveMailFilesTheSelectedMail()
        ' The colon in the subject is what the expected file name "Quarterly; figures.msg" shows
        ' replaced by a semicolon.
        Dim m As Outlook.MailItem = Mail("ann@example.com", "Quarterly: figures")
        Assert.True(Import("cmdSaveMailTab"))
        ' The subject made a file name (changeString), the mail's file its content.
        Assert.Equal(File.ReadAllBytes(Path.Combine(dir, "mail.eml")), Document("Quarterly; figures.msg"))
        ' Save Mail files the whole mail only; its attachment gets no row of its own.
        Assert.Null(Document("figures.txt"))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    ' Save Mail in a read window files the mail open there, once, whatever the explorer has selected (here nothing).
    <Fact>
    Public Sub SaveMailInAReadWindowFilesTheOpenMail()
        Dim m As Outlook.MailItem = Mail("ann@example.com", "Minutes of May")
        ' Display opens the mail in a read window, the window whose ribbon the test loads below.
        app.Display(m)
        Dim sel As Outlook.Selection = app.ActiveExplorer().Selection
        ' Invoke's argument array holds one item, an empty object array, which is passed to
        ' Selection's non-public Set.
        sel.GetType().GetMethod("Set", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(sel, {New Object() {}})
        ' The read window's ribbon is loaded for this call only, and its BtnSaveMail is clicked.
        Assert.True(ImportDialog.Import(Sub() AddInHost.LoadRibbon(addin, "Microsoft.Outlook.Mail.Read").Click("BtnSaveMail"), Nothing))
        ' A count of one shows that the mail was filed once, even with a read window and an
        ' explorer both present.
        Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM CONTAINER")))
        Assert.NotNull(Document("Minutes of May.msg"))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    <Fact>
    Public Sub SaveAttachmentFilesTheMailsAttachment()
        Mail("ann@example.com", "Figures")
        ' The attachment button is expected to be enabled for a mail that carries an attachment,
        ' before it is clicked.
        Assert.True(CBool(explorer.Get("cmdSaveAttachmentTab", "Enabled")))
        Assert.True(Import("cmdSaveAttachmentTab"))
        ' The stored bytes are decoded as UTF-8 and compared with the attachment text written by
        ' Mail.
        Assert.Equal("12 34 56", Text.Encoding.UTF8.GetString(Document("figures.txt")))
        ' Saving the attachment does not also file the mail under its subject.
        Assert.Null(Document("Figures.msg"))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    ' A mail sent with the options' save-to-Melranex on: frmSavetoDV asks, Save files the mail.
    <Fact>
    Public Sub SendingPromptsAndSavesTheMail()
        ' With this flag on, sending the mail is expected to bring up frmSavetoDV; Finally turns
        ' it off again, so later sends show no prompt.
        MainModule.objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.SaveToMelranexFlag, True)
        Try
            Dim m As Outlook.MailItem = Mail("me@example.org", "Offer", "bob@example.net")
            ' The second lambda sets up the Boxes scope: when frmSavetoDV appears, its btnSave is
            ' clicked.
            Assert.True(ImportDialog.Import(Sub() m.Send(), Sub(bx) bx.On(Of frmSavetoDV)(Sub(f) Boxes.Find(Of DevExpress.XtraEditors.SimpleButton)(f, "btnSave").PerformClick())))
            Assert.NotNull(Document("Offer.msg"))
        Finally
            MainModule.objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.SaveToMelranexFlag, False)
            ' Runs even when an assertion fails, so the next test starts with the flag off and
            ' CONTAINER empty.
            SqlServerFixture.Scalar("DELETE FROM CONTAINER")
        End Try
    End Sub

    ' The ignore list: a domain added through the options (frmIgnoreList, frmNewEmail: ADDEDITIGNORELIST) and a
    ' recipient added from the send prompt are not asked about again.
    <Fact>
    Public Sub IgnoreListedRecipientsAreNotPrompted()
        ' Three nested Boxes scopes, each set up before the click that opens its form: options,
        ' then ignore list, then new entry.
        Using bx As New Boxes
            bx.On(Of frmOption)(Sub(f)
                                    Using b2 As New Boxes
                                        b2.On(Of frmIgnoreList)(Sub(l)
                                                                    Using b3 As New Boxes
                                                                        b3.On(Of frmNewEmail)(Sub(n)
                                                                                                  Boxes.Find(Of DevExpress.XtraEditors.TextEdit)(n, "txtName").Text = "Spam"
                                                                                                  ' Entered with a leading @; the test expects the
                                                                                                  ' domain stored without it in EMAILID.
                                                                                                  Boxes.Find(Of DevExpress.XtraEditors.TextEdit)(n, "txtEmail").Text = "@spam.example"
                                                                                                  Boxes.Find(Of DevExpress.XtraEditors.SimpleButton)(n, "btnSave").PerformClick()
                                                                                              End Sub)
                                                                        Boxes.Find(Of DevExpress.XtraEditors.SimpleButton)(l, "btnAdd").PerformClick()
                                                                    End Using
                                                                    l.Close()
                                                                End Sub)
                                        Boxes.Find(Of DevExpress.XtraEditors.SimpleButton)(f, "btnIgnoreList").PerformClick()
                                    End Using
                                    ' Each form is closed from its own handler so that the click
                                    ' that opened it returns and the outer handler can go on.
                                    f.Close()
                                End Sub)
            explorer.Click("cmdOptionTab")
        End Using
        Assert.Equal("spam.example", CStr(SqlServerFixture.Scalar("SELECT EMAILID FROM OUTLOOK_IGNORELIST WHERE USERID='UR0001'")))
        MainModule.objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.SaveToMelranexFlag, True)
        Try
            ' Counts how many times frmSavetoDV is shown over the three sends below.
            Dim prompts As Integer = 0
            ' Answers every prompt with btnAddIgnoreList, which is expected to add the recipient
            ' to the list instead of filing the mail.
            Dim addToList As Action(Of Boxes) = Sub(bx) bx.On(Of frmSavetoDV)(Sub(f)
                                                                                   prompts += 1
                                                                                   Boxes.Find(Of DevExpress.XtraEditors.SimpleButton)(f, "btnAddIgnoreList").PerformClick()
                                                                               End Sub)
            Dim m As Outlook.MailItem = Mail("me@example.org", "Offer", "offers@spam.example")
            ' A recipient in the listed domain: no prompt, and Import returns False because
            ' nothing was filed.
            Assert.False(ImportDialog.Import(Sub() m.Send(), addToList))
            Assert.Equal(0, prompts)
            ' A recipient not on the list is prompted once, and its full address is expected in
            ' OUTLOOK_IGNORELIST.
            m = Mail("me@example.org", "Lunch", "bob@example.net")
            ImportDialog.Import(Sub() m.Send(), addToList)
            Assert.Equal(1, prompts)
            Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM OUTLOOK_IGNORELIST WHERE EMAILID='bob@example.net'")))
            ' Sending that mail again brings no second prompt, because the address is now on the
            ' list.
            ImportDialog.Import(Sub() m.Send(), addToList)
            Assert.Equal(1, prompts)
            ' The mail was never filed: the only prompt was answered by adding to the list.
            Assert.Null(Document("Lunch.msg"))
        Finally
            MainModule.objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.SaveToMelranexFlag, False)
            ' Removes both the domain entry and the address entry before the next test.
            SqlServerFixture.Scalar("DELETE FROM OUTLOOK_IGNORELIST")
        End Try
    End Sub

    ' The ignore list's Delete for a user who is no administrator: another user's shared entry stays, as Edit refuses it;
    ' the user's own entry goes.
    <Fact>
    Public Sub IgnoreListDeleteKeepsAnotherUsersSharedEntry()
        ' Kept so that Finally can restore the administrator flag whatever happens.
        Dim admin As Boolean = MainModule.blnIsAdmin
        ' Two entries: one belonging to the other seeded user with VISIBILITY 0, and one belonging
        ' to the signed-in user with VISIBILITY 1.
        SqlServerFixture.Scalar("INSERT INTO OUTLOOK_IGNORELIST (USERID,EMAILNAME,EMAILID,VISIBILITY) VALUES ('UR0002','Shared','shared.example',0),('UR0001','Mine','mine.example',1)")
        MainModule.blnIsAdmin = False
        Try
            ' Every message box is answered Yes, so a delete confirmation is always accepted and
            ' the entry kept can only come from the list's own refusal.
            Using bx As New Boxes(DialogResult.Yes)
                bx.On(Of frmIgnoreList)(Sub(l)
                                            Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(Boxes.Find(Of DevExpress.XtraGrid.GridControl)(l, "gdIgnoreList").MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                                            For Each id As String In {"shared.example", "mine.example"}
                                                ' Focuses the row by its EMAILID; First throws and
                                                ' fails the test if the grid does not show that
                                                ' entry.
                                                gv.FocusedRowHandle = Enumerable.Range(0, gv.RowCount).First(Function(h) CStr(gv.GetRowCellValue(h, "EMAILID")) = id)
                                                Boxes.Find(Of DevExpress.XtraEditors.SimpleButton)(l, "btnDelete").PerformClick()
                                            Next
                                            l.Close()
                                        End Sub)
                ' The list is opened directly, not through the options dialog, with the handler
                ' above registered beforehand.
                Using f As New frmIgnoreList
                    f.ShowDialog()
                End Using
            End Using
            ' The other user's entry is still present after its Delete.
            Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM OUTLOOK_IGNORELIST WHERE EMAILID='shared.example'")))
            ' The user's own entry is gone after its Delete.
            Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM OUTLOOK_IGNORELIST WHERE EMAILID='mine.example'")))
        Finally
            MainModule.blnIsAdmin = admin
            SqlServerFixture.Scalar("DELETE FROM OUTLOOK_IGNORELIST")
        End Try
    End Sub

    ' The attachment types of the options: an attachment of another type is not saved.
    <Fact>
    Public Sub AttachmentOfAnotherTypeIsNotSaved()
        ' A comma-separated list of upper-case extensions; the mail's attachment is a .txt file,
        ' which is not among them.
        MainModule.objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.AttachmentsTypes, "PDF, DOCX")
        Try
            Mail("ann@example.com", "Figures")
            ' Import returns False here because nothing passed the type filter.
            Assert.False(Import("cmdSaveAttachmentTab"))
            Assert.Null(Document("figures.txt"))
        Finally
            ' Finally puts the setting back even if an assertion fails.
            MainModule.objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.AttachmentsTypes, "")
        End Try
    End Sub
    ' Without the client signed in, the save asks for it (Retry starts it, Cancel) and files nothing.
    <Fact>
    Public Sub NoSaveWithoutTheClient()
        Mail("ann@example.com", "Minutes")
        Dim texts As List(Of String)
        ' Writing "False" to LIn under the current user's key makes the client count as signed
        ' out; Finally writes "True" back so later tests find it signed in.
        Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", True).SetValue("LIn", "False")
        Try
            ' Cancel answers the sign-in prompt, so no retry starts the client.
            Using bx As New Boxes(DialogResult.Cancel)
                explorer.Click("cmdSaveMailTab")
                ' Read inside the Using, while the Boxes scope still holds what it caught.
                texts = bx.Texts
            End Using
        Finally
            Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", True).SetValue("LIn", "True")
        End Try
        ' Exactly one message is expected: two resource texts joined by a space and formatted with
        ' the client's long title.
        Assert.Equal({String.Format(Boxes.Res("msg1") & " " & Boxes.Res("msg4"), GalbeRio.ModMain.strDVTitleLongClient)}, texts)
        Assert.Null(Document("Minutes.msg"))
    End Sub
End Class
