' Drives the user-defaults control against a seeded SQL Server database. Host puts the control on
' a shown form in server mode, gives it the fixture's connection string and starts it, and can
' switch rdNewChange to its second option. Tests edit the UserSettings object shown in the
' property grid and then click buttons or the reset/load link. They check the message texts that
' Boxes collects and the USER_SETTINGS rows that Idle reads.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports JalraVex.MelranexUserSettings

Partial Public NotInheritable Class SqlServerFixture
    ''' <summary>
    ''' UR0000 holds default 20 and current 15, and UR0001 holds default 30. UR0002 gets no row of
    ''' its own and belongs only to group GR0001.
    ''' </summary>
    Private Sub Seed(ByVal c As SqlConnection)
        For Each sql As String In {
            "INSERT INTO USERMASTER (USERID,USERNAME,DELFLAG) VALUES ('UR0000','default','0')",
            "INSERT INTO USERMASTER (USERID,USERNAME,DELFLAG) VALUES ('UR0001','admin','1')",
            "INSERT INTO USERMASTER (USERID,USERNAME,DELFLAG) VALUES ('UR0002','clerk','0')",
            "INSERT INTO GROUPMASTER (GROUPID,GROUPNAME) VALUES ('GR0001','Sales')",
            "INSERT INTO USERGROUP (GROUPID,USERID) VALUES ('GR0001','UR0002')",
            "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) VALUES ('UR0000','WebLogOutOnBrowserIdle','20','15')",
            "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) VALUES ('UR0001','WebLogOutOnBrowserIdle','30','10')"}
            Exec(c, sql)
        Next
    End Sub
End Class

