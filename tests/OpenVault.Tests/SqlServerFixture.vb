Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

''' <summary>
''' Starts the SQL Server stand-in (stubs/SqlServer) on a free port, creates the database from 014's scripts as
''' setup does (DVSB_SQL_DIR may name another folder of them), adds a small vault, and sets the client's
''' registry values (HKCU Software\Melranex\DVSB) that frmOpenvault reads; the old values come back at the end.
''' </summary>
Public NotInheritable Class SqlServerFixture
    Implements IDisposable

    Public Shared ConnectionString As String
    Private ReadOnly server As Diagnostics.Process
    Private ReadOnly data As String = Path.Combine(Path.GetTempPath(), "openvault-tests-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly saved As New Dictionary(Of String, Object)
    Private Const KeyName As String = "Software\Melranex\DVSB"

    Public Sub New()
        ' Mono takes ApplicationData, where WriteLog writes, from XDG_CONFIG_HOME; errors are logged, not shown.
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
            ' Bob (UR0002) may list and read the cabinet and the invoices, not the private folder.
            For Each sql As String In {
                "INSERT INTO SERVERSETTINGS (TAGNAME,TAGVAL) VALUES ('ROOTNODE','Repository')",
                "INSERT INTO USERMASTER (USERID,USERNAME) VALUES ('UR0001','admin')",
                "INSERT INTO USERMASTER (USERID,USERNAME) VALUES ('UR0002','bob')",
                "INSERT INTO USERGROUP (GROUPID,USERID) VALUES ('GR0001','UR0001')",
                "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,OWNERID,SECURITYID,ICONID,FOLDERMODIFIEDDATE) VALUES ('FD00000001','Cabinet','0','UR0001','SE00000001',1,GETDATE())",
                "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,OWNERID,SECURITYID,ICONID,FOLDERMODIFIEDDATE) VALUES ('FD00000002','Invoices','FD00000001','UR0001','SE00000001',1,GETDATE())",
                "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,OWNERID,SECURITYID,ICONID,FOLDERMODIFIEDDATE) VALUES ('FD00000003','Private','FD00000001','UR0001','SE00000002',1,GETDATE())",
                "INSERT INTO CONTAINER (FILEID,FILENAME,FILEDESC,FOLDERID,OWNERID,SECURITYID,FILESIZE,FILECREATEDDATE,FILEACCESSEDDATE,FILEMODIFIEDDATE) VALUES ('FL00000001','march.pdf','March','FD00000002','UR0002','SE00000001',4096,GETDATE(),GETDATE(),GETDATE())",
                "INSERT INTO SECURITYTEMPLATE (SECURITYID,USERID,URIGHTS) VALUES ('SE00000001','UR0002','YYYNNNNNNNNN')",
                "INSERT INTO MYWORKSPACEDOCS (USERID,FFID,FFNAME,EVENTCODE,EVENTDATE,ORDERNO) VALUES ('UR0002','FD00000002','Invoices',1,GETDATE(),1)",
                "INSERT INTO SAVESEARCH (SSNO,SSNAME,SPROFILE,SEARCHTEXT,SECURITY,SOWNER,TYPEOFSEARCH,SHOWCRITERIA,PS_CRDTCRITERIA,PS_CRDTVALUE,SFOLDERFILE) VALUES ('SS0002','March files','0','march','0','UR0002','2','Y','>','2020-01-01',0)"}
                Exec(c, sql)
            Next
        End Using
        cs.InitialCatalog = "DVSB"
        ConnectionString = cs.ConnectionString
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(KeyName)
        For Each v As String() In {({"Server", "127.0.0.1"}), ({"SQLInstanceName", "127.0.0.1," & port}), ({"DBName", "DVSB"}), ({"DBpwd", "x"}),
                                   ({"shortcut", "DV@MW@RECENT@SEARCH@SAVESEARCH"}), ({"OpenVault", "MelraNex"})}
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

    Public Shared Function Msg(ByVal tag As String) As String
        Return New Resources.ResourceManager("OpenVault.messages", GetType(OpenVault.frmOpenvault).Assembly).GetString(tag)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        t.Stop()
        t.Dispose()
    End Sub
End Class
