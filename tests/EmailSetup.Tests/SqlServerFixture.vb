Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions

''' <summary>
''' Starts the SQL Server stand-in (stubs/SqlServer) and a small SMTP receiver on free ports, creates the
''' database from 014's scripts (or those in DVSB_SQL_DIR) as setup does, adds users and points the mail
''' account settings at the receiver.
''' </summary>
Public NotInheritable Class SqlServerFixture
    Implements IDisposable

    Private ReadOnly server As Process
    Private ReadOnly data As String = Path.Combine(Path.GetTempPath(), "emailsetup-tests-" & Guid.NewGuid.ToString("N"))
    Public Shared ConnectionString As String
    Public Shared ReadOnly Smtp As New SmtpReceiver

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.GetTempPath())
        GalbeRio.ModMain.show_error = False
        ' What setup writes (fmrser: Skin); the dialogs read it when they are made.
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("Skin", "Default Style")
        Dim port As Integer = FreePort()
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
        Dim sqlDir As String = If(Environment.GetEnvironmentVariable("DVSB_SQL_DIR"), Path.Combine(dir, "014_ServerApplication", "src"))
        Using c As New SqlConnection(cs.ConnectionString)
            c.Open()
            For Each f As String In {"DVSBDATABASE.sql", "DVSBTABLE.sql", "DVSBFUN.sql", "DVSBPROC.sql"}
                Dim text As String = File.ReadAllText(Path.Combine(sqlDir, f)).Replace("C:\DVSB Data", data)
                For Each batch As String In Regex.Split(text, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                    If batch.Trim <> "" Then Exec(c, batch)
                Next
            Next
            c.ChangeDatabase("DVSB")
            For Each u As Object() In {New Object() {"UR0101", "admin", 1, "admin@corp.example"}, New Object() {"UR0102", "jane", 1, "jane@corp.example"},
                                        New Object() {"UR0103", "left", 0, "left@corp.example"}, New Object() {"UR0104", "nomail", 1, ""}}
                Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME,DELFLAG,ACTIVE,EMAIL) VALUES (@p0,@p1,'1',@p2,@p3)", u)
            Next
            For Each t As String() In {({"SMTPHOST", "127.0.0.1"}), ({"SMTPPORTNO", CStr(Smtp.Port)}), ({"SMTPUSERNAME", "alerts@corp.example"}),
                                        ({"SMTPDISPLAYNAME", "DMS Alerts"}), ({"SENDEREMAIL", "dms@corp.example"}), ({"SENDERNAME", "DMS"}),
                                        ({"ENABLEEMAILALERT", "True"})}
                Exec(c, "UPDATE SERVERSETTINGS SET TAGVAL=@p1 WHERE TAGNAME=@p0", t)
            Next
        End Using
        cs.InitialCatalog = "DVSB"
        ConnectionString = cs.ConnectionString
    End Sub

    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    Public Shared Function Scalar(ByVal sql As String) As Object
        Using c As New SqlConnection(ConnectionString), cmd As New SqlCommand(sql, c)
            c.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Shared Sub Exec(ByVal c As SqlConnection, ByVal sql As String, ParamArray values As Object())
        Using cmd As New SqlCommand(sql, c)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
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
''' A plain SMTP server on 127.0.0.1 that takes every mail and keeps its recipients and text.
''' </summary>
Public NotInheritable Class SmtpReceiver
    Public ReadOnly Port As Integer
    Public ReadOnly Mails As New List(Of KeyValuePair(Of String, String))
    Private ReadOnly listener As New TcpListener(IPAddress.Loopback, 0)

    Public Sub New()
        listener.Start()
        Port = CType(listener.LocalEndpoint, IPEndPoint).Port
        Dim t As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub Serve()
        Do
            Using tcp As TcpClient = listener.AcceptTcpClient(), s As NetworkStream = tcp.GetStream(),
                  r As New StreamReader(s), w As New StreamWriter(s) With {.AutoFlush = True, .NewLine = vbCrLf}
                Dim rcpt As String = "", line As String
                w.WriteLine("220 receiver")
                Do
                    line = r.ReadLine()
                    If line Is Nothing Then Exit Do
                    Dim cmd As String = line.ToUpperInvariant
                    If cmd.StartsWith("EHLO") Then
                        w.WriteLine("250-receiver") : w.WriteLine("250 8BITMIME")
                    ElseIf cmd.StartsWith("RCPT TO:") Then
                        rcpt &= line.Substring(8).Trim(" "c, "<"c, ">"c) & ";" : w.WriteLine("250 OK")
                    ElseIf cmd = "DATA" Then
                        w.WriteLine("354 go on")
                        Dim text As New Text.StringBuilder
                        Do
                            line = r.ReadLine()
                            If line = "." Then Exit Do
                            text.AppendLine(line)
                        Loop
                        SyncLock Mails
                            Mails.Add(New KeyValuePair(Of String, String)(rcpt, text.ToString))
                        End SyncLock
                        rcpt = "" : w.WriteLine("250 queued")
                    ElseIf cmd = "QUIT" Then
                        w.WriteLine("221 bye") : Exit Do
                    Else
                        w.WriteLine("250 OK")
                    End If
                Loop
            End Using
        Loop
    End Sub
End Class

''' <summary>
''' Answers the message boxes shown while it lives and keeps their texts; other dialogs are handed once to
''' the given action.
''' </summary>
Friend NotInheritable Class Boxes
    Implements IDisposable
    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly answer As DialogResult
    Private ReadOnly onDialog As Action(Of Form)
    Private ReadOnly seen As New HashSet(Of Form)
    Private ReadOnly t As New Timer With {.Interval = 30}

    Public Sub New(Optional ByVal onDialog As Action(Of Form) = Nothing, Optional ByVal answer As DialogResult = DialogResult.OK)
        Me.answer = answer
        Me.onDialog = onDialog
        AddHandler t.Tick, AddressOf Tick
        t.Start()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms
            If f.GetType().Name = "MessageBoxForm" Then
                Texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                f.DialogResult = answer
                Exit For
            ElseIf f.Modal AndAlso onDialog IsNot Nothing AndAlso seen.Add(f) Then
                f.BeginInvoke(onDialog, f)
                Exit For
            End If
        Next
    End Sub

    Public Shared Function Msg(ByVal tag As String) As String
        Return New Resources.ResourceManager("EmailSetup.messages", GetType(Global.EmailSetup.EmailSetup_AlertModule).Assembly).GetString(tag)
    End Function

    Public Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        t.Stop()
        t.Dispose()
    End Sub
End Class
