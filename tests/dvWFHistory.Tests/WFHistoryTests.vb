' Exercises the workflow-history button in its workflow-audit and signature-log modes against the
' seeded database. Host sets up the button with user UR0001, the fixture's connection string and
' the chosen HistoryFor value. Pressing btnShowHistory opens a form; a handler registered with
' Boxes.On for that form's type clicks its buttons, captures the gdEvents table and closes the
' form. Assertions run after the Using block ends, on tables captured inside the handlers. The
' partial fixture at the end seeds two users, report.pdf with two signatures, and one logged run
' with two steps and one user action.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid
Imports WF = dvWFHistory.dvWFHistory

<Collection("db")>
Public Class WFHistoryTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' The history button as the Server Manager sets it up (frmServer.Constructor.vb): workflow tab or signature log.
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
        ' Each history form here names its grid gdEvents. CType throws if the DataSource is not a
        ' DataTable.
        Return CType(Boxes.Find(Of GridControl)(f, "gdEvents").DataSource, DataTable)
    End Function

    <Fact>
    Public Sub WorkflowTabListsTheAuditLogAndItsDetails()
        Dim rows As DataTable = Nothing, runs As DataTable = Nothing
        Using d As New Boxes(DialogResult.Yes)
            d.On(Of Global.dvWFHistory.frmWFAuditLog)(
                Sub(f)
                    ' cmdView loads the rows. btnShowMore opens frmMoreAuditLogDetails, and the
                    ' second handler captures that form's table.
                    Boxes.Find(Of Button)(f, "cmdView").PerformClick()
                    rows = Grid(f)
                    Boxes.Find(Of Button)(f, "btnShowMore").PerformClick()
                    f.Close()
                End Sub)
            d.On(Of Global.dvWFHistory.frmMoreAuditLogDetails)(
                Sub(f)
                    runs = Grid(f)
                    f.Close()
                End Sub)
            Host(WF.HistoryFor.None).btnShowHistory.PerformClick()
        End Using
        ' There is one row per step of the seeded run, Review before Pay.
        Assert.Equal({"Review", "Pay"}, rows.Rows.Cast(Of DataRow).Select(Function(r) r("STEPNAME").ToString).ToArray)
        ' The name is shown with a bracketed suffix, so only its start is compared.
        Assert.StartsWith("Invoice approval [", rows.Rows(0)("WFNAME").ToString)
        ' The seed stores the two names separated by ♠, and the grid shows them joined by a comma.
        Assert.Equal("report.pdf,b.pdf", rows.Rows(0)("DOCNAMES"))
        Assert.Equal("bob", rows.Rows(0)("ACTIONBY"))
        Assert.Equal(1, runs.Rows.Count)
        ' The single run has two child rows under WorkflowRelation1, matching the two seeded
        ' steps.
        Assert.Equal(2, runs.Rows(0).GetChildRows("WorkflowRelation1").Length)
    End Sub

    ' The start-type list's API entry shows the runs an API started (TRIGGERTYPE 4).
    <Fact>
    Public Sub WorkflowTabShowsTheRunsStartedThroughTheAPI()
        Dim rows As DataTable = Nothing
        ' Tags the seeded run as started through the API. The Finally block puts TRIGGERTYPE back
        ' to 1 so the other tests in the collection see the seed unchanged, even if the form
        ' handling throws.
        SqlServerFixture.Scalar("UPDATE WFINSTANCEMASTER_LOG SET TRIGGERTYPE=4 WHERE INSTANCEID=1")
        Try
            Using d As New Boxes(DialogResult.Yes)
                d.On(Of Global.dvWFHistory.frmWFAuditLog)(
                    Sub(f)
                        ' Index 4 of cmbInitiateType is the entry that selects TRIGGERTYPE 4.
                        Boxes.Find(Of DevExpress.XtraEditors.ComboBoxEdit)(f, "cmbInitiateType").SelectedIndex = 4
                        Boxes.Find(Of Button)(f, "cmdView").PerformClick()
                        rows = Grid(f)
                        f.Close()
                    End Sub)
                Host(WF.HistoryFor.None).btnShowHistory.PerformClick()
            End Using
        Finally
            SqlServerFixture.Scalar("UPDATE WFINSTANCEMASTER_LOG SET TRIGGERTYPE=1 WHERE INSTANCEID=1")
        End Try
        Assert.Equal({"Review", "Pay"}, rows.Rows.Cast(Of DataRow).Select(Function(r) r("STEPNAME").ToString).ToArray)
    End Sub

    <Fact>
    Public Sub PrintBeforeViewSaysThereIsNothingToPrint()
        Using d As New Boxes(DialogResult.Yes)
            d.On(Of Global.dvWFHistory.frmWFAuditLog)(
                Sub(f)
                    ' Print is pressed before any View has filled the grid, so exactly one
                    ' message, A102, is expected.
                    Boxes.Find(Of Button)(f, "cmdPrint").PerformClick()
                    f.Close()
                End Sub)
            Host(WF.HistoryFor.None).btnShowHistory.PerformClick()
            Assert.Equal({Boxes.Res("A102")}, d.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub SignatureLogListsTheSignaturesOfTheChosenUsers()
        Dim users As String() = Nothing, rows As DataTable = Nothing
        Using d As New Boxes(DialogResult.Yes)
            d.On(Of Global.dvWFHistory.frmSingatureLog)(
                Sub(f)
                    Dim chkUser = Boxes.Find(Of DevExpress.XtraEditors.CheckedComboBoxEdit)(f, "chkUser")
                    ' The user names are collected in list order, and bob's position is looked up
                    ' rather than assumed.
                    users = chkUser.Properties.Items.Cast(Of Object).Select(Function(i) i.ToString).ToArray
                    chkUser.Properties.Items(Array.IndexOf(users, "bob")).CheckState = CheckState.Checked
                    Boxes.Find(Of Button)(f, "cmdView").PerformClick()
                    rows = Grid(f)
                    f.Close()
                End Sub)
            Host(WF.HistoryFor.User).btnShowHistory.PerformClick()
        End Using
        ' The list holds both seeded users, Admin first.
        Assert.Equal({"Admin", "bob"}, users)
        Assert.Equal(1, rows.Rows.Count)
        ' Only bob's signature on report.pdf passes the user filter, and its EVENT is empty.
        Assert.Equal({"report.pdf", "bob", ""}, {rows.Rows(0)("FILEFOLDERNAME"), rows.Rows(0)("USERNAME"), rows.Rows(0)("EVENT")})
    End Sub

    <Fact>
    Public Sub SignatureLogRefusesAReversedDateRange()
        ' Starting at 0 rather than Nothing lets Assert.Null prove the handler actually read a
        ' null DataSource.
        Dim rows As Object = 0
        Using d As New Boxes(DialogResult.Yes)
            d.On(Of Global.dvWFHistory.frmSingatureLog)(
                Sub(f)
                    Boxes.Find(Of DevExpress.XtraEditors.CheckEdit)(f, "chkFrom").Checked = True
                    ' With chkFrom on and the From date set to tomorrow, View shows M1 and leaves
                    ' gdEvents unbound.
                    Boxes.Find(Of DevExpress.XtraEditors.DateEdit)(f, "dtpTrailFrom").DateTime = Date.Today.AddDays(1)
                    Boxes.Find(Of Button)(f, "cmdView").PerformClick()
                    rows = Boxes.Find(Of GridControl)(f, "gdEvents").DataSource
                    f.Close()
                End Sub)
            Host(WF.HistoryFor.User).btnShowHistory.PerformClick()
            Assert.Equal({Boxes.Res("M1")}, d.Texts)
        End Using
        Assert.Null(rows)
    End Sub

    ' Entries dated before the chosen day go; those of the day itself stay.
    <Fact>
    Public Sub PurgeDeletesTheSignatureLogBeforeTheChosenDay()
        Host(WF.HistoryFor.User)
        ' Both rows use a file id that no other test touches: "old" falls on the afternoon before
        ' the purge day and "kept" on the morning of it.
        SqlServerFixture.Scalar("INSERT INTO SIGNATURE_LOG (FILEID,USERID,SIGN_TIME,REASON) VALUES ('FL00000009','UR0009','2001-01-01 15:00','old'),('FL00000009','UR0009','2001-01-02 08:00','kept')")
        Using d As New Boxes(DialogResult.Yes), f As New Global.dvWFHistory.frmPurgeAudit
            f.Show()
            Boxes.Find(Of DevExpress.XtraEditors.DateEdit)(f, "dtpPurgeDate").DateTime = #1/2/2001#
            Boxes.Find(Of Button)(f, "cmdPurge").PerformClick()
            ' The purge is expected to produce two message texts; their wording is not checked.
            Assert.Equal(2, d.Texts.Count)
        End Using
        Assert.Equal("kept", SqlServerFixture.Scalar("SELECT REASON FROM SIGNATURE_LOG WHERE FILEID='FL00000009'"))
        Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM SIGNATURE_LOG WHERE FILEID='FL00000009'")))
    End Sub
End Class

' Two users, a signed file and one logged workflow run.
Partial Public NotInheritable Class SqlServerFixture
    Private Sub Seed(ByVal c As SqlConnection)
        For Each sql As String In {
            "INSERT INTO USERMASTER (USERID,USERNAME) VALUES ('UR0001','Admin'),('UR0002','bob')",
            "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,FOLDERDELETEFLAG) VALUES ('FD00000001','Bills','0','N')",
            "INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,FILEDELETEFLAG) VALUES ('FL00000001','report.pdf','FD00000001','N')",
            "INSERT INTO SIGNATURE_LOG (FILEID,USERID,SIGN_TIME,CERTIFY,REASON,CRID) VALUES ('FL00000001','UR0002','2026-06-10 10:00',-1,'ok','CR0001'),('FL00000001','UR0001','2026-06-11 10:00',0,'final','CR0002')",
            "INSERT INTO WFINSTANCEMASTER_LOG (INSTANCEID,WFNAME,DOCIDS,DOCNAMES,TRIGGERTYPE,TRIGGEREDBY,INITIATEDATE) VALUES (1,'Invoice approval','FL00000001',N'report.pdf♠b.pdf',1,'bob','2026-03-01 09:00')",
            "INSERT INTO WFINSTANCEDDETAILS_LOG (PROCESSID,INSTANCEID,STEPNAME,PARTICIPANTLIST,ASSIGNEDDATE,DAYSTAKEN) VALUES (1,1,'Review','bob','2026-03-01 09:00',1),(2,1,'Pay','Admin','2026-03-02 09:00',0)",
            "INSERT INTO WFUSERACTIONS_LOG (USERACTIONID,PROCESSID,TRANSITIONNAME,ACTIONBY,ACTIONDATE,COMMENTS) VALUES (1,1,'Approve','bob','2026-03-02 09:00','fine')"}
            Exec(c, sql)
        Next
    End Sub

    Private Sub Started()
        ' Points the module-wide connection at the fixture's database; Stopping closes that module
        ' connection.
        JalraVex.mainmodule.ConnectionString = ConnectionString
    End Sub

    Private Sub Stopping()
        JalraVex.mainmodule.CloseConnection()
    End Sub
End Class
