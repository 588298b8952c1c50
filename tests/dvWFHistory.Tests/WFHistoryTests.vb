Imports DevExpress.XtraGrid
Imports WF = dvWFHistory.dvWFHistory

<Collection("db")>
Public Class WFHistoryTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' The history button as the Server Manager sets it up (frmServer.3.vb): workflow tab or signature log.
    Private Shared Function Host(ByVal forWhat As WF.HistoryFor) As WF
        Dim h As New WF
        h.UserID = "UR0001"
        h.ConnectionString = SqlServerFixture.ConnectionString
        h.ControlUseAt = WF.UseAt.DigitalSignature
        h.ControlHistoryFor = forWhat
        h.LogViewMode = Global.dvWFHistory.ViewMode.None
        h.FileID = ""
        Return h
    End Function

    Private Shared Function Grid(ByVal f As Form) As DataTable
        Return CType(Dialogs.Find(Of GridControl)(f, "gdEvents").DataSource, DataTable)
    End Function

    <Fact>
    Public Sub WorkflowTabListsTheAuditLogAndItsDetails()
        Dim rows As DataTable = Nothing, runs As DataTable = Nothing
        Using d As New Dialogs
            d.On(Of Global.dvWFHistory.frmWFAuditLog)(
                Sub(f)
                    Dialogs.Find(Of Button)(f, "cmdView").PerformClick()
                    rows = Grid(f)
                    Dialogs.Find(Of Button)(f, "btnShowMore").PerformClick()
                    f.Close()
                End Sub)
            d.On(Of Global.dvWFHistory.frmMoreAuditLogDetails)(
                Sub(f)
                    runs = Grid(f)
                    f.Close()
                End Sub)
            Host(WF.HistoryFor.None).btnShowHistory.PerformClick()
        End Using
        Assert.Equal({"Review", "Pay"}, rows.Rows.Cast(Of DataRow).Select(Function(r) r("STEPNAME").ToString).ToArray)
        Assert.StartsWith("Invoice approval [", rows.Rows(0)("WFNAME").ToString)
        Assert.Equal("report.pdf,b.pdf", rows.Rows(0)("DOCNAMES"))
        Assert.Equal("bob", rows.Rows(0)("ACTIONBY"))
        Assert.Equal(1, runs.Rows.Count)
        Assert.Equal(2, runs.Rows(0).GetChildRows("WorkflowRelation1").Length)
    End Sub

    <Fact>
    Public Sub PrintBeforeViewSaysThereIsNothingToPrint()
        Using d As New Dialogs
            d.On(Of Global.dvWFHistory.frmWFAuditLog)(
                Sub(f)
                    Dialogs.Find(Of Button)(f, "cmdPrint").PerformClick()
                    f.Close()
                End Sub)
            Host(WF.HistoryFor.None).btnShowHistory.PerformClick()
            Assert.Equal({Dialogs.Res("A102")}, d.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub SignatureLogListsTheSignaturesOfTheChosenUsers()
        Dim users As String() = Nothing, rows As DataTable = Nothing
        Using d As New Dialogs
            d.On(Of Global.dvWFHistory.frmSingatureLog)(
                Sub(f)
                    Dim chkUser = Dialogs.Find(Of DevExpress.XtraEditors.CheckedComboBoxEdit)(f, "chkUser")
                    users = chkUser.Properties.Items.Cast(Of Object).Select(Function(i) i.ToString).ToArray
                    chkUser.Properties.Items(Array.IndexOf(users, "bob")).CheckState = CheckState.Checked
                    Dialogs.Find(Of Button)(f, "cmdView").PerformClick()
                    rows = Grid(f)
                    f.Close()
                End Sub)
            Host(WF.HistoryFor.User).btnShowHistory.PerformClick()
        End Using
        Assert.Equal({"Admin", "bob"}, users)
        Assert.Equal(1, rows.Rows.Count)
        Assert.Equal({"report.pdf", "bob", ""}, {rows.Rows(0)("FILEFOLDERNAME"), rows.Rows(0)("USERNAME"), rows.Rows(0)("EVENT")})
    End Sub

    <Fact>
    Public Sub SignatureLogRefusesAReversedDateRange()
        Dim rows As Object = 0
        Using d As New Dialogs
            d.On(Of Global.dvWFHistory.frmSingatureLog)(
                Sub(f)
                    Dialogs.Find(Of DevExpress.XtraEditors.CheckEdit)(f, "chkFrom").Checked = True
                    Dialogs.Find(Of DevExpress.XtraEditors.DateEdit)(f, "dtpTrailFrom").DateTime = Date.Today.AddDays(1)
                    Dialogs.Find(Of Button)(f, "cmdView").PerformClick()
                    rows = Dialogs.Find(Of GridControl)(f, "gdEvents").DataSource
                    f.Close()
                End Sub)
            Host(WF.HistoryFor.User).btnShowHistory.PerformClick()
            Assert.Equal({Dialogs.Res("M1")}, d.Texts)
        End Using
        Assert.Null(rows)
    End Sub

    ' Entries dated before the chosen day go; those of the day itself stay.
    <Fact>
    Public Sub PurgeDeletesTheSignatureLogBeforeTheChosenDay()
        Host(WF.HistoryFor.User)
        SqlServerFixture.Scalar("INSERT INTO SIGNATURE_LOG (FILEID,USERID,SIGN_TIME,REASON) VALUES ('FL00000009','UR0002','2001-01-01 15:00','old'),('FL00000009','UR0002','2001-01-02 08:00','kept')")
        Using d As New Dialogs, f As New Global.dvWFHistory.frmPurgeAudit
            f.Show()
            Dialogs.Find(Of DevExpress.XtraEditors.DateEdit)(f, "dtpPurgeDate").DateTime = #1/2/2001#
            Dialogs.Find(Of Button)(f, "cmdPurge").PerformClick()
            Assert.Equal(2, d.Texts.Count)
        End Using
        Assert.Equal("kept", SqlServerFixture.Scalar("SELECT REASON FROM SIGNATURE_LOG WHERE FILEID='FL00000009'"))
        Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM SIGNATURE_LOG WHERE FILEID='FL00000009'")))
    End Sub
End Class
