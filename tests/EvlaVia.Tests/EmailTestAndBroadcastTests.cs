/*
 * Runs scripts/mailservers.sh to start a local mail server on a free port for each test instance,
 * points the site's SMTP settings at it, and reads the messages it writes to disk. The constructor
 * and Dispose bracket each test: start and configure first, then stop and clear the host and
 * sender. One test sends a test mail and then moves the port to one with no listener to get the
 * failure message. The other broadcasts to the users that have addresses.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The e-mail settings' Test and Broadcast send through the suite's sender with the saved
    /// SMTP settings, to the project's mail stand-in (scripts/mailservers.sh), and say why a send failed.</summary>
    [Collection("site")]
    public class EmailTestAndBroadcastTests : SitePage, IDisposable
    {
        /// <summary>
        /// A per-instance temp directory, made unique by a GUID, so that one test's received mail
        /// does not mix with another's.
        /// </summary>
        readonly string data = Path.Combine(Path.GetTempPath(), "evlavia-mail-" + Guid.NewGuid().ToString("N"));
        readonly int smtp = FreePort();

        public EmailTestAndBroadcastTests(SiteFixture site) : base(site)
        {
            Mail("start");
            // The CASE sets host and port; the only other row in the IN list, SENDEREMAIL, gets
            // the sender address.
            Sql("UPDATE SERVERSETTINGS SET TAGVAL = CASE TAGNAME WHEN 'SMTPHOST' THEN '127.0.0.1' WHEN 'SMTPPORTNO' THEN '" + smtp + "' ELSE 'vault@corp.example' END WHERE TAGNAME IN ('SMTPHOST', 'SMTPPORTNO', 'SENDEREMAIL')");
            Login();
        }

        /// <summary>
        /// Binding to port 0 lets the system pick a free port; the listener is stopped straight
        /// away so the mail script can bind that port.
        /// </summary>
        static int FreePort() { var l = new TcpListener(IPAddress.Loopback, 0); l.Start(); int p = ((IPEndPoint)l.LocalEndpoint).Port; l.Stop(); return p; }

        void Mail(string command)
        {
            // Walks up from the test binary's directory until scripts/mailservers.sh is found;
            // TrimEnd('/') makes GetDirectoryName move to the parent rather than only dropping a
            // trailing slash.
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(dir, "scripts", "mailservers.sh"))) dir = Path.GetDirectoryName(dir.TrimEnd('/'));
            var psi = new ProcessStartInfo("bash", "\"" + Path.Combine(dir, "scripts", "mailservers.sh") + "\" " + command) { UseShellExecute = false };
            // The script gets the SMTP port the settings point to, a fresh free IMAP port on each
            // call, and this instance's data directory.
            psi.EnvironmentVariables["MAIL_SMTP_PORT"] = smtp.ToString();
            psi.EnvironmentVariables["MAIL_IMAP_PORT"] = FreePort().ToString();
            psi.EnvironmentVariables["MAIL_DATA"] = data;
            // Blocks until the script exits, so the server is started before any test sends mail.
            using (var p = Process.Start(psi)) p.WaitForExit();
        }

        /// <summary>
        /// Reads every message file the server wrote under smtp/new in the data directory.
        /// </summary>
        string[] Received() => Directory.GetFiles(Path.Combine(data, "smtp", "new")).Select(File.ReadAllText).ToArray();

        /// <summary>
        /// Stops the server and empties SMTPHOST and SENDEREMAIL; SMTPPORTNO keeps the last value
        /// set.
        /// </summary>
        public void Dispose() { Mail("stop"); Sql("UPDATE SERVERSETTINGS SET TAGVAL = '' WHERE TAGNAME IN ('SMTPHOST', 'SENDEREMAIL')"); }

        [Fact]
        public void TestSendsToTheAddressTypedAndAWrongPortSaysWhy()
        {
            string form = Get("EmailConfiguaration.aspx");
            Assert.Contains("RecepientAddress.Show();", form);   // Test opens the recipient window, its Send posts the test
            Assert.Contains("The e-mail has been sent.", Post("EmailConfiguaration.aspx", form, "__EVENTARGUMENT", "btnTest_Click", "txtEmail", "someone@corp.example"));
            // Assert.Single requires exactly one received message.
            string mail = Assert.Single(Received());
            Assert.Contains("To: someone@corp.example", mail);
            Assert.Contains("Subject: Email Configuration Update", mail);

            // A newly freed port has no listener, so the next send must fail; the form is fetched
            // again after the change.
            Sql("UPDATE SERVERSETTINGS SET TAGVAL = '" + FreePort() + "' WHERE TAGNAME = 'SMTPPORTNO'");
            form = Get("EmailConfiguaration.aspx");
            // The \w after the colon requires a non-empty reason in the failure alert.
            Assert.Matches("alert\\(\"The e-mail could not be sent: \\w", Post("EmailConfiguaration.aspx", form, "__EVENTARGUMENT", "btnTest_Click", "txtEmail", "someone@corp.example"));
        }

        [Fact]
        public void BroadcastSendsTheSubjectAndMessageToEachActiveUser()
        {
            // An active user with an address is added so that the broadcast has a second recipient
            // besides UR0001.
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, EMAIL, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN) VALUES ('UR0108', 'MAILER', 'mailer@corp.example', '1', 1, 0, 0, 0)");
            Sql("UPDATE USERMASTER SET EMAIL = 'admin@corp.example' WHERE USERID = 'UR0001'");
            // The finally block removes the added user and clears UR0001's address even when an
            // assertion fails.
            try
            {
                string form = Get("EmailConfiguaration.aspx");
                Assert.Contains("The e-mail has been sent.", Post("EmailConfiguaration.aspx", form, "__EVENTARGUMENT", "btnBroadcast_Click", "txtSubject", "Closed Friday", "txtMsg", "The office is closed on Friday."));
                string mail = Assert.Single(Received());
                Assert.Contains("admin@corp.example", mail);   // one mail to all of them (other tests' users with addresses too)
                Assert.Contains("mailer@corp.example", mail);
                Assert.Contains("Subject: Closed Friday", mail);
                Assert.Contains("The office is closed on Friday.", mail);
            }
            finally { Sql("DELETE FROM USERMASTER WHERE USERID = 'UR0108'"); Sql("UPDATE USERMASTER SET EMAIL = NULL WHERE USERID = 'UR0001'"); }
        }
    }
}