<Collection("db")>
Public Class UserDefaultsTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' The control as 014's frmServer holds it (designer: server mode), given the connection and started.
    Private Shared Function Host(Optional ByVal change As Boolean = False) As Global.dvUserDefaults.dvUserDefaults
        Dim f As New Form
        Dim c As New Global.dvUserDefaults.dvUserDefaults With {.ConnectionString = "", .ControlUseAt = Global.dvUserDefaults.dvUserDefaults.UseAt.Server}
        f.Controls.Add(c)
        f.Show()
        ' Both the module-wide and the control's connection strings are set before
        ' InitiateUserDefault, so its load reads the seeded database.
        JalraVex.mainmodule.ConnectionString = SqlServerFixture.ConnectionString
        c.ConnectionString = SqlServerFixture.ConnectionString
        c.InitiateUserDefault()
        ' Passing True selects option index 1; the tests that attach target users or pick a user
        ' pass True.
        If change Then Boxes.Find(Of RadioGroup)(c, "rdNewChange").SelectedIndex = 1
        Return c
    End Function

    Private Shared Function Settings(ByVal c As Control) As UserSettings
        ' Tests change values through this object and then click btnOK, and the 45 that later
        ' lands in DEFAULTVALUE shows those edits are what gets saved.
        Return CType(Boxes.Find(Of DevExpress.XtraVerticalGrid.PropertyGridControl)(c, "prpUserDefaults").SelectedObject, UserSettings)
    End Function

    Private Shared Sub Click(ByVal c As Control, ByVal name As String)
        ' Control.OnClick is protected, so it is invoked through reflection to raise Click on the
        ' named control without a mouse.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Boxes.Find(Of Control)(c, name), {EventArgs.Empty})
    End Sub

    Private Shared Function Idle(ByVal user As String, ByVal column As String) As Object
        ' The column name is written into the SQL text, while the user id goes in as parameter
        ' @p0.
        Return SqlServerFixture.Scalar("SELECT " & column & " FROM USER_SETTINGS WHERE USERID=@p0 AND TAGCODE='WebLogOutOnBrowserIdle'", user)
    End Function

    <Fact>
    Public Sub SettingsLoadFromTheChosenUserWhoBecomesTheTarget()
        Dim c = Host(True)
        Dim b As New Boxes
        b.On(Of Global.dvUserDefaults.frmSelectUser)(
            Sub(f)
                Dim gv As GridView = CType(Boxes.Find(Of GridControl)(f, "gdUser").MainView, GridView)
                ' An OK with no focused row comes first, then an OK with row 0 focused; across
                ' both presses, exactly one message (M1) is expected.
                gv.FocusedRowHandle = GridControl.InvalidRowHandle
                Boxes.Find(Of SimpleButton)(f, "btnOk").PerformClick()
                gv.FocusedRowHandle = 0
                Boxes.Find(Of SimpleButton)(f, "btnOk").PerformClick()
            End Sub)
        Click(c, "lnkResetLoad")
        b.Dispose()
        Assert.Equal({Boxes.Res("M1")}, b.Texts)
        ' Loading takes the chosen user's DEFAULTVALUE (30), and that user's id becomes the
        ' attachment list's whole content.
        Assert.Equal(30, Settings(c).WebLogOutOnBrowserIdle)
        Assert.Equal("UR0001", Boxes.Find(Of dvAttachment.dvAttachment)(c, "dvAttachUsers").GetItemList)
        c.ParentForm.Dispose()
    End Sub

    <Fact>
    Public Sub DefaultsSaveOnlyWithValidLocationsAndResetShowsTheSavedDefaults()
        Dim c = Host()
        Assert.Equal(20, Settings(c).WebLogOutOnBrowserIdle)
        Settings(c).WebLogOutOnBrowserIdle = 45
        ' A location containing %a% is refused: the first OK leaves DEFAULTVALUE at 20 and adds M6
        ' formatted with "TempLocation". The %TEMP%\Docs retry then saves and adds M5.
        Settings(c).TempLocation = "%temp%\%a%"
        Using b As New Boxes
            Boxes.Find(Of SimpleButton)(c, "btnOK").PerformClick()
            Assert.Equal("20", Idle("UR0000", "DEFAULTVALUE"))
            Settings(c).TempLocation = "%TEMP%\Docs"
            Boxes.Find(Of SimpleButton)(c, "btnOK").PerformClick()
            Assert.Equal({String.Format(Boxes.Res("M6"), "TempLocation"), Boxes.Res("M5")}, b.Texts)
        End Using
        Assert.Equal("45", Idle("UR0000", "DEFAULTVALUE"))
        ' An unsaved edit, then Reset: the grid shows the stored default again, not the defaults user's CURRENTVALUE (15).
        Settings(c).WebLogOutOnBrowserIdle = 50
        Using New Boxes(DialogResult.Yes)
            Click(c, "lnkResetLoad")
        End Using
        Assert.Equal(45, Settings(c).WebLogOutOnBrowserIdle)
        c.ParentForm.Dispose()
    End Sub

    <Fact>
    Public Sub SettingsApplyToTheChosenUsersAndGroupMembers()
        Dim c = Host(True)
        Settings(c).WebLogOutOnBrowserIdle = 60
        Dim targets = Boxes.Find(Of dvAttachment.dvAttachment)(c, "dvAttachUsers")
        Using b As New Boxes
            ' The first OK, made before any target is attached, accounts for M3. The second, made
            ' with UR0001 and group GR0001 attached, accounts for M4.
            Boxes.Find(Of SimpleButton)(c, "btnOK").PerformClick()
            targets.AddListItem("admin", "UR0001")
            targets.AddListItem("Sales", "GR0001")
            Boxes.Find(Of SimpleButton)(c, "btnOK").PerformClick()
            Assert.Equal({Boxes.Res("M3"), Boxes.Res("M4")}, b.Texts)
        End Using
        Assert.Equal("60", Idle("UR0001", "CURRENTVALUE"))
        ' UR0002 was never attached directly, so its 60 comes only through its membership in
        ' GR0001.
        Assert.Equal("60", Idle("UR0002", "CURRENTVALUE"))
        c.ParentForm.Dispose()
    End Sub
End Class
