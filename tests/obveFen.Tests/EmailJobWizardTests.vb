' Runs the e-mail job wizard against the seeded database as a user would. Host builds and shows
' the wizard for a new or saved job and collects the messages it raises, C finds any named control
' inside it, and Rules fills the first step with a name, the Legal folder, the first apply-to
' choice and the Contracts profile. Tests then click Next and Save and check the message codes,
' the scheduler and close events, and the job read back from EMAILJOBCONFIGURATION. Each test
' reads what it needs, disposes the host form, then asserts.
Imports DevExpress.XtraEditors
Imports OB = obveFen

<Collection("db")>
Public Class EmailJobWizardTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' The wizard as 014's frmAutoEmail makes it for a new job: designer settings, then user, connection, mode and id;
    ' the messages it raises are kept in msgs.
    Private Shared Function Host(ByVal msgs As List(Of String), Optional ByVal id As Integer = 0) As Global.obveFen.obveFen
        ' Mode follows id: 0 opens a new job (ADD), and any other value edits that saved job; the
        ' scheduler object set here is the one whose JobId the CreateScheduler handler later
        ' reads.
        Dim w As New Global.obveFen.obveFen With {.ControlUseAt = OB.MainModule.UseAt.Server, .ObjWindowScheduler = New OB.WindowsTaskScheduler}
        w.strUserID = "UR0001"
        w.ConnectionString = SqlServerFixture.ConnectionString
        w.Mode = If(id = 0, OB.EmailFileOpenMode.ADD, OB.EmailFileOpenMode.EDIT)
        w.cId = id
        ' Each text the wizard raises is kept in msgs; tests compare these to message codes such
        ' as AES5.
        AddHandler w.DisplayErrorMessage, Sub(s) msgs.Add(s)
        ' The host form is shown but not disposed here; each test disposes it through
        ' w.ParentForm.
        Dim f As New Form With {.Size = New System.Drawing.Size(800, 640)}
        f.Controls.Add(w)
        f.Show()
        Return w
    End Function

    Private Shared Function C(Of T As Control)(ByVal w As Control, ByVal name As String) As T
        ' Controls.Find searches all nested containers; a name with no match throws on (0), and a
        ' control of another type fails the cast.
        Return CType(w.Controls.Find(name, True)(0), T)
    End Function

    ' Step 1 as a user fills it: name, the Legal folder picked in the repository dialog, files only, profile Contracts.
    Private Shared Sub Rules(ByVal w As Control, ByVal name As String)
        C(Of TextEdit)(w, "txtJobName").Text = name
        Using b As New Boxes
            ' The repository dialog is answered by adding the Legal folder's id and path to its
            ' lists and setting OK, as if the user had chosen that folder.
            b.On(Of OpenVault.frmOpenvault)(Sub(f)
                                                f.arrIDPath.Add("FD00000001")
                                                f.arrNamePath.Add("DV\Legal")
                                                f.DialogResult = DialogResult.OK
                                            End Sub)
            C(Of SimpleButton)(w, "btnAddFolder").PerformClick()
        End Using
        C(Of ComboBoxEdit)(w, "cmbApplyToFolder").SelectedIndex = 0
        ' PR0001 is the seeded profile that has the date index Expiry.
        C(Of LookUpEdit)(w, "cmbRuleProfile").EditValue = "PR0001"
    End Sub

    <Fact>
    Public Sub NewJobIsSavedWithItsRuleRecipientsAndScheduleAndASecondOfThatNameIsRefused()
        ' scheduled starts at -1 so that a CreateScheduler event that is never raised cannot match
        ' the stored id.
        Dim msgs As New List(Of String), scheduled As Integer = -1, closed As Boolean
        Dim w As Global.obveFen.obveFen = Host(msgs)
        AddHandler w.CreateScheduler, Sub() scheduled = w.ObjWindowScheduler.JobId
        AddHandler w.CloseForm, Sub() closed = True
        Rules(w, "Contract expiry")
        C(Of SimpleButton)(w, "btnNext").PerformClick()
        Assert.Equal("dms@corp.example", C(Of TextEdit)(w, "txtFromEmail").Text)
        ' The placeholders offered are the profile's indexes in sequence order, followed by File
        ' Folder Name.
        Assert.Equal({"Expiry", "Party", "File Folder Name"}, C(Of ListBoxControl)(w, "lbProperties").Items.Cast(Of Object).Select(Function(i) i.ToString))
        C(Of TextEdit)(w, "txtTo").Text = "<<Party>>,legal@corp.example"
        C(Of TextEdit)(w, "txtSubject").Text = "<<Party>> expires on <<Expiry>>"
        C(Of dvAttachment.dvAttachment)(w, "dvUsers").AddListItem("Jane Doe", "UR0102", "")
        C(Of SimpleButton)(w, "btnSave").PerformClick()
        w.ParentForm.Dispose()
        ' Saving raises AES5 and nothing else.
        Assert.Equal({"AES5"}, msgs)
        Assert.True(closed)
        Dim id As Integer = CInt(SqlServerFixture.Scalar("SELECT JOBID FROM EMAILJOBCONFIGURATION WHERE JOBNAME=@p0", "Contract expiry"))
        Assert.Equal(id, scheduled)
        Dim job As New OB.EmailJobConfig.EmailJobConfig
        job.GetDetails(id)
        Assert.Equal({"FD00000001"}, job.FolderId)
        ' PP0001, which Rules never sets, is the profile's one date index; UserGroupIDs holds the
        ' picked user, and Username holds the creating user UR0001.
        Assert.Equal(("PR0001", "PP0001", "UR0102", "UR0001"), (job.ProfileId.Trim, job.PropertyId.Trim, job.UserGroupIDs, job.Username))
        Assert.Equal(("<<Party>>,legal@corp.example", "<<Party>> expires on <<Expiry>>"), (job.EmailTo, job.Subject))

        msgs.Clear()
        w = Host(msgs)
        ' The same name in capitals is refused at Next with AES14, so the name check ignores
        ' letter case.
        Rules(w, "CONTRACT EXPIRY")
        C(Of SimpleButton)(w, "btnNext").PerformClick()
        w.ParentForm.Dispose()
        Assert.Equal({"AES14"}, msgs)
    End Sub

    ' A saved job opened again (014's Edit) and its name retyped in other letter case keeps its own name.
    <Fact>
    Public Sub JobRenamedOnlyInLetterCaseIsNotRefused()
        Dim msgs As New List(Of String)
        Dim w As Global.obveFen.obveFen = Host(msgs)
        Rules(w, "Renewals")
        C(Of SimpleButton)(w, "btnNext").PerformClick()
        C(Of TextEdit)(w, "txtTo").Text = "legal@corp.example"
        C(Of SimpleButton)(w, "btnSave").PerformClick()
        w.ParentForm.Dispose()
        msgs.Clear()
        ' Opening with the saved JOBID puts the wizard in EDIT mode; retyping the job's own name
        ' in capitals must raise nothing.
        w = Host(msgs, CInt(SqlServerFixture.Scalar("SELECT JOBID FROM EMAILJOBCONFIGURATION WHERE JOBNAME=@p0", "Renewals")))
        C(Of TextEdit)(w, "txtJobName").Text = "RENEWALS"
        C(Of SimpleButton)(w, "btnNext").PerformClick()
        w.ParentForm.Dispose()
        Assert.Empty(msgs)
    End Sub

    <Fact>
    Public Sub JobWithoutRecipientIsNotSaved()
        Dim msgs As New List(Of String)
        Dim w As Global.obveFen.obveFen = Host(msgs)
        Rules(w, "No recipient")
        C(Of SimpleButton)(w, "btnNext").PerformClick()
        C(Of SimpleButton)(w, "btnSave").PerformClick()
        w.ParentForm.Dispose()
        ' Saving with no recipient raises only AES12 and writes no row.
        Assert.Equal({"AES12"}, msgs)
        Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM EMAILJOBCONFIGURATION WHERE JOBNAME=@p0", "No recipient")))
    End Sub

    ' The wizard's Next stands inside its page, where the user can click it.
    <Fact>
    Public Sub NextStandsInsideTheWizard()
        Dim w As Global.obveFen.obveFen = Host(New List(Of String))
        Dim b As SimpleButton = C(Of SimpleButton)(w, "btnNext")
        ' Bounds is in the parent's client coordinates, so Contains is true only when the whole
        ' button lies inside it.
        Dim inside As Boolean = b.Parent.ClientRectangle.Contains(b.Bounds)
        w.ParentForm.Dispose()
        Assert.True(inside)
    End Sub

    <Fact>
    Public Sub ProfileWithoutDateIndexGivesNoRuleAndNextNeedsAFolder()
        Dim msgs As New List(Of String)
        Dim w As Global.obveFen.obveFen = Host(msgs)
        C(Of TextEdit)(w, "txtJobName").Text = "No rule"
        C(Of SimpleButton)(w, "btnNext").PerformClick()
        C(Of ComboBoxEdit)(w, "cmbApplyToFolder").SelectedIndex = 0
        ' PR0002's only index, Memo, is text, so the rule index list stays disabled; the two
        ' messages must come in the order AES15, AES4.
        C(Of LookUpEdit)(w, "cmbRuleProfile").EditValue = "PR0002"
        Dim ruleIndex As Boolean = C(Of LookUpEdit)(w, "cmbRuleIndex").Enabled
        w.ParentForm.Dispose()
        Assert.Equal({"AES15", "AES4"}, msgs)
        Assert.False(ruleIndex)
    End Sub

    ' The body is written in the template dialog the body link opens; a consolidated job's body needs a Repeat Text block.
    <Fact>
    Public Sub ConsolidatedJobIsSavedOnlyWithARepeatTextBlockInItsBody()
        Dim msgs As New List(Of String)
        Dim w As Global.obveFen.obveFen = Host(msgs)
        Rules(w, "Digest")
        C(Of SimpleButton)(w, "btnNext").PerformClick()
        C(Of TextEdit)(w, "txtTo").Text = "legal@corp.example"
        C(Of CheckEdit)(w, "chkIsConsolidateEmail").Checked = True
        ' The first body lacks a Repeat Text block, so its Save is refused with AES99; the second
        ' body has one and saves with AES5.
        For Each body As String In {"Due: <<Party>>", "Due:< RepeatText ><<Party>>< /RepeatText >"}
            Using b As New Boxes
                b.On(Of OB.frmEmailBodyTemplate)(Sub(f)
                                                     C(Of DevExpress.XtraRichEdit.RichEditControl)(f, "rcMessage").Text = body
                                                     C(Of SimpleButton)(f, "btnOK").PerformClick()
                                                 End Sub)
                ' ShowBrowser opens the template dialog, whose text the handler sets before
                ' clicking OK.
                C(Of HyperLinkEdit)(w, "hlEmailBody").ShowBrowser()
            End Using
            C(Of SimpleButton)(w, "btnSave").PerformClick()
        Next
        w.ParentForm.Dispose()
        Assert.Equal({"AES99", "AES5"}, msgs)
        ' The stored body holds the block's angle brackets as &lt; and &gt;.
        Assert.Contains("&lt; RepeatText &gt;", CStr(SqlServerFixture.Scalar("SELECT EMAILBODY FROM EMAILJOBCONFIGURATION WHERE JOBNAME=@p0 AND ISCONSOLIDATEEMAIL=1", "Digest")))
    End Sub
End Class
