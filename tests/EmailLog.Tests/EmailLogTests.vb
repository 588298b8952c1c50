' Drives the e-mail log control against the seeded database. Log hosts the control on a shown
' form. Rows reads what the grid is bound to, and Details focuses a grid row and reads its three
' detail panes. Purge picks a day and clicks purge while Boxes gives the answer. Each test builds
' its own control and disposes its form when done.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports EmailLog

<Collection("db")>
Public Class EmailLogTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' The log control as 019's FrmEmailFailurelog sets it up (that designer, then ConString and Userid before Load).
    Private Shared Function Log(ByVal usedFor As ctrlEmailLog.UsedFor, ByVal user As String) As ctrlEmailLog
        Dim f As New Form
        Dim c As New ctrlEmailLog With {.IsAdmin = False, .IsUsedAT = ctrlEmailLog.UsedAt.Server, .IsUsedFor = usedFor}
        f.Controls.Add(c)
        c.ConString = SqlServerFixture.ConnectionString
        c.Userid = user
        ' f.Show brings on Load, so it must stay the last step, after every property is assigned.
        f.Show()
        Return c
    End Function

    Private Shared Function Rows(ByVal c As ctrlEmailLog, ByVal col As String) As String()
        ' Values come from the grid's bound DataTable in row order; CStr throws on DBNull, so only
        ' columns without nulls can be read this way.
        Return CType(Boxes.Find(Of GridControl)(c, "gdEmailLog").DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(col))).ToArray
    End Function

    ' Focuses row h and returns the detail panes: attachments, message, error.
    Private Shared Function Details(ByVal c As ctrlEmailLog, ByVal h As Integer) As String()
        Dim v As Views.Grid.GridView = CType(Boxes.Find(Of GridControl)(c, "gdEmailLog").MainView, Views.Grid.GridView)
        v.FocusedRowHandle = h
        Return {Boxes.Find(Of TextEdit)(c, "txtAttachments").Text, Boxes.Find(Of Control)(c, "rcMessage").Text.Trim, Boxes.Find(Of MemoEdit)(c, "meError").Text}
    End Function

    Private Shared Function Purge(ByVal c As ctrlEmailLog, ByVal d As Object, ByVal answer As DialogResult) As Boxes
        Dim dt As DateEdit = Boxes.Find(Of DateEdit)(c, "dtPurgeEmail")
        ' The date is first moved to another value so that assigning d is always a change, even
        ' when d is Nothing.
        dt.EditValue = #2000-01-01#
        dt.EditValue = d
        Using b As New Boxes(answer)
            Boxes.Find(Of SimpleButton)(c, "btnPurgeEmail").PerformClick()
            Return b
        End Using
    End Function

    <Fact>
    Public Sub EmailLogListsTheUsersMailsAndShowsDetails()
        Dim c As ctrlEmailLog = Log(ctrlEmailLog.UsedFor.EmailTemplate, "UR0001")
        Assert.Equal({"Offer", "Old"}, Rows(c, "SUBJECT"))
        Assert.Equal({"", "Old", ""}, Details(c, 1))
        ' The row's FLID list FL00000001,FL00000002 is shown as the two file names joined by a
        ' comma and space, and the stored <p>Hello</p> shows only its text.
        Assert.Equal({"offer.pdf, terms.doc", "Hello", ""}, Details(c, 0))
        c.ParentForm.Dispose()
    End Sub

    <Fact>
    Public Sub FailedAlertLogListsFailedMailsAndShowsDetails()
        Dim c As ctrlEmailLog = Log(ctrlEmailLog.UsedFor.FailedEmails, "UR0001")
        Assert.Equal("Alert new", Rows(c, "EMAILSUBJECT")(0))
        Assert.DoesNotContain("Alert sent", Rows(c, "EMAILSUBJECT"))
        ' Alert attachments show the folder path Main\Sales before the file name, while template
        ' mails show bare names.
        Assert.Equal({"Main\Sales\offer.pdf", "Body new", "SMTP 550"}, Details(c, 0))
        c.ParentForm.Dispose()
    End Sub

    <Fact>
    Public Sub PurgeRemovesTheUsersMailsBeforeTheDayOnly()
        Dim c As ctrlEmailLog = Log(ctrlEmailLog.UsedFor.EmailTemplate, "UR0002")
        ' The picked day carries 15:00, yet Mia old, a minute before the previous midnight, goes
        ' and Mia new, five minutes after midnight, stays: the cut falls at the start of the day.
        Assert.Equal({Boxes.Res("Msg1")}, Purge(c, #2026-03-01 15:00#, DialogResult.Yes).Texts)
        Assert.Equal({"Mia new"}, Rows(c, "SUBJECT"))
        ' UR0001's older Old row survives, so the purge touches only the signed-in user's rows.
        Assert.Equal(1, SqlServerFixture.Scalar("SELECT COUNT(*) FROM ET_EMAILTEMPLATE_LOG WHERE ID='L000000002'"))
        c.ParentForm.Dispose()
    End Sub

    <Fact>
    Public Sub FailedAlertPurgeRemovesOlderAlerts()
        Dim c As ctrlEmailLog = Log(ctrlEmailLog.UsedFor.FailedEmails, "UR0001")
        Purge(c, #2026-02-01#, DialogResult.Yes)
        Assert.Equal({"Alert new"}, Rows(c, "EMAILSUBJECT"))
        c.ParentForm.Dispose()
    End Sub

    <Fact>
    Public Sub PurgeWithoutDateOrAnsweredNoKeepsTheLog()
        Dim c As ctrlEmailLog = Log(ctrlEmailLog.UsedFor.EmailTemplate, "UR0001")
        ' With no date nothing is asked and nothing purged; answering No still shows the one
        ' question.
        Assert.Empty(Purge(c, Nothing, DialogResult.Yes).Texts)
        Assert.Single(Purge(c, #2026-03-01#, DialogResult.No).Texts)
        Assert.Equal({"Offer", "Old"}, Rows(c, "SUBJECT"))
        c.ParentForm.Dispose()
    End Sub
End Class
