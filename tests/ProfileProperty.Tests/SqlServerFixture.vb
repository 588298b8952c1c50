Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

''' <summary>
''' Starts the SQL Server stand-in (stubs/SqlServer) on a free port, creates the database from 014's scripts as
''' setup does (DVSB_SQL_DIR may name another folder of them), adds profile Invoice (Number: required, unique, mask
''' INV-0000; Customer) with two files, and sets the client's registry values (HKCU Software\Melranex\DVSB) that the
''' control reads; the old values come back at the end.
''' </summary>
Public NotInheritable Class SqlServerFixture
    Implements IDisposable

    Public Shared ConnectionString As String
    Private ReadOnly server As Diagnostics.Process
    Private ReadOnly data As String = Path.Combine(Path.GetTempPath(), "profileproperty-tests-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly saved As New Dictionary(Of String, Object)
    Private Const KeyName As String = "Software\Melranex\DVSB"

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.GetTempPath())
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
        server = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", """" & exe & """ " & port & " """ & data & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        If Not (server.StandardOutput.ReadLine() & "").StartsWith("listening") Then Throw New InvalidOperationException("the SQL Server stand-in did not start: " & exe)
        Dim cs As New SqlConnectionStringBuilder With {.DataSource = "127.0.0.1," & port, .UserID = "DVSBSA", .Password = "x",
            .InitialCatalog = "master", .Encrypt = True, .TrustServerCertificate = True}
        Dim scripts As String = If(Environment.GetEnvironmentVariable("DVSB_SQL_DIR"), Path.Combine(dir, "014_ServerApplication", "src"))
        Using c As New SqlConnection(cs.ConnectionString)
            c.Open()
            For Each f As String In {"DVSBDATABASE.sql", "DVSBTABLE.sql", "DVSBFUN.sql", "DVSBPROC.sql"}
                Dim text As String = File.ReadAllText(Path.Combine(scripts, f)).Replace("C:\DVSB Data", data)
                For Each batch As String In Regex.Split(text, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                    If batch.Trim <> "" Then Exec(c, batch)
                Next
            Next
            c.ChangeDatabase("DVSB")
            For Each sql As String In {
                "INSERT INTO USERMASTER (USERID,USERNAME,FULLNAME,EMAIL) VALUES ('UR0002','bob','Bob','bob@example.com')",
                "INSERT INTO MASK (MASKID,MASKNAME,MASKTYPE,EDITMASK,SAMPLE) VALUES ('MK0001','Invoice no','REGEX','^INV-\d{4}$','INV-0000')",
                "INSERT INTO PROFILE (PROFILEID,PROFILENAME,PROFILEDESC,ISLIVE) VALUES ('PF0002','Invoice','',0)",
                "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE,UNIQUEVAL,MASKID) VALUES ('PR0001','Number','Text',1,'MK0001')",
                "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PR0002','Customer','Text')",
                "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,REQUIREDFIELD,SEQUENCE) VALUES ('PF0002','PR0001',1,1)",
                "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,REQUIREDFIELD,SEQUENCE) VALUES ('PF0002','PR0002',0,2)",
                "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,OWNERID,SECURITYID) VALUES ('FD00000001','Invoices','0','UR0002','SE00000001')",
                "INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,OWNERID,SECURITYID,PROFID) VALUES ('FL00000001','march.pdf','FD00000001','UR0002','SE00000001','PF0002')",
                "INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,OWNERID,SECURITYID,PROFID) VALUES ('FL00000002','april.pdf','FD00000001','UR0002','SE00000001','PF0002')",
                "INSERT INTO FILEPROPERTIES (FILEID,PROPERTYID,PROPERTYVALUE) VALUES ('FL00000001','PR0001','INV-0001')",
                "INSERT INTO FILEPROPERTIES (FILEID,PROPERTYID,PROPERTYVALUE) VALUES ('FL00000002','PR0001','INV-0002')"}
                Exec(c, sql)
            Next
        End Using
        cs.InitialCatalog = "DVSB"
        ConnectionString = cs.ConnectionString
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(KeyName)
        For Each v As String() In {({"LNCULTURE", "en-US"}), ({"version", "test"})}
            saved(v(0)) = key.GetValue(v(0))
            key.SetValue(v(0), v(1))
        Next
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
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(KeyName)
        For Each kv As KeyValuePair(Of String, Object) In saved
            If kv.Value Is Nothing Then key.DeleteValue(kv.Key, False) Else key.SetValue(kv.Key, kv.Value)
        Next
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

''' <summary>Answers the message boxes shown while it lives and keeps their texts.</summary>
Friend NotInheritable Class Boxes
    Implements IDisposable
    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly t As New Timer With {.Interval = 30}

    Public Sub New()
        AddHandler t.Tick, AddressOf Tick
        t.Start()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms
            If f.GetType().Name = "MessageBoxForm" Then
                Texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                f.DialogResult = DialogResult.OK
                Exit For
            End If
        Next
    End Sub

    Public Shared Function Res(ByVal name As String) As String
        Return New Resources.ResourceManager("ProfileProperty.Resources", GetType(Global.ProfileProperty.ProfileProperty).Assembly).GetString(name)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        t.Stop()
        t.Dispose()
    End Sub
End Class
