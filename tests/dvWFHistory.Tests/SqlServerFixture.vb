Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions

''' <summary>
''' Starts the SQL Server stand-in (stubs/SqlServer) on a free port, creates the database from 014's scripts as setup
''' does (DVSB_SQL_DIR may name another folder of them), with two users, a signed file and one logged workflow run.
''' </summary>
Public NotInheritable Class SqlServerFixture
    Implements IDisposable

    Public Shared ConnectionString As String
    Private ReadOnly server As Diagnostics.Process
    Private ReadOnly data As String = Path.Combine(Path.GetTempPath(), "dvwfhistory-tests-" & Guid.NewGuid.ToString("N"))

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
                "INSERT INTO USERMASTER (USERID,USERNAME) VALUES ('UR0001','Admin'),('UR0002','bob')",
                "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,FOLDERDELETEFLAG) VALUES ('FD00000001','Bills','0','N')",
                "INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,FILEDELETEFLAG) VALUES ('FL00000001','report.pdf','FD00000001','N')",
                "INSERT INTO SIGNATURE_LOG (FILEID,USERID,SIGN_TIME,CERTIFY,REASON,CRID) VALUES ('FL00000001','UR0002','2026-06-10 10:00',-1,'ok','CR0001'),('FL00000001','UR0001','2026-06-11 10:00',0,'final','CR0002')",
                "INSERT INTO WFINSTANCEMASTER_LOG (INSTANCEID,WFNAME,DOCIDS,DOCNAMES,TRIGGERTYPE,TRIGGEREDBY,INITIATEDATE) VALUES (1,'Invoice approval','FL00000001',N'report.pdf♠b.pdf',1,'bob','2026-03-01 09:00')",
                "INSERT INTO WFINSTANCEDDETAILS_LOG (PROCESSID,INSTANCEID,STEPNAME,PARTICIPANTLIST,ASSIGNEDDATE,DAYSTAKEN) VALUES (1,1,'Review','bob','2026-03-01 09:00',1),(2,1,'Pay','Admin','2026-03-02 09:00',0)",
                "INSERT INTO WFUSERACTIONS_LOG (USERACTIONID,PROCESSID,TRANSITIONNAME,ACTIONBY,ACTIONDATE,COMMENTS) VALUES (1,1,'Approve','bob','2026-03-02 09:00','fine')"}
                Exec(c, sql)
            Next
        End Using
        cs.InitialCatalog = "DVSB"
        ConnectionString = cs.ConnectionString
        JalraVex.mainmodule.ConnectionString = ConnectionString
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
        JalraVex.mainmodule.CloseConnection()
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
''' Works the dialogs the control opens modally: runs the given handler once on each new form of its type, and answers
''' each message box with Yes, keeping its text.
''' </summary>
Friend NotInheritable Class Dialogs
    Implements IDisposable
    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly handlers As New Dictionary(Of Type, Action(Of Form))
    Private ReadOnly seen As New HashSet(Of Form)
    Private ReadOnly t As New Timer With {.Interval = 30}

    Public Sub New()
        AddHandler t.Tick, AddressOf Tick
        t.Start()
    End Sub

    Public Sub [On](Of T As Form)(ByVal handler As Action(Of T))
        handlers(GetType(T)) = Sub(f) handler(CType(f, T))
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            If Not f.Visible OrElse seen.Contains(f) Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                seen.Add(f)
                Texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                f.DialogResult = DialogResult.Yes
            ElseIf handlers.ContainsKey(f.GetType()) Then
                seen.Add(f)
                ' Posted, so the tick ends first: a timer does not tick again while its Tick runs, and the
                ' handler may open another modal dialog.
                Dim h As Action(Of Form) = handlers(f.GetType())
                f.BeginInvoke(Sub() h(f))
            End If
        Next
    End Sub

    Public Shared Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Public Shared Function Res(ByVal name As String) As String
        Return New Resources.ResourceManager("dvWFHistory.Resources", GetType(Global.dvWFHistory.dvWFHistory).Assembly).GetString(name)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        t.Stop()
        t.Dispose()
    End Sub
End Class
