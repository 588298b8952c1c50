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
    End Sub
End Class

<Collection("db")>
Public Class UpdaterStartTests
    Private Shared ReadOnly M As Type = Type.GetType("tortaDex.mainMod, tortaDex", True)
    Private Shared ReadOnly LogFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Melranex", "Update_Log.log")

    <Fact>
    Public Sub StartOnADatabaseAtTheCurrentReleaseUpdatesNothing()
        Dim before As Integer = If(File.Exists(LogFile), File.ReadAllLines(LogFile).Length, 0)
        ' The updater's own connection takes the password decrypted through the placeholder key, which fails; it is
        ' handed the connection that the key would have opened (Main keeps an open one).
        Dim conn As New SqlConnection(SqlServerFixture.ConnectionString)
        conn.Open()
        M.GetField("conn").SetValue(Nothing, conn)
        M.GetMethod("Main").Invoke(Nothing, Nothing)
        Dim log As String() = File.ReadAllLines(LogFile).Skip(before).ToArray()
        Assert.Contains(log, Function(l) l.EndsWith("Database version 17.0, latest 17.0"))
        Assert.DoesNotContain(log, Function(l) l.Contains("Begin Transaction"))
        Assert.Equal("17.0", CStr(SqlServerFixture.Scalar("SELECT DBVERSION FROM SETTING WHERE SR_NO = 1")))
    End Sub
End Class
