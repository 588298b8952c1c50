' Drives the E-mail Capture tab end to end: each test opens the tab, registers handlers for the
' job dialog and the rule dialog, clicks the tab's save button, and then reads the stored rows
' back with SQL. Job and MailRule build the handlers, and Job's Add click is what brings up the
' rule dialog that MailRule fills. Every job gets a fresh random name, so runs against the shared
' "db" collection never match each other's rows. Each test asserts that no message box text was
' collected before it checks the database.
Imports DevExpress.XtraEditors
Imports Server_Application

' E-mail capture jobs and their rules as the E-mail Capture tab adds and edits them.
<Collection("db")>
Public Class EmailCaptureTests
    ''' <summary>
    ''' Each test instance connects through the shared SQL Server fixture before it opens any form.
    ''' </summary>
    Public Sub New(fx As SqlServerFixture)
        Connect(fx)
    End Sub

    ' The job's first tab as a verified mailbox leaves it, then Next, the rule dialog (Add), Save.
    Private Shared Function Job(ByVal name As String, ByVal port As String) As Action(Of frmEmailCapture)
        ' The fields are filled in dialog order; btnNext1 is enabled by hand before it is clicked,
        ' and its Enabled state is otherwise left to the dialog's own checks.
        Return Sub(d)
                   Boxes.Find(Of TextEdit)(d, "txtEmailName").Text = name
                   Boxes.Find(Of TextEdit)(d, "txtServer").Text = "127.0.0.1"
                   Boxes.Find(Of TextEdit)(d, "txtUserName").Text = "capture@example.org"
                   Boxes.Find(Of LookUpEdit)(d, "lkpMailServer").EditValue = 2
                   ' A Nothing port leaves the port box as the dialog set it, so only the port
                   ' test overrides it.
                   If port IsNot Nothing Then Boxes.Find(Of TextEdit)(d, "txtPort").Text = port
                   Dim folders As ComboBoxEdit = Boxes.Find(Of ComboBoxEdit)(d, "cmbFolder")
                   ' The folder list is filled here and not read from a server, so "INBOX" is the
                   ' only choice and index 0 selects it.
                   folders.Properties.Items.Add("INBOX")
                   folders.SelectedIndex = 0
                   Boxes.Find(Of SpinEdit)(d, "btnInterval").EditValue = 5
                   Boxes.Find(Of SimpleButton)(d, "btnNext1").Enabled = True
                   ' Next, Add and Save must run in this order: the rule handler runs on Add, so
                   ' the rule exists before Save stores the job.
                   Click(d, "btnNext1")
                   Click(d, "btnAddNewRule")
                   Click(d, "btnFinalSave")
                   ' The dialog is closed only if Save left it open, so a second Close is never
                   ' sent to a dialog that is already gone.
                   If d.Visible Then d.Close()
               End Sub
    End Function

    ' A rule that files the mail in a top folder typed as its bare name (no "\"), as the focus leaves the box.
    Private Shared Function MailRule(ByVal folder As String) As Action(Of frmEmailCaptureRules)
        Return Sub(d)
                   Boxes.Find(Of TextEdit)(d, "txtRuleName").Text = "all mail"
                   ' Capturing all mail leaves no rule conditions to fill, so btnNext2 can move
                   ' straight on.
                   Boxes.Find(Of CheckEdit)(d, "ckbCaptureAll").Checked = True
                   Click(d, "btnNext2")
                   Boxes.Find(Of CheckEdit)(d, "cmbPDF").Checked = True
                   Boxes.Find(Of TextEdit)(d, "txtFilename").Text = "mail"
                   If folder IsNot Nothing Then
                       Dim be As ButtonEdit = Boxes.Find(Of ButtonEdit)(d, "btnEmailPDF")
                       ' Focus is given to the box, the text is typed, and focus is then moved
                       ' away, so the box's leave handling sees a bare name the way a user's
                       ' typing would.
                       be.Focus()
                       be.Text = folder
                       Boxes.Find(Of TextEdit)(d, "txtFilename").Focus()
                   Else
                       ' With no folder given, the path is written with its trailing "\" and no
                       ' focus change, so no leave handling runs on it.
                       Boxes.Find(Of Control)(d, "btnEmailPDF").Text = "Mail\"
                   End If
                   Click(d, "btnNext3")
                   ' The attachment step is filled only in the folder case, and it uses the same
                   ' focus-then-leave sequence with the same folder name.
                   If folder IsNot Nothing Then
                       Boxes.Find(Of CheckEdit)(d, "ckbAttachment").Checked = True
                       Boxes.Find(Of TextEdit)(d, "txtAttachmentName").Text = "scan"
                       Dim be As ButtonEdit = Boxes.Find(Of ButtonEdit)(d, "btnAttachmentBrowse")
                       be.Focus()
                       be.Text = folder
                       Boxes.Find(Of TextEdit)(d, "txtAttachmentName").Focus()
                   End If
                   Click(d, "btnClose")
                   If d.Visible Then d.Close()
               End Sub
    End Function

    ' Port 40000 is a valid mailbox port: Next takes it and the job is stored with it.
    <Fact>
    Public Sub AJobOnAPortAbove32767IsSaved()
        ' "e" plus eight hex digits, such as "e1a2b3c4d", gives a 9-character name that no other
        ' run shares.
        Dim name As String = "e" & Guid.NewGuid.ToString("N").Substring(0, 8)
        ' The folder is inserted only when it is missing, so a rerun never adds a second "Mail"
        ' row.
        If CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME='Mail'")) = 0 Then SqlServerFixture.Scalar("INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME) VALUES ('FM00000136','Mail')")
        Dim f As frmServer = Open("frmServer_trvLeft_Node35")
        ' Both handlers are registered before btnEmailSave is clicked, because that click is what
        ' opens the job dialog.
        Using b As New Boxes(DialogResult.Yes)
            b.On(Of frmEmailCaptureRules)(MailRule(Nothing))
            b.On(Of frmEmailCapture)(Job(name, "40000"))
            Click(f, "btnEmailSave")
            Assert.Empty(b.Texts)
        End Using
        ' 40000 is above 32767, the largest signed 16-bit value, so the assertion checks that the
        ' port is read back whole.
        Assert.Equal(40000, CInt(SqlServerFixture.Scalar("SELECT PORTNUMBER FROM EMAILCAPTURE WHERE CAPTURENAME=@p0", name)))
        f.Dispose()
    End Sub

    ' A rule opened with Edit and its own name typed again with a trailing space goes on to the next step.
    <Fact>
    Public Sub ARuleKeepsItsOwnNameWithATrailingSpace()
        Dim name As String = "e" & Guid.NewGuid.ToString("N").Substring(0, 8)
        If CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME='Mail'")) = 0 Then SqlServerFixture.Scalar("INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME) VALUES ('FM00000136','Mail')")
        Dim f As frmServer = Open("frmServer_trvLeft_Node35")
        ' The -1 start means that a handler which never ran fails the later check against 1.
        Dim page As Integer = -1
        Using b As New Boxes(DialogResult.Yes)
            b.On(Of frmEmailCaptureRules)(MailRule(Nothing))
            b.On(Of frmEmailCapture)(Sub(d)
                                         Boxes.Find(Of TextEdit)(d, "txtEmailName").Text = name
                                         Boxes.Find(Of TextEdit)(d, "txtServer").Text = "127.0.0.1"
                                         Boxes.Find(Of TextEdit)(d, "txtUserName").Text = "capture@example.org"
                                         Boxes.Find(Of LookUpEdit)(d, "lkpMailServer").EditValue = 2
                                         Dim folders As ComboBoxEdit = Boxes.Find(Of ComboBoxEdit)(d, "cmbFolder")
                                         folders.Properties.Items.Add("INBOX")
                                         folders.SelectedIndex = 0
                                         Boxes.Find(Of SpinEdit)(d, "btnInterval").EditValue = 5
                                         Boxes.Find(Of SimpleButton)(d, "btnNext1").Enabled = True
                                         Click(d, "btnNext1")
                                         Click(d, "btnAddNewRule")
                                         ' This handler is registered only after the first rule is
                                         ' added, so it serves the Edit click and not the Add
                                         ' click.
                                         b.On(Of frmEmailCaptureRules)(Sub(r)
                                                                           ' "all mail " is the name MailRule stored, plus one
                                                                           ' space.
                                                                           Boxes.Find(Of TextEdit)(r, "txtRuleName").Text = "all mail "
                                                                           Click(r, "btnNext2")
                                                                           ' Index 1 is the second tab page, the step after
                                                                           ' naming; if the name were rejected as a duplicate,
                                                                           ' the index would stay at 0.
                                                                           page = Boxes.Find(Of DevExpress.XtraTab.XtraTabControl)(r, "tcCaptureRules").SelectedTabPageIndex
                                                                           r.Close()
                                                                       End Sub)
                                         ' Row handle 0 is the only rule, the one just added, and
                                         ' it must be focused for btnEditRule to act on it.
                                         View(d, "gdRulesList").FocusedRowHandle = 0
                                         Click(d, "btnEditRule")
                                         d.Close()
                                     End Sub)
            Click(f, "btnEmailSave")
            Assert.Empty(b.Texts)
        End Using
        Assert.Equal(1, page)
        f.Dispose()
    End Sub

    ' A top folder typed as its bare name (the box adds the "\") is the folder itself: the rule stores its id, with
    ' no folder left to create below it.
    <Fact>
    Public Sub AFolderTypedAsABareTopFolderNameIsStoredAsThatFolder()
        ' The folder id is "FB" plus the name's eight hex digits: for the name "e1a2b3c4d" it is
        ' "FB1a2b3c4d", ten characters.
        Dim name As String = "e" & Guid.NewGuid.ToString("N").Substring(0, 8), folderId As String = "FB" & name.Substring(1, 8)
        ' The top folder is inserted by the test itself, so its id is known before the rule refers
        ' to it.
        SqlServerFixture.Scalar("INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME) VALUES (@p0,@p1)", folderId, "Top" & name)
        Dim f As frmServer = Open("frmServer_trvLeft_Node35")
        Using b As New Boxes(DialogResult.Yes)
            b.On(Of frmEmailCaptureRules)(MailRule("Top" & name))
            b.On(Of frmEmailCapture)(Job(name, Nothing))
            Click(f, "btnEmailSave")
            Assert.Empty(b.Texts)
        End Using
        ' Both the e-mail body location and the attachment location must hold the inserted id,
        ' since MailRule types the same bare name into both boxes.
        For Each col As String In {"EMAILBODYSAVELOCATION", "ATTACHMENTSAVELOCATION"}
            ' The nested selects go from the capture name to the job, then to its rule filing,
            ' then to the filing row; Trim strips the padding a fixed-width column can return.
            Assert.Equal(folderId, SqlServerFixture.Scalar("SELECT " & col & " FROM EMAILCAPTUREFILLING WHERE RULEFILLINGID IN (SELECT RULEFILLINGID FROM EMAILCAPTURERULEFILLING " &
                "WHERE EMAILCAPTUREID IN (SELECT EMAILCAPTUREID FROM EMAILCAPTURE WHERE CAPTURENAME=@p0))", name).ToString.Trim)
        Next
        f.Dispose()
    End Sub
End Class
