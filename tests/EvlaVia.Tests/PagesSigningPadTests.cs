/*
 * Exercises the signing pad's page methods and the authenticator-app set-up over HTTP, asserting
 * on their answers and on rows read back with Sql. Call posts JSON to a page method and unwraps
 * the "d" of its answer. Certificate builds a short-lived self-signed .pfx with openssl and stores
 * it in CERTIFICATES, so a signing can find a certificate for the user. Totp computes the
 * six-digit code the site must accept. Several tests check that a call naming another user's id is
 * answered only for the session's user, or refused. The two-factor test turns the 2FA_ENABLE
 * setting on and switches it back off in finally, because other tests share the database.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The signing pad's calls (SignRequest/Sign.html, as the outside signer's page loads it) and the
    /// authenticator app's set-up (TwoFAAuthApp's script), over HTTP.</summary>
    [Collection("site")]
    public class PagesSigningPadTests : SitePage
    {
        public PagesSigningPadTests(SiteFixture site) : base(site, redirect: false) { }

        /// <summary>A page method's answer (its "d"), called as the pages' scripts call it.</summary>
        string Call(string method, string json)
        {
            // The answer is the standard ASP.NET page-method JSON, {"d":...}.
            string answer = http.PostAsync(site.Url + method, new StringContent(json, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;
            return Regex.Unescape(Regex.Match(answer, "^\\{\"d\":\"?(.*?)\"?\\}$").Groups[1].Value);
        }

        /// <summary>A certificate for the user as the Server Manager issues it (DVCERTS/openssl.exe), as CERTIFICATES keeps
        /// it: its .pfx under the password the signing opens it with.</summary>
        internal static void Certificate(System.Func<string, object> Sql, string userid, string crid = "CR00000941")
        {
            // A fresh temp folder keeps each certificate's files apart. The root is found by
            // walking up from the test binaries until a folder holds scripts/website.sh, where the
            // openssl.exe path below starts.
            string dir = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Guid.NewGuid().ToString("N")), root = System.AppDomain.CurrentDomain.BaseDirectory;
            while (!System.IO.File.Exists(System.IO.Path.Combine(root, "scripts", "website.sh"))) root = System.IO.Path.GetDirectoryName(root.TrimEnd('/'));
            System.IO.Directory.CreateDirectory(dir);
            // The first step makes an RSA 2048 self-signed certificate valid for two days with CN
            // Administrator. The second packs key and certificate into eu.pfx under the password
            // the signing later opens it with.
            foreach (string args in new[] { "req -x509 -newkey rsa:2048 -nodes -days 2 -subj /CN=Administrator -keyout eu.key -out eu.crt",
                "pkcs12 -export -in eu.crt -inkey eu.key -name Administrator -password pass:PFX_PASSWORD -out eu.pfx" })
                System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo("sh", "\"" + System.IO.Path.Combine(root, "014_ServerApplication", "src", "DVCERTS", "openssl.exe") + "\" " + args)
                    { WorkingDirectory = dir, UseShellExecute = false, RedirectStandardError = true }).WaitForExit();
            // The .pfx bytes go in as a 0x hex literal. The expiry of two days matches the
            // certificate's own -days 2. CRID is a key, so each test that calls this passes its
            // own crid.
            Sql("INSERT INTO CERTIFICATES (CRID, USERID, CRTNO, PFXFILE, EXPIRY, COMMONNAME, STATUS) VALUES ('" + crid + "', '" + userid + "', '1', 0x" +
                System.BitConverter.ToString(System.IO.File.ReadAllBytes(System.IO.Path.Combine(dir, "eu.pfx"))).Replace("-", "") + ", DATEADD(DAY, 2, GETDATE()), 'Administrator', 0)");
        }

        [Fact]
        public void ThePadGivesTheSignedInUserHisOwnNameAndEmailOnly()
        {
            // Two users created by copying UR0001's PASSWARD, so both can sign in with the same
            // password.
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, FULLNAME, EMAIL, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3331', 'G3PADA', PASSWARD, 'Alma Pad', 'g3pada@example.test', '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, FULLNAME, EMAIL, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3332', 'G3PADB', PASSWARD, 'Bert Pad', 'g3padb@example.test', '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Login("G3PADA");
            // the pad opened without a request asks for the session's user (000000)
            Assert.Equal("g3pada@example.test", Call("Main.aspx/GetUserData", "{\"val\":\"EMAILID\",\"userid\":\"000000\"}"));
            // Naming another user, even by a real id, gets an empty answer for both e-mail and
            // full name.
            Assert.Equal("", Call("Main.aspx/GetUserData", "{\"val\":\"EMAILID\",\"userid\":\"UR3332\"}"));
            Assert.Equal("", Call("Main.aspx/GetUserData", "{\"val\":\"FULLNAME\",\"userid\":\"UR3332\"}"));
        }

        [Fact]
        public void ASignerSignsADocumentOnThePadAndTheSenderFindsTheSignedCopyAsItsNewVersion()
        {
            // a PDF, and a request for one recipient with a signature field on its first page
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000941', 'offer.pdf', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 310, 1, 1, 0x255044462D312E340A312030206F626A0A3C3C2F547970652F436174616C6F672F50616765732032203020523E3E0A656E646F626A0A322030206F626A0A3C3C2F547970652F50616765732F4B6964735B33203020525D2F436F756E7420313E3E0A656E646F626A0A332030206F626A0A3C3C2F547970652F506167652F506172656E742032203020522F4D65646961426F785B30203020363132203739325D3E3E0A656E646F626A0A787265660A3020340A303030303030303030302036353533352066200A30303030303030303039203030303030206E200A30303030303030303534203030303030206E200A30303030303030313035203030303030206E200A747261696C65720A3C3C2F53697A6520342F526F6F742031203020523E3E0A7374617274787265660A3137300A2525454F460A, 'N')");
            // One recipient, order 0, with a single Sign field on page 1 at 100,700 sized 120,40.
            // The field is tied to the recipient through the shared subtoken.
            Sql("EXEC SIGNREQUEST_CREATENEWSIGNREQUEST @TOKENID = 'PADTOKEN000000000000000000000001', @USERID = 'UR0001', @REQPSWD = 0, @PASSWORD = NULL, @EXPIRY = 0, @EXPIRYDATE = NULL," +
                " @NOTIFY = '', @MESSAGE = '', @CREATEDDATE = NULL, @STATUS = 0, @RECIPIENT_SUBTOKENID = 'PADSUB00000000000000000000000001', @RECIPIENT_ORDER = '0'," +
                " @RECIPIENT_EMAIL = N'erin@example.org', @RECIPIENT_NAME = N'Erin Signer', @RECIPIENT_STATUS = '1', @FILEINFO_FILEID = 'FL00000941', @FILENAME_PATH = N'offer.pdf'," +
                " @SIGNINFO_FIELDTYPE = N'Sign', @SIGNINFO_SIGNLOCATION = N'100,700', @SIGNINFO_SIGNSIZE = N'120,40', @SIGNINFO_SUBTOKENID = N'PADSUB00000000000000000000000001'," +
                " @SIGNINFO_FILEIDS = N'FL00000941', @SIGNINFO_PAGENUM = N'1'");
            const string token = "PADTOKEN000000000000000000000001", sub = "PADSUB00000000000000000000000001";
            // the pad stands where the signer's page loads it, and fills its name boxes from the recipient
            Assert.Contains("WebForm1.aspx/", http.GetStringAsync(site.Url + "SignRequest/Sign.html?tokenid=" + token + "&subtokenid=" + sub).Result);
            // Looked up by subtoken alone, with no session. The initials come from the recipient's
            // two-word name, one letter from each word.
            Assert.Equal("Erin Signer", Call("SignRequest/WebForm1.aspx/GetUserData", "{\"val\":\"FULLNAME\",\"subtokenid\":\"" + sub + "\"}"));
            Assert.Equal("ES", Call("SignRequest/WebForm1.aspx/GetUserData", "{\"val\":\"INITIALS\",\"subtokenid\":\"" + sub + "\"}"));

            string png = "data:image/png;base64,iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mNk+M9QDwADhgGAWjR9awAAAABJRU5ErkJggg==";
            // opening the document is noted; "Finish" signs it with the drawn signature and the sender's certificate
            Assert.Equal("1", Call("SignRequest/WebForm1.aspx/AddSignReqEvent", "{\"tokenid\":\"" + token + "\",\"subtokenid\":\"" + sub + "\",\"fileid\":\"FL00000941\",\"device\":\"Mozilla\"}"));
            Assert.Equal("Viewed", Sql("SELECT ACTIVITY FROM SIGNREQUEST_HISTORY WHERE TOKENID = '" + token + "' AND FILEID = 'FL00000941'"));
            // The signing uses the sender's certificate, so UR0001 gets one before Finish.
            Certificate(Sql, "UR0001");
            // the signing takes the document's signatures off first: a PDF without a form has none, and nothing is logged
            string log = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), "Melranex", "DVClient_Log.log");
            long logged = System.IO.File.Exists(log) ? new System.IO.FileInfo(log).Length : 0;
            // SID and images each begin with "|" and hold one entry, so the field and its drawing
            // line up by position. The field entry repeats the location and size from the request.
            Assert.Equal("true\u2660-1", Call("SignRequest/WebForm1.aspx/ExecuteSignature", "{\"SID\":\"|f0,100,700,120,40,1,Sign,0,\",\"images\":\"|" + png +
                "\",\"fid\":\"FL00000941\",\"subtokenid\":\"" + sub + "\",\"tokenid\":\"" + token + "\",\"device\":\"Mozilla\"}"));
            // FileShare.ReadWrite lets the log be read while the site may still hold it open. The
            // stream skips to the noted length before reading.
            using (var f = new System.IO.FileStream(log, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)) { f.Position = logged; Assert.DoesNotContain("PdfAcroForm", new System.IO.StreamReader(f).ReadToEnd()); }
            // These status values are the ones the signing sets once its only recipient has
            // signed.
            Assert.Equal("3", Sql("SELECT STATUS FROM SIGNREQUEST_RECIPIENTS WHERE SUBTOKENID = '" + sub + "'").ToString());
            Assert.Equal("2", Sql("SELECT STATUS FROM SIGNREQUEST_MASTER WHERE TOKENID = '" + token + "'").ToString());
            // the signed copy is the file's new version (the sender's explorer shows version 2), the unsigned one kept
            Assert.Equal("2", Sql("SELECT VERSIONS FROM CONTAINER WHERE FILEID = 'FL00000941'").ToString());
            // The version row's id is the file id followed by a five-digit version number, here
            // FL00000941 and 00001. It keeps the unsigned original's 310 bytes.
            Assert.Equal("310", Sql("SELECT DATALENGTH(DOCUMENT) FROM FILEVERSION WHERE FILEID = 'FL0000094100001'").ToString());
            // The container now holds the signed copy, whose length differs from the original's.
            Assert.NotEqual("310", Sql("SELECT DATALENGTH(DOCUMENT) FROM CONTAINER WHERE FILEID = 'FL00000941'").ToString());
            // the signer's end page: its Download (cbMain's callback) writes the signed copy under the site's Temp to be fetched
            string end = "SignRequest/Success.aspx?nextrecp=-1&tokenid=" + token + "&subtokenid=" + sub, page = Get(end);
            Assert.Contains("Everyone has signed", page);
            // The callback's answer is script that sets cbMain_result. The regex pulls from it the
            // path under SignRequest/Temp where the copy was written.
            string path = Regex.Match(Post(end, page, "__EVENTTARGET", "cbMain", "__EVENTARGUMENT", "DownloadZipFile##1##Mozilla"), "cbMain_result'\\] = \"[^\"]*(SignRequest/Temp/[^\"]+)\"").Groups[1].Value;
            // The fetched file must be exactly as long as the stored signed copy.
            Assert.Equal(Sql("SELECT DATALENGTH(DOCUMENT) FROM CONTAINER WHERE FILEID = 'FL00000941'").ToString(), http.GetByteArrayAsync(site.Url + path).Result.Length.ToString());
        }

        [Fact]
        public void TheExplorersSigningSignsAsTheSessionsUserAndNotAsAnotherUserTheCallNames()
        {
            // Owned and checked out by UR0002, CLERK's own user id.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG, CHECKOUTFLG, CHECKOUTBY) VALUES ('FL09462040', 'g2offer.pdf', 'FD00000001', GETDATE(), GETDATE(), 'UR0002', 310, 1, 1, 0x255044462D312E340A312030206F626A0A3C3C2F547970652F436174616C6F672F50616765732032203020523E3E0A656E646F626A0A322030206F626A0A3C3C2F547970652F50616765732F4B6964735B33203020525D2F436F756E7420313E3E0A656E646F626A0A332030206F626A0A3C3C2F547970652F506167652F506172656E742032203020522F4D65646961426F785B30203020363132203739325D3E3E0A656E646F626A0A787265660A3020340A303030303030303030302036353533352066200A30303030303030303039203030303030206E200A30303030303030303534203030303030206E200A30303030303030313035203030303030206E200A747261696C65720A3C3C2F53697A6520342F526F6F742031203020523E3E0A7374617274787265660A3137300A2525454F460A, 'N', 1, 'UR0002')");
            // The only certificate belongs to UR0001, under its own crid.
            Certificate(Sql, "UR0001", "CR09462040");
            var clerk = Session("CLERK");
            string png = "data:image/png;base64,iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mNk+M9QDwADhgGAWjR9awAAAABJRU5ErkJggg==";
            // CLERK, who checked the PDF out, signs it from his explorer naming ADMIN (UR0001), whose certificate there is: nothing is signed
            string answer = clerk.PostAsync(site.Url + "Main.aspx/ExecuteSignature", new StringContent("{\"SID\":\"|f0,100,700,120,40,1,Sign,0,\",\"images\":\"|" + png +
                "\",\"fid\":\"FL09462040\",\"userid\":\"UR0001\",\"tokenid\":\"-1\"}", Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;
            // The naming of another user is refused outright, and the unchanged version count
            // shows that nothing was signed.
            Assert.Equal("{\"d\":false}", answer);
            Assert.Equal("1", Sql("SELECT VERSIONS FROM CONTAINER WHERE FILEID = 'FL09462040'").ToString());
        }

        [Fact]
        public void TheWebSigningServiceGivesEachSignedInUserHisOwnData()
        {
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, FULLNAME, EMAIL, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR4721', 'G2SIGNA', PASSWARD, 'Ada Sign', 'g2signa@example.test', '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, FULLNAME, EMAIL, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR4722', 'G2SIGNB', PASSWARD, 'Bo Sign', 'g2signb@example.test', '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            // two users signed in, one after the other, ask the web signing's page (DigitalSign_svc) for their e-mail
            System.Func<HttpClient, string> email = c => c.PostAsync(site.Url + "DigitalSign_svc.aspx/GetUserData", new StringContent("{\"val\":\"EMAILID\"}", Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;
            // Two separate sessions, one for each user, each get back only their own address.
            Assert.Equal("{\"d\":\"g2signa@example.test\"}", email(Session("G2SIGNA")));
            Assert.Equal("{\"d\":\"g2signb@example.test\"}", email(Session("G2SIGNB")));
        }

        /// <summary>The authenticator app's code for the secret (RFC 6238: 30-second steps, six digits).</summary>
        static string Totp(string secret, System.DateTime at)
        {
            // The secret is Base32. Each character adds 5 bits, and once 8 or more are pending the
            // top 8 are emitted as a byte. A 16-character secret thus gives 80 bits, which is 10
            // key bytes.
            var key = new List<byte>(); int bits = 0, value = 0;
            foreach (char c in secret) { value = (value << 5) | "ABCDEFGHIJKLMNOPQRSTUVWXYZ234567".IndexOf(c); bits += 5; if (bits >= 8) { key.Add((byte)(value >> (bits - 8))); bits -= 8; } }
            // The counter is the number of whole 30-second steps since the Unix epoch. The callers
            // pass UTC times.
            long step = (long)(at - new System.DateTime(1970, 1, 1)).TotalSeconds / 30;
            // On a little-endian machine GetBytes puts the low byte first. Reversing gives the
            // big-endian 8-byte counter the HMAC is taken over.
            byte[] counter = System.BitConverter.GetBytes(step); System.Array.Reverse(counter);
            byte[] h = new System.Security.Cryptography.HMACSHA1(key.ToArray()).ComputeHash(counter);
            // HMAC-SHA1 gives 20 bytes. The low four bits of the last byte pick an offset from 0
            // to 15, so h[o + 3] is never past index 18.
            int o = h[19] & 15;
            // Four bytes from the offset form a 31-bit number once the top bit is masked. The
            // value modulo one million is padded to six digits, so 42 becomes "000042".
            return ((((h[o] & 127) << 24) | (h[o + 1] << 16) | (h[o + 2] << 8) | h[o + 3]) % 1000000).ToString("D6");
        }

        [Fact]
        public void AUserSetsUpTheAuthenticatorAppWithItsFirstCodeAndTheSignInTakesTheAppsCodeFromThen()
        {
            string login = http.GetStringAsync(site.Url + "Default.aspx").Result;
            // The login form is posted with the view state taken from the page and HTML-decoded,
            // as a browser would send it.
            var form = new Dictionary<string, string> { { "txtUserName", "ADMIN" }, { "txtPassword", SiteFixture.AdminPassword }, { "btnLogin", "Login" }, { "__EVENTTARGET", "" },
                { "__VIEWSTATE", WebUtility.HtmlDecode(Regex.Match(login, "id=\"__VIEWSTATE\" value=\"([^\"]*)\"").Groups[1].Value) } };
            http.PostAsync(site.Url + "Default.aspx", new FormUrlEncodedContent(form)).Wait();
            string page = http.GetStringAsync(site.Url + "TwoFAAuthApp.aspx").Result;
            Assert.Matches("<button id=\"btnSave1\"[^>]*disabled", page);   // Save waits for the app's first code
            // The secret is shown as four dash-separated groups, 19 characters in all. Dropping
            // the dashes leaves the 16 Base32 characters the app uses.
            string secret = Regex.Match(page, "id=\"lblSecretCode1\" type=\"text\" value=\"([A-Z2-7-]{19})\"").Groups[1].Value.Replace("-", "");
            Assert.Equal(16, secret.Length);
            // A known value in the column before saving.
            Sql("UPDATE USERMASTER SET TWOFACODE = 'before' WHERE USERID = 'UR0001'");
            // A code from ten minutes ahead lies outside the window the check accepts.
            Assert.Equal("false", Call("TwoFAAuthApp.aspx/VerifyCode", "{\"scrt\":\"" + secret + "\",\"vcode\":\"" + Totp(secret, System.DateTime.UtcNow.AddMinutes(10)) + "\"}"));
            Assert.Equal("true", Call("TwoFAAuthApp.aspx/VerifyCode", "{\"scrt\":\"" + secret + "\",\"vcode\":\"" + Totp(secret, System.DateTime.UtcNow) + "\"}"));
            // saved for the signed-in user, encrypted; with two-factor sign-in on, the code page reads it back
            Assert.Equal("true", Call("TwoFAAuthApp.aspx/SaveTwoFA", "{\"secret\":\"" + secret + "\"}"));
            // The stored value must not contain the plain secret.
            Assert.DoesNotContain(secret, (string)Sql("SELECT TWOFACODE FROM USERMASTER WHERE USERID = 'UR0001'"));
            Sql("UPDATE SERVERSETTINGS SET TAGVAL = 'TRUE' WHERE TAGNAME = '2FA_ENABLE'");
            try
            {
                // With the setting on, a correct password leads to the code page instead of
                // straight in.
                Assert.EndsWith("TwoFAVerify.aspx", Login().Headers.Location.OriginalString);
                string verify = Get("TwoFAVerify.aspx");
                // A wrong code keeps the user on the page with the failure message.
                Assert.Contains("Verification failed", Send("TwoFAVerify.aspx", verify, "__EVENTARGUMENT", "VerifyCode##000000##false").Content.ReadAsStringAsync().Result);
                // The app's current code passes and sends the user back to Default.aspx.
                Assert.EndsWith("Default.aspx", Send("TwoFAVerify.aspx", verify, "__EVENTARGUMENT", "VerifyCode##" + Totp(secret, System.DateTime.UtcNow) + "##false").Headers.Location.OriginalString);
                // Default.aspx now forwards a verified session to the explorer.
                Assert.EndsWith("Main.aspx", http.GetAsync(site.Url + "Default.aspx").Result.Headers.Location.OriginalString);   // verified: on to the explorer
            }
            finally { Sql("UPDATE SERVERSETTINGS SET TAGVAL = 'FALSE' WHERE TAGNAME = '2FA_ENABLE'"); }
        }
    }
}
