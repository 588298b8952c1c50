Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions

''' <summary>
''' Starts the SQL Server stand-in (stubs/SqlServer) on a free port, creates the database from 014's scripts as
''' setup does and adds users, folders, an external user, login log rows and AD settings.
''' </summary>
Public NotInheritable Class SqlServerFixture
    Implements IDisposable

    Private ReadOnly server As Process
    Private ReadOnly data As String = Path.Combine(Path.GetTempPath(), "dvuser-tests-" & Guid.NewGuid.ToString("N"))
    Public Shared ConnectionString As String

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.GetTempPath())
        GalbeRio.ModMain.show_error = False
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)
        Dim cfg As String = Path.GetFileName(Path.GetDirectoryName(dir))
        Do Until File.Exists(Path.Combine(dir, "stubs", "SqlServer", "SqlServer.csproj"))
            dir = Path.GetDirectoryName(dir)
        Loop
        Dim exe As String = Path.Combine(dir, "stubs", "SqlServer", "bin", cfg, "net48", "SqlServer.exe")
        server = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & port & " """ & data & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        If Not (server.StandardOutput.ReadLine() & "").StartsWith("listening") Then Throw New InvalidOperationException("the SQL Server stand-in did not start: " & exe)
        Dim cs As New SqlConnectionStringBuilder With {.DataSource = "127.0.0.1," & port, .UserID = "sa", .Password = "x",
            .InitialCatalog = "master", .Encrypt = True, .TrustServerCertificate = True}
        Using c As New SqlConnection(cs.ConnectionString)
            c.Open()
            For Each f As String In {"DVSBDATABASE.sql", "DVSBTABLE.sql", "DVSBFUN.sql", "DVSBPROC.sql"}
                Dim text As String = File.ReadAllText(Path.Combine(dir, "014_ServerApplication", "src", f)).Replace("C:\DVSB Data", data)
                For Each batch As String In Regex.Split(text, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                    If batch.Trim <> "" Then Exec(c, batch)
                Next
            Next
            For Each sql As String In {
                "INSERT INTO USERMASTER (USERID,USERNAME,FULLNAME,EMAIL,DELFLAG,LOGIN) VALUES ('UR0001','admin','Admin User','admin@corp.example','1',1)",
                "INSERT INTO USERMASTER (USERID,USERNAME,DELFLAG) VALUES ('UR0000','default','0')",
                "INSERT INTO USER_SETTINGS (USERID,TAGCODE,CURRENTVALUE) VALUES ('UR0000','VIEWMODE','LIST')",
                "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER) VALUES ('CB00000001','Main',NULL)",
                "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER) VALUES ('FD00000001','Sales','CB00000001')",
                "INSERT INTO EXTERNALUSER (USERID,USERNAME,FULLNAME,EMAIL,USERDESC,OVERRIDEUSER,PASSWARD) VALUES ('EU0001','partner','Partner Ltd','p@partner.example','','UR0001','x')",
                "INSERT INTO EXTERNALUSERFOLDERS (USERID,FOLDERID,URIGHTS) VALUES ('EU0001','FD00000001','YYN')",
                "INSERT INTO USER_SETTINGS (USERID,TAGCODE,CURRENTVALUE) VALUES ('EU0001','VIEWMODE','ICONS')",
                "INSERT INTO USERLOGMASTER (USERID,USERNAME,HOSTNAME,IPADDRESS,TIME,RESULT,USERTYPE) VALUES ('UR0001','admin','pc-sales','10.0.0.5','2026-03-02 09:00:00','Success','Client')",
                "INSERT INTO USERLOGMASTER (USERID,USERNAME,HOSTNAME,IPADDRESS,TIME,RESULT,USERTYPE) VALUES ('UR0001','admin','pc-old','10.0.0.6','2026-01-05 09:00:00','Failed','Client')",
                "EXEC UPDATEADSETTINGS 1,'corp.example','dc1','389','reader','x'"}
                Exec(c, sql)
            Next
        End Using
        cs.InitialCatalog = "DVSB"
        ConnectionString = cs.ConnectionString
    End Sub

    Public Shared Function Scalar(ByVal sql As String) As Object
        Using c As New SqlConnection(ConnectionString), cmd As New SqlCommand(sql, c)
            c.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Shared Sub Exec(ByVal c As SqlConnection, ByVal sql As String)
        Using cmd As New SqlCommand(sql, c)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not server.HasExited Then server.Kill()
        server.WaitForExit(5000)
        Try
            Directory.Delete(data, True)
        Catch ex As IOException
        End Try
    End Sub
End Class

<CollectionDefinition("db")>
Public Class DbCollection
    Implements ICollectionFixture(Of SqlServerFixture)
End Class

''' <summary>
''' Answers the message boxes shown while it lives and keeps their texts.
''' </summary>
Friend NotInheritable Class Boxes
    Implements IDisposable
    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly answer As DialogResult
    Private ReadOnly t As New Timer With {.Interval = 30}

    Public Sub New(Optional ByVal answer As DialogResult = DialogResult.OK)
        Me.answer = answer
        AddHandler t.Tick, AddressOf Tick
        t.Start()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms
            If f.GetType().Name = "MessageBoxForm" Then
                Texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                f.DialogResult = answer
                Exit For
            End If
        Next
    End Sub

    Public Shared Function Msg(ByVal tag As String) As String
        Return New Resources.ResourceManager("DVUser.messages", GetType(DVUser.DVUserModule).Assembly).GetString(tag)
    End Function

    Public Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        t.Stop()
        t.Dispose()
    End Sub
End Class
