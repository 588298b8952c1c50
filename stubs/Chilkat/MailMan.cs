// Stand-in for Chilkat's .NET library (Chilkat.MailMan): sending mail over SMTP, handed on to
// MailKit's SmtpClient (password or OAuth2 login).
using System;
using MailKit.Net.Smtp;
using MailKit.Security;

namespace Chilkat
{
    public class MailMan : IDisposable
    {
        private SmtpClient smtp;

        public string SmtpHost { get; set; } = "";
        public int SmtpPort { get; set; } = 25;
        public bool SmtpSsl { get; set; }
        public bool StartTLS { get; set; }
        public string SmtpUsername { get; set; } = "";
        public string SmtpPassword { get; set; } = "";
        public string OAuth2AccessToken { get; set; } = "";
        public int LastSmtpStatus { get; private set; }
        public string LastErrorText { get; private set; } = "";

        public bool SendEmail(Email email)
        {
            try
            {
                if (smtp == null || !smtp.IsConnected)
                {
                    smtp?.Dispose();
                    smtp = new SmtpClient();
                    smtp.Connect(SmtpHost, SmtpPort, SmtpSsl ? SecureSocketOptions.SslOnConnect
                        : StartTLS ? SecureSocketOptions.StartTls : SecureSocketOptions.StartTlsWhenAvailable);
                }
                if (!smtp.IsAuthenticated)
                {
                    if (!string.IsNullOrEmpty(OAuth2AccessToken))
                        smtp.Authenticate(new SaslMechanismOAuth2(SmtpUsername, OAuth2AccessToken));
                    else if (!string.IsNullOrEmpty(SmtpUsername))
                        smtp.Authenticate(SmtpUsername, SmtpPassword);
                }
                smtp.Send(email.Message);
                // Success always records 250 here, and a failed login 535, instead of the code in
                // the server's last reply, which Chilkat reports.
                LastSmtpStatus = 250;
                LastErrorText = "";
                return true;
            }
            catch (SmtpCommandException ex) { return Fail((int)ex.StatusCode, ex); }
            catch (AuthenticationException ex) { return Fail(535, ex); }
            catch (Exception ex) { return Fail(0, ex); }
        }

        private bool Fail(int status, Exception ex)
        {
            LastSmtpStatus = status;
            LastErrorText = ex.ToString();
            return false;
        }

        public bool CloseSmtpConnection()
        {
            try
            {
                if (smtp != null && smtp.IsConnected) smtp.Disconnect(true);
                return true;
            }
            catch (Exception ex) { LastErrorText = ex.ToString(); return false; }
        }

        public void Dispose()
        {
            smtp?.Dispose();
            smtp = null;
        }
    }
}
