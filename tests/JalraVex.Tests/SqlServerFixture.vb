Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions

''' <summary>
''' Starts the SQL Server stand-in (stubs/SqlServer) on a free port, creates the database from 014's
''' scripts as setup does, adds a user and one document, and points JalraVex at it.
''' </summary>
Public NotInheritable Class SqlServerFixture
    Implements IDisposable

    Private ReadOnly server As Process
    Private ReadOnly data As String = Path.Combine(Path.GetTempPath(), "jalravex-tests-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        ' Mono takes ApplicationData, where WriteLog writes, from XDG_CONFIG_HOME.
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
            Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME) VALUES ('UR0001','Admin')")
            Exec(c, "INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PF0001','Invoice')")
            Exec(c, "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,FOLDERDELETEFLAG) VALUES ('FD00000001','Bills','FD00000000','N')")
            Exec(c, "INSERT INTO CONTAINER (FILEID,FILENAME,FILEDESC,FOLDERID,PROFID,FILEDELETEFLAG,FILEMODIFIEDDATE) VALUES ('FL00000001','report.pdf','March','FD00000001','PF0001','N',GETDATE())")
            Exec(c, "INSERT INTO FILEPROPERTIES (FILEID,PROPERTYID,PROPERTYVALUE) VALUES ('FL00000001','PR0001','Acme')")
        End Using
        cs.InitialCatalog = "DVSB"
        mainmodule.ConnectionString = cs.ConnectionString
    End Sub

    Public Shared Function Scalar(ByVal sql As String) As Object
        Using c As New SqlConnection(mainmodule.ConnectionString), cmd As New SqlCommand(sql, c)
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
        mainmodule.CloseConnection()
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
