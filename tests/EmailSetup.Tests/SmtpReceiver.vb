' Plays the server side of a minimal SMTP dialogue on a background thread. The constructor starts
' a loopback listener on a port the system picks and publishes it in Port. Serve takes one client
' at a time and stores each mail's recipients and data lines in Mails under a lock. Stop closes
' the listener, so Run's wait fails and the thread ends.
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' A plain SMTP server on 127.0.0.1 that takes every mail and keeps its recipients and text.
''' </summary>
Public NotInheritable Class SmtpReceiver
    Public ReadOnly Port As Integer
    Public ReadOnly Mails As New List(Of KeyValuePair(Of String, String))
    Private ReadOnly listener As New TcpListener(IPAddress.Loopback, 0)

    Public Sub New()
        listener.Start()
        ' Port 0 asks the system for a free port; the actual number is only known once Start has
        ' run.
        Port = CType(listener.LocalEndpoint, IPEndPoint).Port
        Dim t As New Threading.Thread(AddressOf Run) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>Ends its thread (a thread still waiting for a client when the tests end is left in the test domain).</summary>
    Public Sub [Stop]()
        listener.Stop()
    End Sub

    ' Serves until Stop: the wait for the next client then fails.
    Private Sub Run()
        Try
            Serve()
        Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is InvalidOperationException
        End Try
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
                        ' The text after RCPT TO: has spaces and angle brackets trimmed and a
                        ' semicolon added, so <a@x> then <b@y> give a@x;b@y;, keeping the case of
                        ' the original line.
                        rcpt &= line.Substring(8).Trim(" "c, "<"c, ">"c) & ";" : w.WriteLine("250 OK")
                    ElseIf cmd = "DATA" Then
                        w.WriteLine("354 go on")
                        Dim text As New Text.StringBuilder
                        Do
                            line = r.ReadLine()
                            ' Lines up to a lone dot are kept as sent; the recipients are then
                            ' cleared for the next mail on the same connection.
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
                        ' MAIL FROM and every other command are simply accepted.
                        w.WriteLine("250 OK")
                    End If
                Loop
            End Using
        Loop
    End Sub
End Class
