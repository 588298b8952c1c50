Imports GalbeRio
Imports MailKit.Net.Smtp
Imports MailKit.Security
Imports MimeKit

Namespace Global.DVSendEmail
    ''' <summary>
    ''' Sends the mails of the services, the auto e-mail jobs and the broadcast over SMTP, with the
    ''' account held in SMTPSettings: a password login for classic SMTP (MailServerType 1), or the
    ''' OAuth2 token of the Microsoft 365 sign-in (MailServerType 2), refreshed once when the server
    ''' refuses it, as the test mail of EmailSetup does.
    ''' </summary>
    Public Class clsSendEmail

        ''' <summary>
        ''' Unlocks the mail library for the OAuth2 token refresh. A failed unlock is only logged.
        ''' </summary>
        Public Shared Sub SetChilkatLicense()
            Dim _glob As New Chilkat.Global
            If Not _glob.UnlockBundle("CHILKAT-UNLOCK-CODE") Then
                WriteLogServer(_glob.LastErrorText)
            End If
        End Sub

        ''' <summary>
        ''' To, Bcc and Cc hold addresses separated by commas or semicolons; attachments is a list
        ''' of file paths or Nothing. Returns "" when the server took the mail, else the error text.
        ''' With on-behalf disabled the mail is from the SMTP account; otherwise it is from the
        ''' sender and the Sender header names the SMTP account.
        ''' </summary>
        Public Shared Function SendEmail(ByVal sendTo As String, ByVal bcc As String, ByVal cc As String, ByVal from As String, ByVal subject As String, ByVal body As String, ByVal attachments As ArrayList, ByVal host As String, ByVal port As String, ByVal userName As String, ByVal pwd As String, ByVal ssl As Boolean, ByVal senderName As String) As String
            Try
                Dim msg As New MimeMessage()
                Dim account As New MailboxAddress(SMTPSettings.SMTPDisplayname, userName)
                If SMTPSettings.DisableOnBehalf Then
                    msg.From.Add(account)
                Else
                    msg.From.Add(New MailboxAddress(senderName, from))
                    If userName <> "" Then msg.Sender = account
                End If
                msg.ReplyTo.AddRange(msg.From)
                AddAddresses(msg.To, sendTo)
                AddAddresses(msg.Cc, cc)
                AddAddresses(msg.Bcc, bcc)
                msg.Subject = subject

                Dim builder As New BodyBuilder()
                builder.HtmlBody = body
                If attachments IsNot Nothing Then
                    For Each strFile As String In attachments
                        ' Named by the file's own name, as the Windows path the callers build ends in it.
                        builder.Attachments.Add(strFile.Split("\"c, "/"c).Last(), System.IO.File.ReadAllBytes(strFile))
                    Next
                End If
                msg.Body = builder.ToMessageBody()

                Using smtp As New SmtpClient()
                    Dim options As SecureSocketOptions = SecureSocketOptions.None
                    If ssl Then options = If(CInt(port) = 465, SecureSocketOptions.SslOnConnect, SecureSocketOptions.StartTls)
                    smtp.Connect(host, CInt(port), options)
                    If SMTPSettings.MailServerType = 2 Then
                        Dim json As New Chilkat.JsonObject
                        json.Load(SMTPSettings.OAuth2Data)
                        Try
                            smtp.Authenticate(New SaslMechanismOAuth2(userName, json.StringOf("access_token")))
                        Catch authEx As AuthenticationException
                            ' The access token has expired: the refresh token gets a new one, kept
                            ' in SMTPSettings for the next mail.
                            Dim oauth2 As New Chilkat.OAuth2
                            oauth2.TokenEndpoint = "https://login.microsoftonline.com/common/oauth2/v2.0/token"
                            oauth2.ClientId = SMTPSettings.AppClientID
                            oauth2.ClientSecret = SMTPSettings.AppClientPswd
                            oauth2.RefreshToken = json.StringOf("refresh_token")
                            If Not oauth2.RefreshAccessToken() Then Return oauth2.LastErrorText
                            json.UpdateString("access_token", oauth2.AccessToken)
                            json.UpdateString("refresh_token", oauth2.RefreshToken)
                            SMTPSettings.OAuth2Data = json.Emit()
                            smtp.Authenticate(New SaslMechanismOAuth2(userName, oauth2.AccessToken))
                        End Try
                    ElseIf userName <> "" AndAlso smtp.Capabilities.HasFlag(SmtpCapabilities.Authentication) Then
                        smtp.Authenticate(userName, pwd)
                    End If
                    smtp.Send(msg)
                    smtp.Disconnect(True)
                End Using
                Return ""
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                Return ex.Message
            End Try
        End Function

        Private Shared Sub AddAddresses(ByVal list As InternetAddressList, ByVal addresses As String)
            For Each strAddress As String In If(addresses, "").Split(New Char() {","c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
                If strAddress.Trim <> "" Then list.Add(MailboxAddress.Parse(strAddress.Trim))
            Next
        End Sub
    End Class
End Namespace
