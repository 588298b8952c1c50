' Drives the server program's start steps the way Sub Main takes them, calling the main module's
' members by reflection: the settings check on registry values, setup's database scripts, the
' licence and trial check, the login window and the main window. The constructor points the main
' module at the fixture's database before any reflected call reads those fields. Seed resets the
' admin and one non-admin user, and Login calls it before every attempt, so an earlier test or
' attempt leaves no user state behind.
Imports System.Data.SqlClient
Imports System.Reflection
Imports DevExpress.XtraEditors
Imports Microsoft.Win32
Imports Server_Application

' The Server Manager's start path, as Sub Main runs it: settings check, setup's database, licence/trial, login and
' the main window.
<Collection("db")>
Public Class StartTests
    Private Const ServerKey As String = "Software\Melranex\DVSB\Server"
    Private ReadOnly fx As SqlServerFixture

    Public Sub New(fx As SqlServerFixture)
        Me.fx = fx
        ' M converts each value to the field's own type before storing it.
        M("connectionString") = SqlServerFixture.ConnectionString
        M("objDB") = New DBOperation.clsSQLDBOperation(SqlServerFixture.ConnectionString)
    End Sub

    ''' <summary>
    ''' Invokes a parameterless static method of the main module, public or not, with no arguments;
    ''' a Sub gives back Nothing.
    ''' </summary>
    Private Shared Function [Call](ByVal name As String) As Object
        Return MainModule.GetMethod(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Assertions compare against the same text the program shows for a tag, not a copy of it.
    ''' </summary>
    Private Shared Function Message(ByVal tag As String) As String
        Return CStr(MainModule.GetMethod("Message").Invoke(Nothing, {tag}))
    End Function

    <Fact>
    Public Sub FirstRunWithoutSettingsGoesToSetup()
        ' With these five entries the check passes; clearing DBName alone then fails it, so one
        ' empty entry is enough to send a first run to setup.
        For Each v As String() In {({"SAPwd", "x"}), ({"SQLInstanceName", "127.0.0.1," & SqlServerFixture.Port}), ({"Adminpwd", "x"}), ({"DBName", "DVSB"}), ({"DocsLocation", Path.GetTempPath()})}
            fx.SetRegistry(Registry.LocalMachine, ServerKey, v(0), v(1))
        Next
        Assert.True(CBool([Call]("CheckMelranexRegitryEntries")))
        fx.SetRegistry(Registry.LocalMachine, ServerKey, "DBName", "")
        Assert.False(CBool([Call]("CheckMelranexRegitryEntries")))
    End Sub

    <Fact>
    Public Sub SetupCreatesTheDatabaseFromItsScripts()
        Using c As New SqlConnection(SqlServerFixture.ConnectionString)
            c.Open()
            ' Switching to master first is needed because SQL Server won't drop a database this
            ' connection is using.
            SqlServerFixture.Exec(c, "USE master; DROP DATABASE DVSB")
        End Using
        Dim s As New setupStatus
        For Each f As String() In {({"blnInstallDBbyUs", "True"}), ({"databaseUser", "sa"}), ({"DVSBsa", "x"})}
            ' The status window's private fields are set by reflection; ChangeType turns "True"
            ' into the Boolean the field holds.
            Dim fi As FieldInfo = GetType(setupStatus).GetField(f(0), BindingFlags.NonPublic Or BindingFlags.Instance)
            fi.SetValue(s, Convert.ChangeType(f(1), fi.FieldType))
        Next
        ' A new GUID folder per run, so runs never share a documents location.
        Dim docs As String = Path.Combine(Path.GetTempPath(), "dvsb-setup-" & Guid.NewGuid.ToString("N"))
        Assert.True(s.CreateDatabase_Table_functions("127.0.0.1," & SqlServerFixture.Port, "x", "DVSB", docs))
        Assert.Equal("ADMIN", SqlServerFixture.Scalar("SELECT UPPER(USERNAME) FROM USERMASTER WHERE USERID='UR0001'"))
        Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM USERGROUP WHERE USERID='UR0001' AND GROUPID='GR0001'")))
        ' The rebuilt database gets the users that later tests in the collection log in as.
        Seed()
    End Sub

    ' The admin as setup leaves it (in GR0001, its password "admin" as frmSetup encrypts Adminpwd and setupStatus copies
    ' it) and a user outside the admin group.
    Private Shared Sub Seed()
        Using c As New SqlConnection(SqlServerFixture.ConnectionString)
            c.Open()
            ' Deleting first lets Seed run any number of times without duplicate keys.
            SqlServerFixture.Exec(c, "DELETE FROM USERMASTER WHERE USERID IN ('UR0001','UR0009'); DELETE FROM USERGROUP WHERE USERID='UR0001'")
            ' Both users share the encrypted password @p0; only mia's missing USERGROUP row sets
            ' her apart.
            SqlServerFixture.Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME,DELFLAG,ACTIVE,AUTHENTICATION,PASSWARD) VALUES ('UR0001','ADMIN','1',1,0,@p0),('UR0009','mia','1',1,0,@p0)", GalbeRio.ModMain.EncryptString("admin", "1m22vvv5"))
            SqlServerFixture.Exec(c, "INSERT INTO USERGROUP (GROUPID,USERID) VALUES ('GR0001','UR0001')")
        End Using
    End Sub

    Private Shared Function Login(ByVal user As String, Optional ByVal password As String = "admin") As Tuple(Of DialogResult, List(Of String))
        Seed()
        Dim f As New frmLogin
        f.Show()
        Boxes.Find(Of TextEdit)(f, "txtUserName").Text = user
        Boxes.Find(Of TextEdit)(f, "txtPasswd").Text = password
        ' Created just before the click so it captures the message boxes the click shows; Texts is
        ' still read after Dispose.
        Dim b As New Boxes
        Boxes.Find(Of SimpleButton)(f, "btnConnect").PerformClick()
        b.Dispose()
        Dim r As DialogResult = f.DialogResult
        f.Dispose()
        Return Tuple.Create(r, b.Texts)
    End Function

    <Fact>
    Public Sub LoginTakesTheAdminAndRefusesOthers()
        Assert.Equal(DialogResult.OK, Login("admin").Item1)
        Assert.Equal("UR0001", M("strUserId"))
        Dim wrong = Login("admin", "anything")
        ' Single fails if the click showed more or fewer than one message; a wrong password and an
        ' unknown user both get UL1 and leave DialogResult at None.
        Assert.Equal({DialogResult.None.ToString, Message("UL1")}, {wrong.Item1.ToString, wrong.Item2.Single})
        Dim unknown = Login("nobody")
        Assert.Equal({DialogResult.None.ToString, Message("UL1")}, {unknown.Item1.ToString, unknown.Item2.Single})
        Dim notAdmin = Login("mia")
        Assert.Equal({DialogResult.None.ToString, Message("UL3")}, {notAdmin.Item1.ToString, notAdmin.Item2.Single})
    End Sub

    <Fact>
    Public Sub FreshInstallRunsAsTrialAndAnEndedTrialIsRefused()
        fx.SetRegistry(Registry.LocalMachine, ServerKey, "DVSBKEY", "")
        fx.SetRegistry(Registry.LocalMachine, ServerKey, "CONCKEY", "")
        ' Passing False skips the error when the key is already absent.
        Registry.LocalMachine.DeleteSubKeyTree("Software\SYSDSBK", False)
        [Call]("IsRegister")
        Assert.True(CBool(M("blnTrail")))
        ' With INSTALLDATE present as this value, IsRegister must show exactly LC9 and turn the
        ' trial flag off.
        fx.SetRegistry(Registry.LocalMachine, "Software\SYSDSBK", "INSTALLDATE", "x")
        Using b As New Boxes
            [Call]("IsRegister")
            b.Dispose()
            Assert.Equal({Message("LC9")}, b.Texts)
        End Using
        Assert.False(CBool(M("blnTrail")))
        ' Removed again so the next run starts as a fresh install.
        Registry.LocalMachine.DeleteSubKeyTree("Software\SYSDSBK", False)
    End Sub

    <Fact>
    Public Sub MainWindowOpensWithItsTabsFilled()
        Seed()
        M("strUserId") = "UR0001"
        Dim f As New frmServer
        f.Show()
        Dim tabs As DevExpress.XtraTab.XtraTabControl = Boxes.Find(Of DevExpress.XtraTab.XtraTabControl)(f, "tcServer")
        ' More than 30 pages shows the tabs were built, without tying the test to an exact count.
        Assert.True(tabs.TabPages.Count > 30)
        Dim tree As DevExpress.XtraTreeList.TreeList = Boxes.Find(Of DevExpress.XtraTreeList.TreeList)(f, "trvleft")
        ' The node is picked by its literal caption, not by resource name as ServerWindow.Open
        ' does.
        tree.SetFocusedNode(tree.GetNodeList().First(Function(n) CStr(n.GetValue(0)) = "Users"))
        Dim users As DevExpress.XtraGrid.Views.Grid.GridView = CType(Boxes.Find(Of DevExpress.XtraGrid.GridControl)(f, "gdUsers").MainView, DevExpress.XtraGrid.Views.Grid.GridView)
        Assert.Contains("ADMIN", Enumerable.Range(0, users.RowCount).Select(Function(i) CStr(users.GetRowCellValue(i, "USERNAME")).ToUpper))
        f.Dispose()
    End Sub
End Class
