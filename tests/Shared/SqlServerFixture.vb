Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Xunit

' Shared by the VB test projects: <Compile Include="../Shared/SqlServerFixture.vb" />. A project adds its own rows
' and settings in a Partial Class SqlServerFixture of its own with any of these Subs:
'   Private Sub Seed(ByVal c As SqlConnection)   ' rows, run on database DVSB after the scripts (Exec, RunScript)
'   Private Sub Started()                        ' after ConnectionString is set (SetRegistry, part settings)
'   Private Sub Stopping()                       ' before the server stops

''' <summary>
''' Starts the SQL Server stand-in (stubs/SqlServer) on a free port and creates the database from 014's scripts as
''' setup does (DVSB_SQL_DIR may name another folder of them); ConnectionString then points at database DVSB.
''' </summary>
Partial Public NotInheritable Class SqlServerFixture
    Implements IDisposable

    Public Shared ConnectionString As String
    Public Shared Port As Integer
    Public Shared ScriptDir As String
    Private ReadOnly server As Diagnostics.Process
    Private ReadOnly data As String = Path.Combine(Path.GetTempPath(), "dvsb-tests-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly saved As New List(Of Tuple(Of RegistryKey, String, String, Object))

    Public Sub New()
        ' Mono takes ApplicationData, where WriteLog writes, from XDG_CONFIG_HOME; errors are logged, not shown. It is not
        ' the temp folder itself: under MONO_IOMAP its MELRANEX folder would take the place of the previewer's Temp\Melranex.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "dvsb-tests-appdata")).FullName)
        Dim modMain As Type = Type.GetType("GalbeRio.ModMain, GalbeRio")
        If modMain IsNot Nothing Then modMain.GetField("show_error").SetValue(Nothing, False)
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)
        Dim cfg As String = Path.GetFileName(Path.GetDirectoryName(dir))
        Do Until File.Exists(Path.Combine(dir, "stubs", "SqlServer", "SqlServer.csproj"))
            dir = Path.GetDirectoryName(dir)
        Loop
        Dim exe As String = Path.Combine(dir, "stubs", "SqlServer", "bin", cfg, "net48", "SqlServer.exe")
        ' The free port is picked before the stand-in binds it: test hosts started together may take the same one, so a
        ' start that fails is tried again on another port.
        For attempt As Integer = 1 To 3
            Dim l As New TcpListener(IPAddress.Loopback, 0)
            l.Start()
            Port = CType(l.LocalEndpoint, IPEndPoint).Port
            l.Stop()
            server = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", """" & exe & """ " & Port & " """ & data & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            If (server.StandardOutput.ReadLine() & "").StartsWith("listening") Then Exit For
            If Not server.HasExited Then server.Kill()
            If attempt = 3 Then Throw New InvalidOperationException("the SQL Server stand-in did not start: " & exe)
        Next
        Dim cs As New SqlConnectionStringBuilder With {.DataSource = "127.0.0.1," & Port, .UserID = "DVSBSA", .Password = "x",
            .InitialCatalog = "master", .Encrypt = True, .TrustServerCertificate = True}
        ScriptDir = If(Environment.GetEnvironmentVariable("DVSB_SQL_DIR"), Path.Combine(dir, "014_ServerApplication", "src"))
        Using c As New SqlConnection(cs.ConnectionString)
            c.Open()
            For Each f As String In {"DVSBDATABASE.sql", "DVSBTABLE.sql", "DVSBFUN.sql", "DVSBPROC.sql"}
                RunScript(c, f)
            Next
            c.ChangeDatabase("DVSB")
            Seed(c)
        End Using
        cs.InitialCatalog = "DVSB"
        ConnectionString = cs.ConnectionString
        Started()
    End Sub

    Partial Private Sub Seed(ByVal c As SqlConnection)
    End Sub

    Partial Private Sub Started()
    End Sub

    Partial Private Sub Stopping()
    End Sub

    ''' <summary>Runs one of the schema scripts (e.g. DEFAULTEFORMS.sql) batch by batch, as setup does.</summary>
    Public Sub RunScript(ByVal c As SqlConnection, ByVal name As String)
        Dim text As String = File.ReadAllText(Path.Combine(ScriptDir, name)).Replace("C:\DVSB Data", data)
        For Each batch As String In Regex.Split(text, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
            If batch.Trim <> "" Then Exec(c, batch)
        Next
    End Sub

    ''' <summary>Sets a registry value for the run; the old value comes back at the end.</summary>
    Public Sub SetRegistry(ByVal root As RegistryKey, ByVal keyName As String, ByVal name As String, ByVal value As Object)
        Dim key As RegistryKey = root.CreateSubKey(keyName)
        saved.Add(Tuple.Create(root, keyName, name, key.GetValue(name)))
        key.SetValue(name, value)
    End Sub

    ' The client's settings (HKCU Software\Melranex\DVSB) of user UR0001 on this server, as scripts/client-settings.cs
    ' writes them: the session (009), the add-ins and 055's dialog build their own connection from them (DBPWD encrypted).
    Public Sub SetClientSettings()
        Dim pwd As Object = Type.GetType("GalbeRio.ModMain, GalbeRio").GetMethod("EncryptString").Invoke(Nothing, {"x", "1m22vvv5"})
        For Each v As Object() In {({"SYSLG", "UR0001"}), ({"SQLINSTANCENAME", "127.0.0.1," & Port}), ({"SQLInstanceName", "127.0.0.1," & Port}),
                                   ({"DBNAME", "DVSB"}), ({"DBName", "DVSB"}), ({"DBPWD", pwd}), ({"DBpwd", pwd}), ({"LNCULTURE", "en-US"}), ({"shortcut", "DV"})}
            SetRegistry(Registry.CurrentUser, "Software\Melranex\DVSB", CStr(v(0)), v(1))
        Next
    End Sub

    Public Shared Function Scalar(ByVal sql As String, ParamArray values As Object()) As Object
        Using c As New SqlConnection(ConnectionString), cmd As New SqlCommand(sql, c)
            c.Open()
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Runs sql on c with values as @p0, @p1 ...</summary>
    Public Shared Sub Exec(ByVal c As SqlConnection, ByVal sql As String, ParamArray values As Object())
        Using cmd As New SqlCommand(sql, c)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Stopping()
        For i As Integer = saved.Count - 1 To 0 Step -1
            Dim key As RegistryKey = saved(i).Item1.CreateSubKey(saved(i).Item2)
            If saved(i).Item4 Is Nothing Then key.DeleteValue(saved(i).Item3, False) Else key.SetValue(saved(i).Item3, saved(i).Item4)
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

''' <summary>
''' Answers the message boxes shown while it lives (keeping their texts) and hands each other modal dialog once to
''' the handler given for its type (On) or else to onDialog. Msg and Res read the tested part's messages and
''' Resources (the part's assembly is named as the test project without ".Tests").
''' </summary>
Friend NotInheritable Class Boxes
    Implements IDisposable
    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly answer As DialogResult
    Private ReadOnly onDialog As Action(Of Form)
    Private ReadOnly handlers As New Dictionary(Of Type, Action(Of Form))
    Private ReadOnly seen As New HashSet(Of Form)
    Private ReadOnly t As New Timer With {.Interval = 30}
    ' Mono answers an exception that escapes a window's event handler with Application.Exit, which disposes every form
    ' and leaves the modal dialog under the one being driven waiting for ever: the run goes on, as in a host, and the
    ' outermost Boxes fails the test with it.
    Private Shared failure As Exception
    Private Shared open As Integer

    Shared Sub New()
        AddHandler Application.ThreadException, Sub(s, e) failure = e.Exception
    End Sub

    Public Sub New(Optional ByVal answer As DialogResult = DialogResult.OK)
        Me.New(Nothing, answer)
    End Sub

    Public Sub New(ByVal onDialog As Action(Of Form), Optional ByVal answer As DialogResult = DialogResult.OK)
        Me.answer = answer
        Me.onDialog = onDialog
        open += 1
        AddHandler t.Tick, AddressOf Tick
        t.Start()
    End Sub

    Public Sub [On](Of T As Form)(ByVal handler As Action(Of T))
        handlers(GetType(T)) = Sub(f) handler(CType(f, T))
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            If Not f.Visible Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                If seen.Add(f) Then Texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                f.DialogResult = answer
                Exit For
            End If
            Dim h As Action(Of Form) = Nothing
            If Not handlers.TryGetValue(f.GetType(), h) AndAlso f.Modal Then h = onDialog
            ' Mono shows a form while its Load still runs (and may pump DoEvents): wait until Shown.
            If h IsNot Nothing AndAlso Not CBool(GetType(Form).GetField("shown_raised", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)) Then Continue For
            If h IsNot Nothing AndAlso seen.Add(f) Then
                ' Posted, so the tick ends first: the handler may open another modal dialog. A handler that fails closes it;
                ' its exception is kept here, as Mono drops one thrown in a posted call.
                f.BeginInvoke(New Action(Sub()
                                             Try
                                                 h(f)
                                             Catch ex As Exception
                                                 failure = ex
                                                 f.Close()
                                             End Try
                                         End Sub))
                Exit For
            End If
        Next
    End Sub

    Private Shared Function Part() As Reflection.Assembly
        Return Reflection.Assembly.Load(GetType(Boxes).Assembly.GetName().Name.Replace(".Tests", ""))
    End Function

    Public Shared Function Msg(ByVal tag As String) As String
        Return New Resources.ResourceManager(Part().GetName().Name & ".messages", Part()).GetString(tag)
    End Function

    Public Shared Function Res(ByVal name As String) As String
        Return New Resources.ResourceManager(Part().GetName().Name & ".Resources", Part()).GetString(name)
    End Function

    Public Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        t.Stop()
        t.Dispose()
        open -= 1
        Dim x As Exception = failure
        If open > 0 OrElse x Is Nothing Then Return
        failure = Nothing
        Throw New InvalidOperationException("A window's event handler failed: " & x.Message, x)
    End Sub
End Class
