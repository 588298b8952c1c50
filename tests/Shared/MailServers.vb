Imports System.IO
Imports System.Net
Imports System.Net.Sockets

' Shared by the test projects that need mail: <Compile Include="../Shared/MailServers.vb" />.
''' <summary>
''' Starts the project's mail servers (scripts/mailservers.sh: SMTP keeping what it receives, IMAP with one mailbox)
''' on free ports of 127.0.0.1 for one test class, and stops them at the end. Received() reads the kept mails.
''' </summary>
Public NotInheritable Class MailServers
    Implements IDisposable

    Public ReadOnly SmtpPort As Integer = FreePort()
    Public ReadOnly ImapPort As Integer = FreePort()
    Public Const ImapUser As String = "capture@corp.example"
    Public Const ImapPassword As String = "capture"
    Private ReadOnly data As String = Path.Combine(Path.GetTempPath(), "dvsb-mail-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly script As String

    Public Sub New()
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(dir, "scripts", "mailservers.sh"))
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        script = Path.Combine(dir, "scripts", "mailservers.sh")
        Run("start")
    End Sub

    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    Private Sub Run(ByVal command As String)
        Dim psi As New ProcessStartInfo("bash", """" & script & """ " & command) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        psi.EnvironmentVariables("MAIL_SMTP_PORT") = CStr(SmtpPort)
        psi.EnvironmentVariables("MAIL_IMAP_PORT") = CStr(ImapPort)
        psi.EnvironmentVariables("MAIL_DATA") = data
        Using p As Process = Process.Start(psi)
            Dim output As String = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New InvalidOperationException("scripts/mailservers.sh " & command & ": " & output)
        End Using
    End Sub

    ''' <summary>The mails the SMTP server has kept so far, as their raw text.</summary>
    Public Function Received() As String()
        Return Directory.GetFiles(Path.Combine(data, "smtp", "new")).Select(Function(f) File.ReadAllText(f)).ToArray
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Run("stop")
        Try
            Directory.Delete(data, True)
        Catch ex As Exception
        End Try
    End Sub
End Class
