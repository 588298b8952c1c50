Imports DevExpress.XtraEditors
Imports DVUser
Imports DVUser.DVUserModule

<Collection("db")>
Public Class DVUserTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' The external-user dialog as 014's FrmExternalUser sets it up.
    Private Shared Function ExternalUser(ByVal mode As Short, Optional ByVal extUid As String = "") As DVExternalUserControl
        Dim f As New Form
        Dim c As New DVExternalUserControl
        f.Controls.Add(c)
        c.ConnectionString = SqlServerFixture.ConnectionString
        c.UserID = "UR0001"
        c.ExtUserID = extUid
        c.intSaveMode = mode
        c.ControlUseAt = UseAt.DC
        f.Show()
        Return c
    End Function

    Private Shared Function SaveNew(ByVal user As String, ByVal pwd As String, ByVal confirm As String, ByVal mail As String) As Boxes
        Dim c As DVExternalUserControl = ExternalUser(1)
        Boxes.Find(Of TextEdit)(c, "txtUser").Text = user
        Boxes.Find(Of TextEdit)(c, "txtPwd").Text = pwd
        Boxes.Find(Of TextEdit)(c, "txtConPwd").Text = confirm
        Boxes.Find(Of TextEdit)(c, "txtFullName").Text = "Guest"
        Boxes.Find(Of TextEdit)(c, "txtEmail").Text = mail
        Boxes.Find(Of LookUpEdit)(c, "LkpOveruser").EditValue = "UR0001"
        Dim b As New Boxes
        c.PerformSaveClose(SaveClose.Save)
        b.Dispose()
        c.ParentForm.Dispose()
        Return b
    End Function

    <Fact>
    Public Sub DuplicateExternalUserNameIsRefused()
        Assert.Equal({Boxes.Msg("GU6")}, SaveNew("Partner", "Secret#2026x", "Secret#2026x", "g@guest.example").Texts)
        Assert.Equal(1, SqlServerFixture.Scalar("SELECT COUNT(*) FROM EXTERNALUSER"))
    End Sub

    <Fact>
    Public Sub ExternalUserPasswordMismatchAndBadMailAreRefused()
        Assert.Equal({Boxes.Msg("GU8")}, SaveNew("guest", "Secret#2026x", "Secret#2026y", "g@guest.example").Texts)
        Assert.Equal({Boxes.Msg("LC7")}, SaveNew("guest", "Secret#2026x", "Secret#2026x", "guest.example").Texts)
    End Sub

    <Fact>
    Public Sub ExternalUserLoadsFoldersRemovesOneAndResetsSettings()
        Dim c As DVExternalUserControl = ExternalUser(2, "EU0001")
        Assert.Equal("partner", Boxes.Find(Of TextEdit)(c, "txtUser").Text)
        Dim gd As DevExpress.XtraGrid.GridControl = Boxes.Find(Of DevExpress.XtraGrid.GridControl)(c, "gdList")
        Dim dt As DataTable = CType(gd.DataSource, DataTable)
        Assert.Equal("Main\Sales", dt.Rows(0)("LOCATION"))
        Assert.Equal({True, True, False}, {dt.Rows(0)("UREAD"), dt.Rows(0)("UNEWFILE"), dt.Rows(0)("UNEWFOLDER")})
        Using New Boxes(DialogResult.Yes)
            Boxes.Find(Of SimpleButton)(c, "btnReset").PerformClick()
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Boxes.Find(Of Control)(c, "btnRemove"), {EventArgs.Empty})
        End Using
        Assert.Equal(0, CType(gd.DataSource, DataTable).Rows.Count)
        Assert.Equal("LIST", SqlServerFixture.Scalar("SELECT CURRENTVALUE FROM USER_SETTINGS WHERE USERID='EU0001'"))
        c.ParentForm.Dispose()
    End Sub

    <Fact>
    Public Sub ConnectedUserIsDisconnectedAndOldLogPurged()
        Dim f As New Form
        Dim u As New DVUserLog
        f.Controls.Add(u)
        u.ControlUseAt = UseAt.Server
        u.ConnectionString = SqlServerFixture.ConnectionString
        f.Show()
        u.FillConnectedUsers()
        Dim count As LabelControl = Boxes.Find(Of LabelControl)(u, "lblConnectedUserCntAns")
        Assert.Equal("1", count.Text)
        Using b As New Boxes(DialogResult.Yes)
            Boxes.Find(Of SimpleButton)(u, "btnDelete").PerformClick()
            Assert.Equal({Boxes.Msg("UL6")}, b.Texts)
        End Using
        Assert.Equal("0", count.Text)
        Assert.False(CBool(SqlServerFixture.Scalar("SELECT LOGIN FROM USERMASTER WHERE USERID='UR0001'")))
        u.FillConnectionLog()
        Assert.Equal(2, u.dtUserLog.Rows.Count)
        Boxes.Find(Of DateEdit)(u, "dtUserLogEdit").DateTime = New Date(2026, 2, 1)
        Using New Boxes(DialogResult.Yes)
            Boxes.Find(Of SimpleButton)(u, "btnDeleteUserLog").PerformClick()
        End Using
        Assert.Equal("pc-sales", u.dtUserLog.Rows.Cast(Of DataRow).Single()("HOSTNAME"))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub DirectoryTurnedOffAfterConfirmation()
        Dim f As New Form
        Dim a As New ADConfigUserControl
        f.Controls.Add(a)
        a.ConnectionString = SqlServerFixture.ConnectionString
        f.Show()
        Assert.Equal("corp.example", Boxes.Find(Of LabelControl)(a, "lblADDomaintxt").Text)
        Using b As New Boxes(DialogResult.OK)
            Boxes.Find(Of CheckEdit)(a, "chkEnableAD").Checked = False
            Assert.Equal({Boxes.Msg("GU44")}, b.Texts)
        End Using
        Assert.False(CBool(SqlServerFixture.Scalar("SELECT ADENABLED FROM ADSETTINGS")))
        Assert.Equal("dc1", SqlServerFixture.Scalar("SELECT ADSERVER FROM ADSETTINGS"))
        SqlServerFixture.Scalar("UPDATE ADSETTINGS SET ADENABLED=1")
        f.Dispose()
    End Sub

    <Fact>
    Public Sub DirectorySettingsNeedADomainAndAServerThatAnswers()
        _controlUseAt = UseAt.DC
        Dim s As New FrmActivedirectoySetting(False) With {.ConnectionString = SqlServerFixture.ConnectionString}
        s.Show()
        Assert.Equal("dc1", Boxes.Find(Of TextEdit)(s, "txtServerName").Text)
        Boxes.Find(Of TextEdit)(s, "txtServerName").Text = "127.0.0.1"
        Boxes.Find(Of TextEdit)(s, "txtPwd").Text = "pw"
        Using b As New Boxes
            Boxes.Find(Of TextEdit)(s, "txtDomain").Text = ""
            Boxes.Find(Of SimpleButton)(s, "btnSave").PerformClick()
            Boxes.Find(Of TextEdit)(s, "txtDomain").Text = "corp.example"
            Boxes.Find(Of SimpleButton)(s, "btnSave").PerformClick()
            Assert.Equal({Boxes.Msg("GU20"), Boxes.Msg("GU29")}, b.Texts)
        End Using
        Assert.Equal("dc1", SqlServerFixture.Scalar("SELECT ADSERVER FROM ADSETTINGS"))
        s.Dispose()
    End Sub

    <Fact>
    Public Sub PasswordChangeRefusesMismatch()
        _controlUseAt = UseAt.DC
        Dim p As New FrmChangePassword("EU0001")
        p.Show()
        Boxes.Find(Of TextEdit)(p, "txtNew").Text = "Secret#2026x"
        Boxes.Find(Of TextEdit)(p, "txtCon").Text = "Secret#2026z"
        Using b As New Boxes
            Boxes.Find(Of SimpleButton)(p, "cmdOk").PerformClick()
            Assert.Equal({Boxes.Msg("GU13")}, b.Texts)
        End Using
        Assert.Equal("x", SqlServerFixture.Scalar("SELECT PASSWARD FROM EXTERNALUSER WHERE USERID='EU0001'"))
        p.Dispose()
    End Sub
End Class
