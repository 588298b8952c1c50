' Exercises the DVUser controls against the collection's database: external users, connection log,
' directory settings, password change, users, groups and login settings. Each test places a
' control on a Form and sets its connection string and use-at value before showing the form. It
' then clicks buttons or calls PerformSaveClose inside a Boxes scope. Boxes answers message boxes
' with the given result or action and records their texts, which the tests compare with Boxes.Msg
' codes. Tests that change seeded rows or the module's _controlUseAt set them back before they
' end.
Imports DevExpress.XtraEditors
Imports DVUser
Imports DVUser.DVUserModule

''' <summary>
''' Shares the "db" collection's fixture and runs serially with the other database test classes.
''' </summary>
<Collection("db")>
Public Class DVUserTests
    ''' <summary>
    ''' The fixture parameter is unused; asking for it makes xUnit supply the seeded database before
    ''' each test.
    ''' </summary>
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
        ' The tests pass 1 when adding an external user and 2, with an existing ExtUserID, when
        ' editing one.
        c.intSaveMode = mode
        c.ControlUseAt = UseAt.DC
        f.Show()
        Return c
    End Function

    ''' <summary>
    ''' Fills every field and saves once, returning the Boxes scope whose Texts the caller compares.
    ''' </summary>
    Private Shared Function SaveNew(ByVal user As String, ByVal pwd As String, ByVal confirm As String, ByVal mail As String) As Boxes
        Dim c As DVExternalUserControl = ExternalUser(1)
        Boxes.Find(Of TextEdit)(c, "txtUser").Text = user
        Boxes.Find(Of TextEdit)(c, "txtPwd").Text = pwd
        Boxes.Find(Of TextEdit)(c, "txtConPwd").Text = confirm
        Boxes.Find(Of TextEdit)(c, "txtFullName").Text = "Guest"
        Boxes.Find(Of TextEdit)(c, "txtEmail").Text = mail
        Boxes.Find(Of LookUpEdit)(c, "LkpOveruser").EditValue = "UR0001"
        ' Created only after the fields are filled, so it records just the messages of the save.
        Dim b As New Boxes
        c.PerformSaveClose(SaveClose.Save)
        ' Disposed and returned; callers read Texts from the disposed scope.
        b.Dispose()
        c.ParentForm.Dispose()
        Return b
    End Function

    <Fact>
    Public Sub DuplicateExternalUserNameIsRefused()
        ' "Partner" differs only in case from the existing "partner", and it is still refused with
        ' GU6; EXTERNALUSER keeps its single row.
        Assert.Equal({Boxes.Msg("GU6")}, SaveNew("Partner", "Secret#2026x", "Secret#2026x", "g@guest.example").Texts)
        Assert.Equal(1, SqlServerFixture.Scalar("SELECT COUNT(*) FROM EXTERNALUSER"))
    End Sub

    <Fact>
    Public Sub ExternalUserPasswordMismatchAndBadMailAreRefused()
        ' The confirmation differs from the password in its last letter, which gives GU8.
        Assert.Equal({Boxes.Msg("GU8")}, SaveNew("guest", "Secret#2026x", "Secret#2026y", "g@guest.example").Texts)
        ' A mail address without an @ gives LC7, with both passwords matching.
        Assert.Equal({Boxes.Msg("LC7")}, SaveNew("guest", "Secret#2026x", "Secret#2026x", "guest.example").Texts)
    End Sub

    <Fact>
    Public Sub ExternalUserLoadsFoldersRemovesOneAndResetsSettings()
        ' Mode 2 with EU0001 loads the existing external user and its folder rights into the grid.
        Dim c As DVExternalUserControl = ExternalUser(2, "EU0001")
        Assert.Equal("partner", Boxes.Find(Of TextEdit)(c, "txtUser").Text)
        Dim gd As DevExpress.XtraGrid.GridControl = Boxes.Find(Of DevExpress.XtraGrid.GridControl)(c, "gdList")
        Dim dt As DataTable = CType(gd.DataSource, DataTable)
        ' LOCATION is the folder's path, its names joined by backslashes.
        Assert.Equal("Main\Sales", dt.Rows(0)("LOCATION"))
        Assert.Equal({True, True, False}, {dt.Rows(0)("UREAD"), dt.Rows(0)("UNEWFILE"), dt.Rows(0)("UNEWFOLDER")})
        ' Yes answers the reset's and the removal's confirmations.
        Using New Boxes(DialogResult.Yes)
            Boxes.Find(Of SimpleButton)(c, "btnReset").PerformClick()
            ' The remove button is found as a plain Control and clicked by invoking Control's
            ' protected OnClick through reflection.
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Boxes.Find(Of Control)(c, "btnRemove"), {EventArgs.Empty})
        End Using
        ' After the removal the grid's table has no rows left.
        Assert.Equal(0, CType(gd.DataSource, DataTable).Rows.Count)
        ' The reset is expected to write "LIST" as the external user's setting.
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
        ' One seeded user is logged in, so the count label starts at "1".
        Assert.Equal("1", count.Text)
        Using b As New Boxes(DialogResult.Yes)
            ' Confirmed with Yes, Delete disconnects the user and shows UL6; the label drops to
            ' "0" and LOGIN turns false.
            Boxes.Find(Of SimpleButton)(u, "btnDelete").PerformClick()
            Assert.Equal({Boxes.Msg("UL6")}, b.Texts)
        End Using
        Assert.Equal("0", count.Text)
        Assert.False(CBool(SqlServerFixture.Scalar("SELECT LOGIN FROM USERMASTER WHERE USERID='UR0001'")))
        u.FillConnectionLog()
        ' The connection log starts with two entries.
        Assert.Equal(2, u.dtUserLog.Rows.Count)
        ' The date set here is the cutoff the purge uses.
        Boxes.Find(Of DateEdit)(u, "dtUserLogEdit").DateTime = New Date(2026, 2, 1)
        Using New Boxes(DialogResult.Yes)
            Boxes.Find(Of SimpleButton)(u, "btnDeleteUserLog").PerformClick()
        End Using
        ' Of the two log entries, only the one from host pc-sales survives the purge.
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
        ' The domain label is filled from ADSETTINGS when the control loads.
        Assert.Equal("corp.example", Boxes.Find(Of LabelControl)(a, "lblADDomaintxt").Text)
        Using b As New Boxes(DialogResult.OK)
            ' Unchecking asks with GU44, answered OK, and then turns ADENABLED off while leaving
            ' ADSERVER as it was.
            Boxes.Find(Of CheckEdit)(a, "chkEnableAD").Checked = False
            Assert.Equal({Boxes.Msg("GU44")}, b.Texts)
        End Using
        Assert.False(CBool(SqlServerFixture.Scalar("SELECT ADENABLED FROM ADSETTINGS")))
        Assert.Equal("dc1", SqlServerFixture.Scalar("SELECT ADSERVER FROM ADSETTINGS"))
        ' Turns the directory back on for the following tests.
        SqlServerFixture.Scalar("UPDATE ADSETTINGS SET ADENABLED=1")
        f.Dispose()
    End Sub

    ' Cancelling the settings that turning the directory on asks for leaves it off, without asking to turn it off.
    <Fact>
    Public Sub DirectoryStaysOffWhenItsSettingsAreCancelled()
        ' The module-level _controlUseAt is set directly, not through a control property.
        _controlUseAt = UseAt.DC
        ' Starts with the directory off and no stored password.
        SqlServerFixture.Scalar("UPDATE ADSETTINGS SET ADENABLED=0, ADPASSWORD=''")
        Dim f As New Form
        Dim a As New ADConfigUserControl
        f.Controls.Add(a)
        a.ConnectionString = SqlServerFixture.ConnectionString
        f.Show()
        Dim chk As CheckEdit = Boxes.Find(Of CheckEdit)(a, "chkEnableAD")
        ' Every dialog shown is closed straight away, which cancels the settings form that
        ' checking the box opens.
        Using b As New Boxes(Sub(d) d.Close())
            chk.Checked = True
            ' No message box was shown, and the checkbox went back to unchecked.
            Assert.Empty(b.Texts)
        End Using
        Assert.False(chk.Checked)
        Assert.False(CBool(SqlServerFixture.Scalar("SELECT ADENABLED FROM ADSETTINGS")))
        ' Restores the enabled flag and a password for the later directory tests.
        SqlServerFixture.Scalar("UPDATE ADSETTINGS SET ADENABLED=1, ADPASSWORD='x'")
        f.Dispose()
    End Sub

    ' A client whose settings key is not written yet still opens the directory settings.
    <Fact>
    Public Sub DirectorySettingsOpenOnAClientWithoutItsSettingsKey()
        Dim f As New Form
        Dim a As New ADConfigUserControl
        f.Controls.Add(a)
        a.ConnectionString = SqlServerFixture.ConnectionString
        f.Show()
        ' Switched to Client only around the click, and set back to DC afterwards for later tests.
        _controlUseAt = UseAt.Client
        Dim shown As Form = Nothing
        ' Records the form that the click opens, then closes it.
        Using New Boxes(Sub(d)
                            shown = d
                            d.Close()
                        End Sub)
            Boxes.Find(Of SimpleButton)(a, "cmdEditADSetting").PerformClick()
        End Using
        _controlUseAt = UseAt.DC
        Assert.IsType(Of FrmActivedirectoySetting)(shown)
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
            ' An empty domain makes the first save stop with GU20.
            Boxes.Find(Of TextEdit)(s, "txtDomain").Text = ""
            Boxes.Find(Of SimpleButton)(s, "btnSave").PerformClick()
            Boxes.Find(Of TextEdit)(s, "txtDomain").Text = "corp.example"
            Boxes.Find(Of SimpleButton)(s, "btnSave").PerformClick()
            Assert.Equal({Boxes.Msg("GU20"), Boxes.Msg("GU29")}, b.Texts)
        End Using
        ' Neither save reached the database: ADSERVER keeps its loaded value.
        Assert.Equal("dc1", SqlServerFixture.Scalar("SELECT ADSERVER FROM ADSETTINGS"))
        s.Dispose()
    End Sub

    <Fact>
    Public Sub PasswordChangeRefusesMismatch()
        _controlUseAt = UseAt.DC
        Dim p As New FrmChangePassword("EU0001")
        p.Show()
        Boxes.Find(Of TextEdit)(p, "txtNew").Text = "Secret#2026x"
        ' The confirmation differs from the new password, so cmdOk shows GU13.
        Boxes.Find(Of TextEdit)(p, "txtCon").Text = "Secret#2026z"
        Using b As New Boxes
            Boxes.Find(Of SimpleButton)(p, "cmdOk").PerformClick()
            Assert.Equal({Boxes.Msg("GU13")}, b.Texts)
        End Using
        ' The stored password is unchanged after the refused change.
        Assert.Equal("x", SqlServerFixture.Scalar("SELECT PASSWARD FROM EXTERNALUSER WHERE USERID='EU0001'"))
        p.Dispose()
    End Sub

    ' A client whose settings key is not written yet still opens the password change.
    <Fact>
    Public Sub PasswordChangeOpensOnAClientWithoutItsSettingsKey()
        Dim c As DVExternalUserControl = ExternalUser(2, "EU0001")
        ' Switched to Client only for the click, and restored to DC afterwards.
        _controlUseAt = UseAt.Client
        Dim shown As Form = Nothing
        Using New Boxes(Sub(d)
                            shown = d
                            d.Close()
                        End Sub)
            Boxes.Find(Of SimpleButton)(c, "cmdChangePwd").PerformClick()
        End Using
        _controlUseAt = UseAt.DC
        Assert.IsType(Of FrmChangePassword)(shown)
        c.ParentForm.Dispose()
    End Sub

    ' The user dialog as 014's FrmDVnewuser sets it up, with the licence's limits a host gives it.
    Private Shared Function UserDialog(ByVal mode As Short, ByVal uid As String, ByVal named As Integer) As DVUserControl
        Dim f As New Form
        ' NamedUser is the licence's limit on named users; the tests vary it to make the licence
        ' full.
        Dim c As New DVUserControl With {.NamedUser = named, .ReadonllyUser = 5}
        f.Controls.Add(c)
        c.ConnectionString = SqlServerFixture.ConnectionString
        c.UserID = uid
        c.intSaveMode = mode
        c.ControlUseAt = UseAt.DC
        f.Show()
        Return c
    End Function

    ''' <summary>
    ''' Fills and saves, returning the recorded texts as an array built before the Boxes scope is
    ''' disposed.
    ''' </summary>
    Private Shared Function Save(ByVal c As DVUserControl, ByVal user As String, Optional ByVal confirm As String = "Secret#2026x") As String()
        Boxes.Find(Of TextEdit)(c, "txtUser").Text = user
        Boxes.Find(Of TextEdit)(c, "txtPwd").Text = "Secret#2026x"
        Boxes.Find(Of TextEdit)(c, "txtConPwd").Text = confirm
        Boxes.Find(Of TextEdit)(c, "txtFullName").Text = "Mia Berg"
        Boxes.Find(Of TextEdit)(c, "txtEmail").Text = "mia@corp.example"
        Using b As New Boxes
            c.PerformSaveClose(SaveClose.Save)
            Return b.Texts.ToArray
        End Using
    End Function

    ' Editing a user keeps his password.
    <Fact>
    Public Sub UserIsEditedAndPutInAGroup()
        Dim c As DVUserControl = UserDialog(2, "UR0002", 0)
        Assert.Equal("mia", Boxes.Find(Of TextEdit)(c, "txtUser").Text)
        ' Ticks the first group in the list before saving.
        Boxes.Find(Of CheckedListBoxControl)(c, "chkGroups").SetItemChecked(0, True)
        ' No message at all: the rename, with a password typed in, saves without complaint.
        Assert.Empty(Save(c, "mia.berg"))
        Assert.Equal("Mia Berg", SqlServerFixture.Scalar("SELECT FULLNAME FROM USERMASTER WHERE USERNAME='mia.berg'"))
        Assert.Equal("GR0001", SqlServerFixture.Scalar("SELECT GROUPID FROM USERGROUP WHERE USERID='UR0002'"))
    End Sub

    <Fact>
    Public Sub UserRefusedForTakenNameMismatchOrFullLicence()
        Dim c As DVUserControl = UserDialog(1, "", 10)
        ' "ADMIN" matches the seeded "admin" apart from case and is refused with GU6.
        Assert.Equal({Boxes.Msg("GU6")}, Save(c, "ADMIN"))
        ' Mismatched confirmation gives GU8.
        Assert.Equal({Boxes.Msg("GU8")}, Save(c, "leo", "Secret#2026y"))
        c.ParentForm.Dispose()
        ' With a limit of 1, the seeded users already number more than the licence allows, so a
        ' new user is refused with GU18.
        c = UserDialog(1, "", 1)
        Assert.Equal({Boxes.Msg("GU18")}, Save(c, "leo"))
        c.ParentForm.Dispose()
        ' None of the three refused saves added a row.
        Assert.Equal(0, SqlServerFixture.Scalar("SELECT COUNT(*) FROM USERMASTER WHERE USERNAME='leo'"))
    End Sub

    <Fact>
    Public Sub DirectoryUserIsAddedWithoutAPassword()
        Dim f As New Form
        Dim a As New ADUserControl With {.NamedUser = 10}
        f.Controls.Add(a)
        a.ConnectionString = SqlServerFixture.ConnectionString
        a.ControlUseAt = UseAt.DC
        f.Show()
        Using b As New Boxes
            ' Saved before any field is filled; of the two saves only one message, GU22, is
            ' recorded.
            a.PerformSaveClose(SaveClose.Save)
            ' as the directory picker fills them
            Boxes.Find(Of TextEdit)(a, "txtUser").Text = "jdoe"
            Boxes.Find(Of TextEdit)(a, "txtFullName").Text = "John Doe"
            a.PerformSaveClose(SaveClose.Save)
            Assert.Equal({Boxes.Msg("GU22")}, b.Texts)
        End Using
        ' The directory user is stored with AUTHENTICATION 1 and no password of its own.
        Assert.Equal("1", SqlServerFixture.Scalar("SELECT AUTHENTICATION FROM USERMASTER WHERE USERNAME='jdoe'").ToString)
        Assert.Equal("", SqlServerFixture.Scalar("SELECT PASSWARD FROM USERMASTER WHERE USERNAME='jdoe'"))
    End Sub

    <Fact>
    Public Sub GroupIsCreatedWithAMemberAndItsNameKeptUnique()
        ' The second name differs only in case: "Sales" saves silently, and "SALES" is expected to
        ' be refused with GU5.
        For Each name As String In {"Sales", "SALES"}
            Dim f As New Form
            Dim g As New DVGroupUserControl
            f.Controls.Add(g)
            g.ConnectionString = SqlServerFixture.ConnectionString
            g.intsavemode = 1
            g.strgid = ""
            g.UserID = "UR0001"
            g.ControlUseAt = UseAt.DC
            f.Show()
            Boxes.Find(Of TextEdit)(g, "txtName").Text = name
            Dim users As CheckedListBoxControl = Boxes.Find(Of CheckedListBoxControl)(g, "chkUsers")
            ' The member is found by its item value rather than by position, so the order of the
            ' list does not matter.
            users.SetItemChecked(users.Items.Cast(Of Controls.CheckedListBoxItem).ToList.FindIndex(Function(i) i.Value.ToString = "UR0001"), True)
            Using b As New Boxes
                g.PerformSaveClose(SaveClose.Save)
                ' The first round expects an empty array of texts; the second expects exactly GU5.
                Assert.Equal(If(name = "Sales", {}, {Boxes.Msg("GU5")}), b.Texts)
            End Using
            f.Dispose()
        Next
        Assert.Equal("UR0001", SqlServerFixture.Scalar("SELECT U.USERID FROM USERGROUP U JOIN GROUPMASTER G ON G.GROUPID=U.GROUPID WHERE G.GROUPNAME='Sales'"))
        ' Compared upper-cased, only one group with this name exists.
        Assert.Equal(1, SqlServerFixture.Scalar("SELECT COUNT(*) FROM GROUPMASTER WHERE UPPER(GROUPNAME)='SALES'"))
    End Sub

    <Fact>
    Public Sub LoginSettingsAreSavedAndATwoFactorSecretReset()
        ' Gives the user a two-factor secret, so the reset below has something to clear.
        SqlServerFixture.Scalar("UPDATE USERMASTER SET TWOFACODE='S3CRET' WHERE USERID='UR0001'")
        Dim f As New Form
        Dim l As New dvLoginAttempts
        f.Controls.Add(l)
        l.ControlUseAt = UseAt.DC
        l.ConnectionString = SqlServerFixture.ConnectionString
        f.Show()
        Boxes.Find(Of CheckEdit)(l, "chkLoginAttempts").Checked = True
        Boxes.Find(Of SpinEdit)(l, "spnAttempts").Value = 5
        ' The two-factor options are set through the control's properties, not through its
        ' editors.
        l.TwoFAUseApp = True
        l.TwoFARemDevice = True
        l.TwoFARemDev_Days = 30
        Using b As New Boxes
            Boxes.Find(Of SimpleButton)(l, "btnSaveLoginAttempts").PerformClick()
            Boxes.Find(Of SimpleButton)(l, "btnSaveTwoFA").PerformClick()
            ' Each of the two saves confirms with A466.
            Assert.Equal({Boxes.Msg("A466"), Boxes.Msg("A466")}, b.Texts)
        End Using
        ' SERVERSETTINGS holds the values as text, for example the spin value 5 as "5".
        Assert.Equal("5", SqlServerFixture.Scalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='LOGINATTEMPTSCOUNT'"))
        Assert.Equal("TRUE", SqlServerFixture.Scalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='2FA_ENABLE'"))
        Assert.Equal("30", SqlServerFixture.Scalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='2FA_REMEMBER'"))
        Boxes.Find(Of LookUpEdit)(l, "lkpUser").EditValue = "UR0001"
        Boxes.Find(Of SimpleButton)(l, "btnResetUserTwoFA").PerformClick()
        ' The reset sets the user's TWOFACODE to NULL, which is read back as DBNull.
        Assert.IsType(Of DBNull)(SqlServerFixture.Scalar("SELECT TWOFACODE FROM USERMASTER WHERE USERID='UR0001'"))
        f.Dispose()
    End Sub
End Class
