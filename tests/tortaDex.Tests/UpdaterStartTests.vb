Imports System.Data.SqlClient
Imports System.Reflection
Imports Microsoft.Win32

Partial Public NotInheritable Class SqlServerFixture
    ' A database as 014's setup makes it (its default rows too), and the settings the updater reads.
    Private Sub Seed(ByVal c As SqlConnection)
        RunScript(c, "DEFAULTEFORMS.sql")
    End Sub

    Private Sub Started()
        SetRegistry(Registry.LocalMachine, "Software\Melranex\DVSB\Server", "SQLInstanceName", "127.0.0.1," & Port)
        SetRegistry(Registry.LocalMachine, "Software\Melranex\DVSB\Server", "DBName", "DVSB")
        SetRegistry(Registry.LocalMachine, "Software\Melranex\DVSB\Server", "DVSBSa", GalbeRio.ModMain.EncryptString("x", "1m22vvv5"))
    End Sub
End Class

<Collection("db")>
Public Class UpdaterStartTests
    Private Shared ReadOnly M As Type = Type.GetType("tortaDex.mainMod, tortaDex", True)
    Private Shared ReadOnly LogFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Melranex", "Update_Log.log")
    Private ReadOnly fx As SqlServerFixture

    Public Sub New(fx As SqlServerFixture)
        Me.fx = fx
    End Sub

    <Fact>
    Public Sub StartOnADatabaseAtTheCurrentReleaseUpdatesNothing()
        Dim before As Integer = If(File.Exists(LogFile), File.ReadAllLines(LogFile).Length, 0)
        M.GetMethod("Main").Invoke(Nothing, Nothing)
        Dim log As String() = File.ReadAllLines(LogFile).Skip(before).ToArray()
        Assert.Contains(log, Function(l) l.EndsWith("Database version 17.0, latest 17.0"))
        Assert.DoesNotContain(log, Function(l) l.Contains("Begin Transaction"))
        Assert.Equal("17.0", CStr(SqlServerFixture.Scalar("SELECT DBVERSION FROM SETTING WHERE SR_NO = 1")))
    End Sub

    ' A database one release behind: once the user confirms that everyone has left, release 17.0's scripts run in one
    ' transaction (procedures and functions made again, its user settings added) and the database is at 17.0.
    <Fact>
    Public Sub StartOnADatabaseOneReleaseBehindBringsItUpToDate()
        SqlServerFixture.Scalar("UPDATE SETTING SET DBVERSION='16.0' WHERE SR_NO = 1")
        Dim before As Integer = If(File.Exists(LogFile), File.ReadAllLines(LogFile).Length, 0)
        Using New Boxes()
            M.GetMethod("Main").Invoke(Nothing, Nothing)
        End Using
        Dim log As String() = File.ReadAllLines(LogFile).Skip(before).ToArray()
        Assert.Contains(log, Function(l) l.EndsWith("Database updated to 17.0"))
        Assert.Equal("17.0", CStr(SqlServerFixture.Scalar("SELECT DBVERSION FROM SETTING WHERE SR_NO = 1")))
        Assert.True(CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM sys.objects WHERE type='P'")) > 100)
    End Sub

    ' The 11.0 eForm upgrade of a form whose rules quote an action's id with single quotes (no double quote follows it):
    ' the step fails (False, as the updater's log and rollback take it) and the form's rules stay as they were.
    <Fact>
    Public Sub EformUpgradeThatCannotReadTheRulesFailsAndKeepsThem()
        Dim rules As String = System.Net.WebUtility.HtmlEncode("<div><select id='idApplyActionTo_3'></select></div></div>")
        SqlServerFixture.Scalar("INSERT INTO WEBEFORM_MASTER (EFORMID, NAME, FORMDATA, RULEDATA) VALUES ('9466001', 'Leave 9466', '<div>form</div>', @p0)", rules)
        Dim conn As New SqlConnection(SqlServerFixture.ConnectionString)
        conn.Open()
        M.GetField("conn").SetValue(Nothing, conn)
        Try
            Assert.False(CBool(M.GetMethod("EformUpdater").Invoke(Nothing, {"11.0"})))
            Assert.Equal(rules, CStr(SqlServerFixture.Scalar("SELECT RULEDATA FROM WEBEFORM_MASTER WHERE EFORMID = '9466001'")))
        Finally
            SqlServerFixture.Scalar("DELETE FROM WEBEFORM_MASTER WHERE EFORMID = '9466001'")
            conn.Close()
        End Try
    End Sub

    ' Runs the 11.0 eForm upgrade on one form of the given markup and rules and returns the column asked for as it stores it.
    Private Function Upgraded(ByVal column As String, ByVal formData As String, ByVal ruleData As String) As String
        SqlServerFixture.Scalar("INSERT INTO WEBEFORM_MASTER (EFORMID, NAME, FORMDATA, RULEDATA) VALUES ('9466002', 'Survey 9466', @p0, @p1)", System.Net.WebUtility.HtmlEncode(formData), System.Net.WebUtility.HtmlEncode(ruleData))
        Dim conn As New SqlConnection(SqlServerFixture.ConnectionString)
        conn.Open()
        M.GetField("conn").SetValue(Nothing, conn)
        Try
            Assert.True(CBool(M.GetMethod("EformUpdater").Invoke(Nothing, {"11.0"})))
            Return System.Net.WebUtility.HtmlDecode(CStr(SqlServerFixture.Scalar("SELECT " & column & " FROM WEBEFORM_MASTER WHERE EFORMID = '9466002'")))
        Finally
            SqlServerFixture.Scalar("DELETE FROM WEBEFORM_MASTER WHERE EFORMID = '9466002'")
            conn.Close()
        End Try
    End Function

    ' A check box group of two options: each option's value becomes its label's text, and each label keeps its one close.
    <Fact>
    Public Sub EformUpgradeKeepsTheLabelsOfACheckBoxGroup()
        Dim box As String = "<label class=""checkbox""><input type=""checkbox"" id=""idCheckboxOpt_{0}"" value=""{1}""><i></i>{2}</label>"
        Assert.Equal("<div>" & String.Format(box, 1, "Red", "Red") & String.Format(box, 2, "Blue", "Blue") & "</div>",
                     Upgraded("FORMDATA", "<div>" & String.Format(box, 1, 1, "Red") & String.Format(box, 2, 2, "Blue") & "</div>", ""))
    End Sub

    ' Two radio groups with labelled fields between them: each option's value becomes its label's text, and the labels
    ' between the groups keep their closes.
    <Fact>
    Public Sub EformUpgradeKeepsTheLabelsBetweenRadioGroups()
        Dim radio As String = "<div><label class=""radio""><input type=""radio"" id=""idRadioOpt_{0}"" value=""{1}""><i></i>{2}</label></div>"
        Dim between As String = "<label>Name</label><input type=""text"" /><label>Age</label>"
        Assert.Equal(String.Format(radio, 1, "Yes", "Yes") & between & String.Format(radio, 2, "No", "No"),
                     Upgraded("FORMDATA", String.Format(radio, 1, 1, "Yes") & between & String.Format(radio, 2, 2, "No"), ""))
    End Sub

    ' A rule of two actions: each action's "Set value of" block takes that action's number in its element ids.
    <Fact>
    Public Sub EformUpgradeNumbersTheSetValueBlockOfEachActionOfARule()
        Dim action As String = "<div><div><select id=""idApplyActionTo_{0}""></select></div></div>"
        Dim rules As String = Upgraded("RULEDATA", "<div>form</div>", "<div>" & String.Format(action, 2) & String.Format(action, 3) & "</div>")
        Assert.Equal({"2", "3"}, Text.RegularExpressions.Regex.Matches(rules, "id=""idSetValue_(\d+)""").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Groups(1).Value))
    End Sub

    ' An action whose label names its selector: the label stays in the rules, before the selector and its new block.
    <Fact>
    Public Sub EformUpgradeKeepsTheLabelOfARuleAction()
        Dim action As String = "<div><div><label for=""idApplyActionTo_2"">Apply to</label><select id=""idApplyActionTo_2""></select></div></div>"
        Assert.StartsWith(action & "<br /><br />", Upgraded("RULEDATA", "<div>form</div>", action))
    End Sub

    ' An update resumed at its last step moves each file kept under Docs (its folders' ids, then its own) into the
    ' database.
    <Fact>
    Public Sub AResumedUpdateMovesTheDocumentsIntoTheDatabase()
        Dim docs As String = Path.Combine(Path.GetTempPath(), "tdx" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(Path.Combine(docs, "Docs", "FD00000901"))
        File.WriteAllText(Path.Combine(docs, "Docs", "FD00000901", "FL00000901.txt"), "moved")
        SqlServerFixture.Scalar("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERDELETEFLAG) VALUES ('FD00000901', 'Cabinet', NULL, 'N');" &
                                "INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, VERSIONS) VALUES ('FL00000901', 'a.txt', 'FD00000901', 1)")
        For Each v In {({"DocsLocation", docs}), ({"UpdateStep", "6"}), ({"LastProcessedID", ""})}
            fx.SetRegistry(Registry.LocalMachine, "Software\Melranex\DVSB\Server", v(0), v(1))
        Next
        Dim conn As New SqlConnection(SqlServerFixture.ConnectionString)
        conn.Open()
        M.GetField("conn").SetValue(Nothing, conn)
        Dim f As New Global.tortaDex.frmUpdateStatus
        f.Show()
        Dim until As Date = Now.AddSeconds(60)
        Dim version As Object = SqlServerFixture.Scalar("SELECT DBVERSION FROM SETTING WHERE SR_NO = 1")
        ' the step ends by marking the database at the release that brought it (5.0.0930)
        Do While Now < until AndAlso CStr(SqlServerFixture.Scalar("SELECT DBVERSION FROM SETTING WHERE SR_NO = 1")) <> "5.0.0930"
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        SqlServerFixture.Scalar("UPDATE SETTING SET DBVERSION = @p0 WHERE SR_NO = 1", version)
        Assert.Equal("moved", Text.Encoding.ASCII.GetString(CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM CONTAINER WHERE FILEID = 'FL00000901'"), Byte())))
        f.Close()
    End Sub
End Class
