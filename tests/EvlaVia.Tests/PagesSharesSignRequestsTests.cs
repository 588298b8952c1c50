/*
 * Drives the web site's public-share, file-request and signature-request pages over HTTP and
 * checks what each page answers. Rows are seeded with Sql, and the owner's steps run after
 * LoginToExplorer on the shared http client. Each outside visitor gets a client with a fresh
 * CookieContainer, so it starts with no session, and one visitor keeps its cookies across the
 * steps of its test. The Share and AddRequest helpers create a public link and a signature request
 * the same way for several tests. Tests in the "site" collection share one database and are not
 * run in parallel by xUnit, so most tests insert rows under IDs of their own.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Public shares (SharedLinkConfig, ShareLink) and signature requests (CreateSignRequest, the outside
    /// signer's SignRequest/WebForm1) over HTTP.</summary>
    [Collection("site")]
    public class PagesSharesSignRequestsTests : SitePage
    {
        /// <summary>
        /// Passes the shared fixture to the base class. The client http, site.Url and the helpers
        /// Post, Sql, Client, Session, Field and LoginToExplorer are used below but not declared in
        /// this class.
        /// </summary>
        public PagesSharesSignRequestsTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        /// <summary>ADMIN makes a public link of the file (SharedLinkConfig, "SHARE"); its token, from the link shown.</summary>
        string Share(string fileId, Dictionary<string, string> options)
        {
            // MODE=N opens the dialog for a new link on the item named by FFID. The token already
            // sits in the link the dialog shows before anything is saved, so it is read from this
            // first GET.
            string page = "SharedLinkConfig.aspx?MODE=N&FFID=" + fileId + "&NAMEPATH=Contracts";
            string form = http.GetStringAsync(site.Url + page).Result;
            // A failed match leaves Groups[1].Value as "", which the next assert turns into a
            // clear failure instead of a later request with an empty token.
            string token = Regex.Match(form, "SharedLink.aspx\\?TokenID=([A-Za-z0-9]+)").Groups[1].Value;
            Assert.NotEqual("", token);
            // This writes into the caller's dictionary. Every caller passes a new one, so no event
            // argument leaks from one call into the next.
            options["__EVENTARGUMENT"] = "SHARE";
            // The dialog only answers with the script that closes it once the link has been saved,
            // so this also confirms the save.
            Assert.Contains("window.parent.closePublicLink(false);", Post(http, page, form, options));
            // The token comes from the form as first shown. When the item already has a link, the
            // test at 57 relies on the saved options landing on that existing link.
            return token;
        }

        [Fact]
        public void AUserSharesAFilePubliclyAndAStrangerOpensItWithoutLoggingIn()
        {
            // Only the owner's steps need the logged-in http client. Every visitor below uses a
            // separate client.
            LoginToExplorer();
            // FL00000001 is a file that is already in the database; the next asserts expect it to
            // be listed as offer.txt.
            string token = Share("FL00000001", new Dictionary<string, string>());
            var stranger = Client(new CookieContainer());
            // HtmlDecode turns the page's entity-encoded cell text back into plain characters, so
            // the regex can match the raw file name.
            string shared = WebUtility.HtmlDecode(stranger.GetStringAsync(site.Url + "SharedLink.aspx?TokenID=" + token).Result);
            Assert.Matches("<td[^>]*>offer.txt</td>", shared);
            // A link saved without a password must not run the password prompt script.
            Assert.DoesNotContain("promptPassword();", shared);
        }

        [Fact]
        public void APublicLinkWithAPasswordOrPastItsExpiryListsNothing()
        {
            // A file under an ID only this test uses, so sharing it cannot change links that other
            // tests make on the common seed file.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000904', 'terms.txt', 'Terms', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x6869, 'N')");
            LoginToExplorer();
            // The ticked checkbox plus two matching password fields are what the dialog reads to
            // protect the link.
            string token = Share("FL00000904", new Dictionary<string, string> { { "chkPassword", "chkPassword" }, { "txtPwd", "Secret#1" }, { "txtConfPwd", "Secret#1" } });
            var stranger = Client(new CookieContainer());
            string shared = stranger.GetStringAsync(site.Url + "SharedLink.aspx?TokenID=" + token).Result;
            Assert.Contains("promptPassword();", shared);   // the password prompt comes first
            Assert.DoesNotContain("terms.txt", shared);
            // a link whose expiry date has passed: the page says so and lists nothing
            Sql("INSERT INTO SHARELINK (TOKENID, FFID, USERID, SETPWD, EXPIREDT) VALUES ('expiredtoken01', 'FL00000904', 'UR0001', 0, DATEADD(DAY, -2, GETDATE()))");
            // This row was written straight into SHARELINK with SETPWD 0 and an expiry two days
            // ago, so only the expiry can keep the file off the page.
            string expired = stranger.GetStringAsync(site.Url + "SharedLink.aspx?TokenID=expiredtoken01").Result;
            Assert.Contains("This link has expired.", expired);
            Assert.DoesNotContain("terms.txt", expired);
        }

        [Fact]
        public void SharingAFileSharedAlreadySetsTheLinkItHas()
        {
            // Uses a file of its own so the test can count its SHARELINK rows without rows from
            // other tests getting in the way.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00001323', 'deed.txt', 'Deed', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x6869, 'N')");
            LoginToExplorer();
            // The first save creates the link. Its token is the one checked at the end.
            string token = Share("FL00001323", new Dictionary<string, string>());
            // the dialog opened again as for a new link: its password goes to the file's link
            Share("FL00001323", new Dictionary<string, string> { { "chkPassword", "chkPassword" }, { "txtPwd", "Secret#1" }, { "txtConfPwd", "Secret#1" } });
            // After the second save there is still exactly one link for the file, so the second
            // save updated the first link instead of adding another.
            Assert.Equal(1, System.Convert.ToInt32(Sql("SELECT COUNT(*) FROM SHARELINK WHERE FFID = 'FL00001323'")));
            // The first token now leads to the password prompt, which shows the password from the
            // second save reached that link.
            Assert.Contains("promptPassword();", Client(new CookieContainer()).GetStringAsync(site.Url + "SharedLink.aspx?TokenID=" + token).Result);
        }

        [Fact]
        public void ASignRequestChecksItsRecipientsAndOptionsBeforeItIsSent()
        {
            // A file of this test's own for the request to name. The next GET expects its name on
            // the form.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000903', 'lease.pdf', 'Lease', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x25504446, 'N')");
            Sql("UPDATE USERMASTER SET FULLNAME = 'Ada Admin' WHERE USERID = 'UR0001'");   // the page reads the sender's full name
            LoginToExplorer();
            // LOC names the file to be signed, and MODE=N opens a new request.
            const string page = "CreateSignRequest.aspx?LOC=FL00000903&MODE=N";
            string form = http.GetStringAsync(site.Url + page).Result;
            Assert.Contains("lease.pdf", form);
            // The base SEND post ticks the expiry and gives a date seven days from today in the
            // yyyy-MM-dd form the field takes.
            var send = new Dictionary<string, string> { { "__EVENTARGUMENT", "SEND" }, { "chkExpiry", "chkExpiry" }, { "DTExpiry", System.DateTime.Today.AddDays(7).ToString("yyyy-MM-dd") } };
            // Every post below gets its own copy of send, so a field added for one case (chkPswd,
            // a changed DTExpiry) never reaches another.
            Assert.Contains("Please add a recipient.", Post(http, page, form, new Dictionary<string, string>(send)));
            // a recipient with a malformed address is refused by the grid's row check: the row stays open with its error text
            string refused = Post(http, page, form, new Dictionary<string, string> { { "__EVENTTARGET", "GRDRecep" }, { "__EVENTARGUMENT", "INSERTROW|RecptName=Erin+Signer&RecptEmail=erin-at-example" } });
            // The grid's INSERTROW argument carries the row's values URL-encoded ("+" for a
            // space). A refused address must not become a listed cell.
            Assert.DoesNotMatch("<td[^>]*>erin-at-example</td>", refused);
            // The refused address stays in the row's edit box, with the error text next to it.
            Assert.Matches("value=\"erin-at-example\" /></label> <span[^>]*>Invalid Email-ID.</span>", refused);
            // This starts again from the first form, so the refused row plays no part. The valid
            // address becomes a listed cell.
            string added = Post(http, page, form, new Dictionary<string, string> { { "__EVENTTARGET", "GRDRecep" }, { "__EVENTARGUMENT", "INSERTROW|RecptName=Erin+Signer&RecptEmail=erin@example.org" } });
            Assert.Matches("<td[^>]*>erin@example.org</td>", added);
            // a password asked for and not given; an expiry date in the past
            var noPassword = new Dictionary<string, string>(send) { { "chkPswd", "chkPswd" } };
            // Posting from added, whose page state holds the recipient, gets past the recipient
            // check and reaches the password check. Ticking chkPswd without giving a password is
            // then refused.
            Assert.Contains("Please enter the password.", Post(http, page, added, noPassword));
            // The copy moves the expiry to yesterday. Everything else is left as in send.
            var past = new Dictionary<string, string>(send); past["DTExpiry"] = System.DateTime.Today.AddDays(-1).ToString("yyyy-MM-dd");
            Assert.Contains("The expiry date cannot be before today.", Post(http, page, added, past));
            // Removing the function's definition leaves only a call of CloseRequestWindow to
            // match, so this passes only when the valid request was sent and the page closed
            // itself.
            Assert.Contains("CloseRequestWindow();", Post(http, page, added, new Dictionary<string, string>(send)).Replace("function CloseRequestWindow()", ""));
        }

        /// <summary>A request as CreateSignRequest saves it (JalraVex's SignRequestMaster calls this procedure): one
        /// recipient, one file.</summary>
        void AddRequest(string token, string subtoken, bool password, string expiry, int recipientStatus, string file = "offer.txt")
        {
            // With expiry null, @D stays NULL and @EXPIRY is 0. Otherwise expiry is a SQL
            // expression put into the DECLARE: for example, "DATEADD(DAY, -1, GETDATE())" makes @D
            // yesterday and @EXPIRY 1. With password set, @REQPSWD is 1 and @PASSWORD is the fixed
            // text 'stored-cipher', which the test at 223 searches answers for. The file argument
            // changes only the name shown; the file ID is always FL00000001.
            Sql("DECLARE @D DATETIME = " + (expiry ?? "NULL") + "; EXEC SIGNREQUEST_CREATENEWSIGNREQUEST @TOKENID = '" + token + "', @USERID = 'UR0001', @REQPSWD = " + (password ? 1 : 0) +
                ", @PASSWORD = " + (password ? "'stored-cipher'" : "NULL") + ", @EXPIRY = " + (expiry == null ? "0" : "1") + ", @EXPIRYDATE = @D" +
                ", @NOTIFY = '', @MESSAGE = 'Please sign the lease.', @CREATEDDATE = NULL, @STATUS = 0, @RECIPIENT_SUBTOKENID = '" + subtoken +
                "', @RECIPIENT_ORDER = '0', @RECIPIENT_EMAIL = N'erin@example.org', @RECIPIENT_NAME = N'Erin Signer', @RECIPIENT_STATUS = '" + recipientStatus +
                "', @FILEINFO_FILEID = 'FL00000001', @FILENAME_PATH = N'" + file + "', @SIGNINFO_FIELDTYPE = NULL, @SIGNINFO_SIGNLOCATION = NULL, @SIGNINFO_SIGNSIZE = NULL," +
                " @SIGNINFO_SUBTOKENID = NULL, @SIGNINFO_FILEIDS = NULL, @SIGNINFO_PAGENUM = NULL");
        }

        [Fact]
        public void AnOutsideSignerOpensTheSigningPageWithoutLoggingIn()
        {
            // The page shows the sender's full name, so the sender's row is given one before the
            // page is read.
            Sql("UPDATE USERMASTER SET FULLNAME = 'Ada Admin' WHERE USERID = 'UR0001'");
            // The request has no password and no expiry, with recipient status 1.
            AddRequest("SIGNTOKEN0000000000000000000001", "SIGNSUB00000000000000000000001", false, null, 1);
            var signer = Client(new CookieContainer());
            // tokenid picks the request, and subtokenid picks the recipient saved with it by
            // AddRequest.
            const string page = "SignRequest/WebForm1.aspx?tokenid=SIGNTOKEN0000000000000000000001&subtokenid=SIGNSUB00000000000000000000001";
            string form = WebUtility.HtmlDecode(signer.GetStringAsync(site.Url + page).Result);
            Assert.Contains("Ada Admin", form);       // who asks
            // The greeting uses only the first word of the recipient's name, followed by a comma.
            Assert.Contains("Erin,", form);           // the recipient's first name
            Assert.Contains("<li>offer.txt</li>", form);
            Assert.Contains("Please sign the lease.", form);
            // The event argument is the action and the device text joined by "♠". The request has
            // no password, so nothing else is posted.
            string opened = Post(signer, page, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "LOGIN♠Mozilla" } });
            // The answer loads the signing pad with both tokens carried over unchanged.
            Assert.Contains("loadsignhtml('Sign.html?tokenid=SIGNTOKEN0000000000000000000001&subtokenid=SIGNSUB00000000000000000000001')", opened);
            // the signing pad asks the page for the request's files (a page method): the recipient has now viewed it
            string files = signer.PostAsync(site.Url + "SignRequest/WebForm1.aspx/getfilelist", new StringContent(
                "{\"val\":\"SIGNTOKEN0000000000000000000001\",\"subtokenid\":\"SIGNSUB00000000000000000000001\",\"device\":\"Mozilla\"}",
                System.Text.Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;
            // The page method's JSON answer lists the request's file by the name AddRequest gave
            // it.
            Assert.Contains("offer.txt", files);
            // The answer also carries the file ID that AddRequest always files under.
            Assert.Contains("FL00000001", files);
        }

        [Fact]
        public void TheSignerSeesAFileNameWithAngleBracketsAsItIsWritten()
        {
            // The file name holds angle brackets, so the page must encode them instead of emitting
            // them as markup.
            AddRequest("G1TOKEN0000000000000000009461002", "G1SUB00000000000000000009461002", false, null, 1, "Lease <draft>.pdf");
            string form = Client(new CookieContainer()).GetStringAsync(site.Url + "SignRequest/WebForm1.aspx?tokenid=G1TOKEN0000000000000000009461002&subtokenid=G1SUB00000000000000000009461002").Result;
            // The raw HTML is checked without HtmlDecode. The brackets must appear as entities,
            // which a browser then shows as the literal name.
            Assert.Contains("<li>Lease &lt;draft&gt;.pdf</li>", form);
        }

        [Fact]
        public void AfterAWrongSigningPasswordTheFileNameWithAngleBracketsIsStillShownAsWritten()
        {
            // This request needs a password, so the wrong one posted below takes the page down its
            // refusal path.
            AddRequest("G1TOKEN0000000000000000009461003", "G1SUB00000000000000000009461003", true, null, 1, "Lease <draft>.pdf");
            var signer = Client(new CookieContainer());
            const string page = "SignRequest/WebForm1.aspx?tokenid=G1TOKEN0000000000000000009461003&subtokenid=G1SUB00000000000000000009461003";
            string refused = Post(signer, page, signer.GetStringAsync(site.Url + page).Result, new Dictionary<string, string> { { "__EVENTARGUMENT", "LOGIN♠Mozilla" }, { "ASPxTextBox1", "guess" } });
            Assert.Contains("alert('Invalid password!')", refused);
            // After the refusal the page is drawn again, and the file list must still be encoded
            // the same way.
            Assert.Contains("<li>Lease &lt;draft&gt;.pdf</li>", refused);
        }

        [Fact]
        public void TheSigningPageRefusesAWrongPasswordAndSendsExpiredSignedAndIncompleteLinksOn()
        {
            // Three requests that each hit a different case: #2 needs a password, #3 expired
            // yesterday, #4 has recipient status 3.
            AddRequest("SIGNTOKEN0000000000000000000002", "SIGNSUB00000000000000000000002", true, null, 1);
            AddRequest("SIGNTOKEN0000000000000000000003", "SIGNSUB00000000000000000000003", false, "DATEADD(DAY, -1, GETDATE())", 1);
            AddRequest("SIGNTOKEN0000000000000000000004", "SIGNSUB00000000000000000000004", false, null, 3);
            var signer = Client(new CookieContainer());
            string page = "SignRequest/WebForm1.aspx?tokenid=SIGNTOKEN0000000000000000000002&subtokenid=SIGNSUB00000000000000000000002";
            string form = signer.GetStringAsync(site.Url + page).Result;
            // ASPxTextBox1 is the password box the page reads. "guess" is not the stored password,
            // so the page answers with the alert.
            Assert.Contains("alert('Invalid password!')", Post(signer, page, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "LOGIN♠Mozilla" }, { "ASPxTextBox1", "guess" } }));
            // An expired request does not show the signing form. A plain GET answers with a script
            // that sends the visitor to Success.aspx with nextrecp=expired and the token.
            Assert.Contains("Success.aspx?nextrecp=expired&tokenid=SIGNTOKEN0000000000000000000003",
                signer.GetStringAsync(site.Url + "SignRequest/WebForm1.aspx?tokenid=SIGNTOKEN0000000000000000000003&subtokenid=SIGNSUB00000000000000000000003").Result);
            // A recipient status of 3 is treated as already signed, so the page sends the visitor
            // on with nextrecp=signed.
            Assert.Contains("Success.aspx?nextrecp=signed&tokenid=SIGNTOKEN0000000000000000000004",
                signer.GetStringAsync(site.Url + "SignRequest/WebForm1.aspx?tokenid=SIGNTOKEN0000000000000000000004&subtokenid=SIGNSUB00000000000000000000004").Result);
            // With no subtokenid the page cannot pick a recipient, so it sends the visitor on with
            // nextrecp=-1.
            Assert.Contains("Success.aspx?nextrecp=-1&tokenid=SIGNTOKEN0000000000000000000004",
                signer.GetStringAsync(site.Url + "SignRequest/WebForm1.aspx?tokenid=SIGNTOKEN0000000000000000000004").Result);
        }
        [Fact]
        public void TheSignRequestAddressBookListsTheSignedInUsersEntriesWhateverUserTheLinkNames()
        {
            // Deleting first lets the test run again on the same database without clashing on the
            // fixed IDs.
            Sql("DELETE FROM EMAILCOLLECTION WHERE ID IN (95201, 95202)");
            // One visible entry for each user. Which of the two appears shows whose address book
            // the page read.
            Sql("INSERT INTO EMAILCOLLECTION (ID, USERID, EMAILID, ENAME, VISIBILITY) VALUES (95201, 'UR0001', 'g2admin@corp.test', 'G2 Admin Private', 1)");
            Sql("INSERT INTO EMAILCOLLECTION (ID, USERID, EMAILID, ENAME, VISIBILITY) VALUES (95202, 'UR0002', 'g2clerk@corp.test', 'G2 Clerk Private', 1)");
            // CLERK's address book, opened with ADMIN's id
            string book = Session("CLERK").GetStringAsync(site.Url + "SignRequest/SignReq_AdrsBook.aspx?USERID=UR0001").Result;
            // The page opened by CLERK shows CLERK's entry, even though the link's USERID names
            // UR0001.
            Assert.Contains("G2 Clerk Private", book);
            // The entry owned by the user the link names must not show.
            Assert.DoesNotContain("G2 Admin Private", book);
        }

        [Fact]
        public void AVisitorWhoIsNotLoggedInDeletesNothingFromTheSignRequestAddressBook()
        {
            // The row is recreated each run so the count at the end starts from exactly one.
            Sql("DELETE FROM EMAILCOLLECTION WHERE ID = 95203");
            Sql("INSERT INTO EMAILCOLLECTION (ID, USERID, EMAILID, ENAME, VISIBILITY) VALUES (95203, 'UR0002', 'g2kept@corp.test', 'G2 Clerk Kept', 1)");
            LoginToExplorer();   // the site's libraries have their connection, as after any user's login
            // A client with no cookies is a visitor with no session.
            var visitor = Client(new CookieContainer());
            const string page = "SignRequest/SignReq_AdrsBook.aspx?USERID=UR0002";
            // The event argument is "DEL_EMAIL" followed by the entry's ID. Its answer is ignored,
            // and only the table is checked.
            Post(visitor, page, visitor.GetStringAsync(site.Url + page).Result, new Dictionary<string, string> { { "__EVENTARGUMENT", "DEL_EMAIL95203" } });
            // The row is still there, so the visitor's post deleted nothing.
            Assert.Equal(1, System.Convert.ToInt32(Sql("SELECT COUNT(*) FROM EMAILCOLLECTION WHERE ID = 95203")));
        }

        [Fact]
        public void DeleteTemplateListsTheTemplatesOfTheSignedInUserNotOfTheUserTheLinkNames()
        {
            // Clears the fixed template IDs so the inserts below cannot fail on a rerun.
            Sql("DELETE FROM SIGNREQUEST_TEMPLATE WHERE TEMPLATEID IN ('G2TPL00001', 'G2TPL00002')");
            // One template for each user, both with the same SECURITY value, so only the owner can
            // separate them.
            Sql("INSERT INTO SIGNREQUEST_TEMPLATE (TEMPLATEID, TEMPLATENAME, USERID, SECURITY) VALUES ('G2TPL00001', 'G2 Admin Only', 'UR0001', '1')");
            Sql("INSERT INTO SIGNREQUEST_TEMPLATE (TEMPLATEID, TEMPLATENAME, USERID, SECURITY) VALUES ('G2TPL00002', 'G2 Clerk Only', 'UR0002', '1')");
            // CLERK's list, opened with the administrator ADMIN's id
            string list = Session("CLERK").GetStringAsync(site.Url + "SignRequest/frmDelTemplate.aspx?userid=UR0001").Result;
            // The list shown to CLERK holds CLERK's template, whatever user the userid parameter
            // names.
            Assert.Contains("G2 Clerk Only", list);
            // The template of the user named in the link stays out of the list.
            Assert.DoesNotContain("G2 Admin Only", list);
        }

        [Fact]
        public void ASigningLinkWhoseTokenHasAnApostropheGoesOnToTheSuccessPageWithIt()
        {
            // %27 is an apostrophe in URL encoding. With no subtokenid the page sends the visitor
            // on to Success.aspx.
            string opened = Client(new CookieContainer()).GetStringAsync(site.Url + "SignRequest/WebForm1.aspx?tokenid=G2O%27Brien").Result;
            // The token reaches the script still encoded, so its apostrophe cannot end the
            // single-quoted string early.
            Assert.Contains("window.open('Success.aspx?nextrecp=-1&tokenid=G2O%27Brien', '_self')", opened);
        }

        [Fact]
        public void OpeningASigningLinkWhoseTokensHaveAnApostropheLoadsTheSigningPadWithThem()
        {
            // The apostrophes come in URL-encoded in both tokens.
            var signer = Client(new CookieContainer());
            const string page = "SignRequest/WebForm1.aspx?tokenid=G2O%27Neil&subtokenid=G2S%27Neil";
            string opened = Post(signer, page, signer.GetStringAsync(site.Url + page).Result, new Dictionary<string, string> { { "__EVENTARGUMENT", "LOGIN♠Mozilla" } });
            // Both tokens keep their %27 inside the loadsignhtml string literal.
            Assert.Contains("loadsignhtml('Sign.html?tokenid=G2O%27Neil&subtokenid=G2S%27Neil')", opened);
        }

        [Fact]
        public void TheSigningPageGivesNoVisitorTheRequestsPassword()
        {
            // A request saved with 'stored-cipher' as its password, so that exact text can be
            // looked for in the answer.
            AddRequest("G2TOKEN0000000000000000000000025", "G2SUB00000000000000000000000025", true, null, 1);
            // Checkifpswdvalid is a page method: it is called with a JSON body, as the page's own
            // script would call it, without loading the page first.
            string answer = Client(new CookieContainer()).PostAsync(site.Url + "SignRequest/WebForm1.aspx/Checkifpswdvalid", new StringContent(
                "{\"val\":\"G2TOKEN0000000000000000000000025\",\"subtokenid\":\"G2SUB00000000000000000000000025\",\"device\":\"Mozilla\"}",
                System.Text.Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;
            // No visitor can read the stored password back from this method.
            Assert.DoesNotContain("stored-cipher", answer);
        }

        [Fact]
        public void AWrongSigningPasswordWithAnApostropheStaysInThePasswordBox()
        {
            // This request needs a password, so any typed text other than the stored one is
            // refused.
            AddRequest("G2TOKEN0000000000000000000000026", "G2SUB00000000000000000000000026", true, null, 1);
            var signer = Client(new CookieContainer());
            const string page = "SignRequest/WebForm1.aspx?tokenid=G2TOKEN0000000000000000000000026&subtokenid=G2SUB00000000000000000000000026";
            string refused = Post(signer, page, signer.GetStringAsync(site.Url + page).Result, new Dictionary<string, string> { { "__EVENTARGUMENT", "LOGIN♠Mozilla" }, { "ASPxTextBox1", "G2O'Brien" } });
            Assert.Contains("alert('Invalid password!')", refused);
            Assert.Contains(@"s.SetText(\u0027G2O\\u0027Brien\u0027)", refused);   // the box's init, in the controls' JSON
        }

        [Fact]
        public void AStrangerTypesAPublicLinksPasswordAndDownloadsTheFile()
        {
            // A file of this test's own, with its bytes in DOCUMENT, so the download at the end
            // can be compared byte for byte.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000905', 'deed.txt', 'Deed', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x64656564, 'N')");
            LoginToExplorer();
            // Shared with a password, so the file list is held back until the prompt accepts it.
            string token = Share("FL00000905", new Dictionary<string, string> { { "chkPassword", "chkPassword" }, { "txtPwd", "Secret#2" }, { "txtConfPwd", "Secret#2" } });
            var stranger = Client(new CookieContainer());
            // the share page's password prompt asks no login: it takes the link's password, and the page then lists the file
            string prompt = "Password.aspx?TokenID=" + token;
            // The prompt needs no login. The same stranger client keeps any cookies it sets for
            // the share page below.
            Assert.Contains("parent.passwordAccepted();", Post(stranger, prompt, stranger.GetStringAsync(site.Url + prompt).Result, new Dictionary<string, string> { { "txtPwd", "Secret#2" }, { "Button1", "OK" } }));
            string page = "SharedLink.aspx?TokenID=" + token;
            // The ShowGrid event makes the share page list the link's files once the password is
            // accepted.
            string shared = Post(stranger, page, stranger.GetStringAsync(site.Url + page).Result, new Dictionary<string, string> { { "__EVENTARGUMENT", "ShowGrid" } });
            Assert.Matches("<td[^>]*>deed.txt</td>", WebUtility.HtmlDecode(shared));
            // The GrdMain callback "SELECT|0" selects the first row, which is the only file the
            // link has.
            string selected = Post(stranger, page, shared, new Dictionary<string, string> { { "__EVENTTARGET", "GrdMain" }, { "__EVENTARGUMENT", "SELECT|0" } });
            // The download event answers with a script that calls DownloadZip with a path. The
            // regex takes that path out of the single-quoted string.
            string path = Regex.Match(Post(stranger, page, selected, new Dictionary<string, string> { { "__EVENTARGUMENT", "DownloadSingleFile" } }), "DownloadZip\\('([^']*)'\\)").Groups[1].Value;
            // The path goes URL-encoded as EVENT, with FLID -1. The body must equal the inserted
            // DOCUMENT bytes read as text.
            Assert.Equal("deed", stranger.GetStringAsync(site.Url + "DownloadFile.aspx?FLID=-1&EVENT=" + WebUtility.UrlEncode(path)).Result);
        }

        [Fact]
        public void AStrangerDownloadsASharedFileWhoseNameHasAnApostrophe()
        {
            // The doubled quote puts a single apostrophe into the file name in SQL.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL09461001', 'O''Brien deed.txt', 'Deed', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x64656564, 'N')");
            LoginToExplorer();
            string token = Share("FL09461001", new Dictionary<string, string>());
            var stranger = Client(new CookieContainer());
            string page = "SharedLink.aspx?TokenID=" + token;
            // The link has no password, so a row can be selected on the first page without a
            // ShowGrid post.
            string selected = Post(stranger, page, stranger.GetStringAsync(site.Url + page).Result, new Dictionary<string, string> { { "__EVENTTARGET", "GrdMain" }, { "__EVENTARGUMENT", "SELECT|0" } });
            // the script's string literal, as the browser reads it
            Match literal = Regex.Match(Post(stranger, page, selected, new Dictionary<string, string> { { "__EVENTARGUMENT", "DownloadSingleFile" } }), "DownloadZip\\('((?:[^'\\\\]|\\\\.)*)'\\);");
            // The regex lets backslash escapes sit inside the quoted string, so an escaped
            // apostrophe does not end the match early. Success confirms the call was found at all.
            Assert.True(literal.Success);
            // Regex.Unescape turns the escape sequences back into plain characters, giving the
            // path as the browser would hold it.
            string path = Regex.Unescape(literal.Groups[1].Value);
            // The path ends with the stored file name, apostrophe included.
            Assert.EndsWith("/O'Brien deed.txt", path);
            // The unescaped path still finds the file, and the body equals its stored bytes read
            // as text.
            Assert.Equal("deed", stranger.GetStringAsync(site.Url + "DownloadFile.aspx?FLID=-1&EVENT=" + WebUtility.UrlEncode(path)).Result);
        }

        [Fact]
        public void AStrangerOpensAShareLinkWithItsPasswordAndTheDownloadIsRecorded()
        {
            // A file of this test's own, so the SHARE_HISTORY count at the end covers only this
            // test's download.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000906', 'notice.txt', 'Notice', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x6e6f7465, 'N')");
            LoginToExplorer();
            const string create = "CreateSharedLink.aspx?MODE=N&FFID=FL00000906";
            string form = http.GetStringAsync(site.Url + create).Result;
            // CreateSharedLink puts the new link's token in a hidden field as 32 upper-case hex
            // digits.
            string token = Regex.Match(form, "name=\"hdnTokenID\" value=\"([0-9A-F]{32})\"").Groups[1].Value;
            // "SHARE##" saves the link with a subject, one recipient address and a password, all
            // posted together.
            Post(http, create, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SHARE##" }, { "txtSubject", "Memo" }, { "tknEmail", "someone@example.org" }, { "chkPassword", "chkPassword" }, { "txtPassword", "Secret#3" } });
            var stranger = Client(new CookieContainer());
            // the link's page sends a stranger to the link's entry page, which takes the password
            Assert.EndsWith("sharedlogin.aspx?tokenid=" + token, stranger.GetAsync(site.Url + "sharedlink.aspx?tokenid=" + token).Result.Headers.Location.OriginalString);
            // The entry page is loaded once on this client before its page method is called. Its
            // body is not checked.
            stranger.GetStringAsync(site.Url + "sharedlogin.aspx?tokenid=" + token).Wait();
            // IsRequiredPwd is a page method with a JSON body. It takes the typed password, the
            // remember flag (false here) and the token.
            string check(string pwd) => stranger.PostAsync(site.Url + "sharedlogin.aspx/IsRequiredPwd", new StringContent("{\"pwd\":\"" + pwd + "\",\"remember\":false,\"tokenid\":\"" + token + "\"}", System.Text.Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;
            // A wrong password must not bring back the "T" answer.
            Assert.DoesNotContain("\"T\"", check("wrong"));
            Assert.Contains("\"T\"", check("Secret#3"));
            // After the right password the same client gets the list on a plain GET, without being
            // redirected.
            string page = "sharedlink.aspx?tokenid=" + token, shared = stranger.GetStringAsync(site.Url + page).Result;
            Assert.Matches("<td[^>]*>notice.txt</td>", WebUtility.HtmlDecode(shared));
            string selected = Post(stranger, page, shared, new Dictionary<string, string> { { "__EVENTTARGET", "GrdMain" }, { "__EVENTARGUMENT", "SELECT|0" } });
            string path = Regex.Match(Post(stranger, page, selected, new Dictionary<string, string> { { "__EVENTARGUMENT", "DownloadSingleFile" } }), "DownloadZip\\('([^']*)'\\)").Groups[1].Value;
            // The downloaded body equals the stored bytes of this test's file read as text.
            Assert.Equal("note", stranger.GetStringAsync(site.Url + "DownloadFile.aspx?FLID=-1&EVENT=" + WebUtility.UrlEncode(path)).Result);
            // Exactly one SHARE_HISTORY row with TTYPE 1 exists for this token and file, so this
            // single download was recorded once.
            Assert.Equal(1, System.Convert.ToInt32(Sql("SELECT COUNT(*) FROM SHARE_HISTORY WHERE TOKENID = '" + token + "' AND FILEID = 'FL00000906' AND TTYPE = 1")));
        }

        [Fact]
        public void TheShareWindowNamesEachIndexOfTheStoredWatermarkWhenOneIdBeginsAnother()
        {
            // Property IDs P947 and P9476 share a prefix, and the watermark text names P9476
            // before P947.
            foreach (string sql in new[] { "INSERT INTO PROFILE (PROFILEID, PROFILENAME) VALUES ('PF9476', 'Watermark 9476')",
                "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('P947', 'Dept 9476', 'TEXT')",
                "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('P9476', 'Region 9476', 'TEXT')",
                "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, SEQUENCE) VALUES ('PF9476', 'P947', 1)",
                "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, SEQUENCE) VALUES ('PF9476', 'P9476', 2)",
                "INSERT INTO SERVERSETTINGS (TAGNAME, TAGVAL) VALUES ('WATERMARKTEXT', 'P9476 P947')" }) Sql(sql);
            // The finally block always removes the watermark setting and its profile, even when
            // the assert fails, so no other test sees this watermark.
            try
            {
                LoginToExplorer();
                // Quotes come HTML-encoded and angle brackets JSON-escaped. Each ID must become
                // its own property name: "P9476 P947" turns into "<<Region 9476>> <<Dept 9476>>".
                // A plain replace of P947 first would instead turn P9476 into "<<Dept 9476>>6".
                Assert.Contains("WATERMARKTEXT_FIXED&quot;:&quot;\\u003c\\u003cRegion 9476\\u003e\\u003e \\u003c\\u003cDept 9476\\u003e\\u003e&quot;", http.GetStringAsync(site.Url + "CreateSharedLink.aspx?MODE=N&FFID=FL00000001").Result);
            }
            finally
            {
                // Removes the setting before the rows it names.
                Sql("DELETE FROM SERVERSETTINGS WHERE TAGNAME = 'WATERMARKTEXT'");
                // The profile's property links go before the properties and the profile they join.
                Sql("DELETE FROM PROFILEPROPERTIES WHERE PROFILEID = 'PF9476'");
                Sql("DELETE FROM PROPERTIES WHERE PROPERTYID IN ('P947', 'P9476')");
                Sql("DELETE FROM PROFILE WHERE PROFILEID = 'PF9476'");
            }
        }

        [Fact]
        public void APublicLinksPasswordPromptChecksThePasswordWithoutShowingIt()
        {
            // A file of this test's own, so its password does not touch other tests' links.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00144005', 'g1lease.txt', 'G1 lease', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x6C65617365, 'N')");
            LoginToExplorer();
            string token = Share("FL00144005", new Dictionary<string, string> { { "chkPassword", "chkPassword" }, { "txtPwd", "G1Secret#5" }, { "txtConfPwd", "G1Secret#5" } });
            var stranger = Client(new CookieContainer());
            // The prompt is read once. Both posts below start from this same page state.
            string page = "Password.aspx?TokenID=" + token, prompt = stranger.GetStringAsync(site.Url + page).Result;
            // The password must not appear anywhere in the prompt's markup.
            Assert.DoesNotContain("G1Secret#5", prompt);
            // A password that differs from the saved one only in its last character is refused.
            Assert.DoesNotContain("parent.passwordAccepted();", Post(stranger, page, prompt, new Dictionary<string, string> { { "txtPwd", "G1Secret#6" }, { "Button1", "OK" } }));
            Assert.Contains("parent.passwordAccepted();", Post(stranger, page, prompt, new Dictionary<string, string> { { "txtPwd", "G1Secret#5" }, { "Button1", "OK" } }));
        }

        [Fact]
        public void APublicLinksPasswordIsStoredSaltedAndItsPromptTakesItAsALinkSavedAsTypedDoes()
        {
            // A file of this test's own, so its SHARELINK rows can be read back by token.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL09462029', 'g2lease.txt', 'G2 lease', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x6C65617365, 'N')");
            LoginToExplorer();
            string token = Share("FL09462029", new Dictionary<string, string> { { "chkPassword", "chkPassword" }, { "txtPwd", "G2Secret#29" }, { "txtConfPwd", "G2Secret#29" } });
            // PWD is read straight from the table. It must not hold the typed text.
            string stored = Sql("SELECT PWD FROM SHARELINK WHERE TOKENID = '" + token + "'").ToString();
            Assert.DoesNotContain("G2Secret#29", stored);
            // a second link with the same password gets another salt
            Sql("DELETE FROM SHARELINK WHERE TOKENID = '" + token + "'");
            string again = Share("FL09462029", new Dictionary<string, string> { { "chkPassword", "chkPassword" }, { "txtPwd", "G2Secret#29" }, { "txtConfPwd", "G2Secret#29" } });
            // The same password saved on a new link is stored as a different value.
            Assert.NotEqual(stored, Sql("SELECT PWD FROM SHARELINK WHERE TOKENID = '" + again + "'").ToString());
            var stranger = Client(new CookieContainer());
            // Each call loads the prompt again for the given token and posts the typed text with
            // the OK button.
            string accepted(string tokenId, string typed)
            {
                string page = "Password.aspx?TokenID=" + tokenId;
                return Post(stranger, page, stranger.GetStringAsync(site.Url + page).Result, new Dictionary<string, string> { { "txtPwd", typed }, { "Button1", "OK" } });
            }
            Assert.DoesNotContain("parent.passwordAccepted();", accepted(again, "G2Secret#30"));
            // The salted value still accepts the password as it was typed.
            Assert.Contains("parent.passwordAccepted();", accepted(again, "G2Secret#29"));
            // a link whose password is kept as typed (saved before, or by the web site manager) still opens with it
            Sql("INSERT INTO SHARELINK (TOKENID, FFID, USERID, SETPWD, PWD) VALUES ('G2plaintoken9462029', 'FL09462029', 'UR0001', 1, 'G2Plain#29')");
            // This row keeps its password as plain text with SETPWD 1. The prompt still refuses a
            // near miss and accepts the exact text.
            Assert.DoesNotContain("parent.passwordAccepted();", accepted("G2plaintoken9462029", "G2Plain#30"));
            Assert.Contains("parent.passwordAccepted();", accepted("G2plaintoken9462029", "G2Plain#29"));
        }

        [Fact]
        public void APublicLinkEditedForItsExpiryKeepsItsPassword()
        {
            // A file of this test's own, whose link is edited below.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL09462030', 'g2deed.txt', 'G2 deed', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x64656564, 'N')");
            LoginToExplorer();
            string token = Share("FL09462030", new Dictionary<string, string> { { "chkPassword", "chkPassword" }, { "txtPwd", "G2Secret#31" }, { "txtConfPwd", "G2Secret#31" } });
            // the row's Public link opens the link to edit: its password boxes disabled (not posted), an expiry ticked, Share
            string edit = "SharedLinkConfig.aspx?MODE=E&FFID=FL09462030&TOKENID=" + token + "&NAMEPATH=Contracts";
            // MODE=E with TOKENID opens the saved link to edit instead of making a new one.
            string form = http.GetStringAsync(site.Url + edit).Result;
            // chkPassword stays ticked, but the password boxes are disabled and so not posted. The
            // expiry is set five days from today.
            Assert.Contains("window.parent.closePublicLink(false);", Post(http, edit, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SHARE" }, { "chkPassword", "chkPassword" },
                { "chkExpiry", "chkExpiry" }, { "dtExp", System.DateTime.Today.AddDays(5).ToString("yyyy-MM-dd") } }));
            // The edit saved an expiry date on the link.
            Assert.NotEqual(System.DBNull.Value, Sql("SELECT EXPIREDT FROM SHARELINK WHERE TOKENID = '" + token + "'"));
            var stranger = Client(new CookieContainer());
            string page = "Password.aspx?TokenID=" + token, prompt = stranger.GetStringAsync(site.Url + page).Result;
            // An empty password is refused, so the edit did not clear the password.
            Assert.DoesNotContain("parent.passwordAccepted();", Post(stranger, page, prompt, new Dictionary<string, string> { { "txtPwd", "" }, { "Button1", "OK" } }));
            // The password given when the link was made still opens it.
            Assert.Contains("parent.passwordAccepted();", Post(stranger, page, prompt, new Dictionary<string, string> { { "txtPwd", "G2Secret#31" }, { "Button1", "OK" } }));
        }

        [Fact]
        public void APublicLinkListsNothingOnShowGridBeforeItsPasswordOrPastItsExpiry()
        {
            // A file of this test's own, whose name must stay off both pages.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00144006', 'g1terms.txt', 'G1 terms', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x7465726D73, 'N')");
            LoginToExplorer();
            string token = Share("FL00144006", new Dictionary<string, string> { { "chkPassword", "chkPassword" }, { "txtPwd", "G1Secret#6" }, { "txtConfPwd", "G1Secret#6" } });
            var stranger = Client(new CookieContainer());
            string page = "SharedLink.aspx?TokenID=" + token;
            // A fresh visitor posts ShowGrid without ever passing the prompt, and the file must
            // not be listed.
            Assert.DoesNotContain("g1terms.txt", Post(stranger, page, stranger.GetStringAsync(site.Url + page).Result, new Dictionary<string, string> { { "__EVENTARGUMENT", "ShowGrid" } }));
            // A second link on the same file with no password and an expiry two days ago, so only
            // the expiry keeps the list empty.
            Sql("INSERT INTO SHARELINK (TOKENID, FFID, USERID, SETPWD, EXPIREDT) VALUES ('G1expiredtoken06', 'FL00144006', 'UR0001', 0, DATEADD(DAY, -2, GETDATE()))");
            // The page is switched to the expired link for the same check.
            page = "SharedLink.aspx?TokenID=G1expiredtoken06";
            Assert.DoesNotContain("g1terms.txt", Post(stranger, page, stranger.GetStringAsync(site.Url + page).Result, new Dictionary<string, string> { { "__EVENTARGUMENT", "ShowGrid" } }));
        }

        [Fact]
        public void APublicLinkToAFolderOpensThatFolderAndNoOther()
        {
            // A folder of this test's own, with a file inside, for a link that names the folder.
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERDESC, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00144016', 'G1Minutes', 'G1 minutes', '0', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00144016', 'g1minutes.txt', 'G1 minutes', 'FD00144016', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x6D696E73, 'N')");
            LoginToExplorer();
            // Share accepts a folder ID in FFID as well as a file ID.
            string token = Share("FD00144016", new Dictionary<string, string>());
            var stranger = Client(new CookieContainer());
            string page = "SharedLink.aspx?TokenID=" + token, shared = stranger.GetStringAsync(site.Url + page).Result;
            // "ExpandGrid##" plus the linked folder's ID lists that folder's file.
            Assert.Matches("<td[^>]*>g1minutes.txt</td>", WebUtility.HtmlDecode(Post(stranger, page, shared, new Dictionary<string, string> { { "__EVENTARGUMENT", "ExpandGrid##FD00144016" } })));
            // Asking to expand the seed folder, which holds offer.txt, shows nothing from it.
            Assert.DoesNotContain("offer.txt", Post(stranger, page, shared, new Dictionary<string, string> { { "__EVENTARGUMENT", "ExpandGrid##FD00000001" } }));
            // An "Up##" post naming the seed folder shows nothing from it either.
            Assert.DoesNotContain("offer.txt", Post(stranger, page, shared, new Dictionary<string, string> { { "__EVENTARGUMENT", "Up##FD00000001##8" } }));
        }

        [Fact]
        public void APublicLinksPreviewShowsItsOwnFileAndNoOther()
        {
            // A file of this test's own, whose text the preview shows.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00144024', 'g1brief.txt', 'G1 brief', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x6272696566, 'N')");
            LoginToExplorer();
            string token = Share("FL00144024", new Dictionary<string, string>());
            var stranger = Client(new CookieContainer());
            string page = "SharedLink.aspx?TokenID=" + token, shared = stranger.GetStringAsync(site.Url + page).Result;
            // cbViewer is a callback taking "fileId||name||L" plus a viewer size as JSON. Both
            // previews start from the same page state.
            string preview(string arg) => Post(stranger, page, shared, new Dictionary<string, string> { { "__EVENTTARGET", "cbViewer" }, { "__EVENTARGUMENT", arg }, { "xlsSize", "{\"xlsHeight\":600,\"xlsWidth\":800}" } });
            // The linked file's text appears in the viewer's textarea.
            Assert.Contains(">brief</textarea>", preview("FL00144024||g1brief.txt||L"));
            // Naming another file in the same callback does not show that file's text.
            Assert.DoesNotContain(">hello</textarea>", preview("FL00000001||offer.txt||L"));
        }

        [Fact]
        public void TheRequestLinkPageOpensNoPublicLinkWithoutItsPassword()
        {
            // A password-protected file of this test's own, whose link is passed to the
            // request-link page method below.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00144007', 'g1offer.txt', 'G1 offer', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x6F66666572, 'N')");
            LoginToExplorer();
            string token = Share("FL00144007", new Dictionary<string, string> { { "chkPassword", "chkPassword" }, { "txtPwd", "G1Secret#7" }, { "txtConfPwd", "G1Secret#7" } });
            var stranger = Client(new CookieContainer());
            // The page method is given the public link's token. Its answer is read and discarded;
            // only its effect on the share page matters.
            stranger.PostAsync(site.Url + "requestlink.aspx/GenerateTokenWithPrefix", new StringContent("{\"tokenid\":\"" + token + "\"}", System.Text.Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Wait();
            string page = "SharedLink.aspx?TokenID=" + token;
            // After that call the share page still lists nothing without the password.
            Assert.DoesNotContain("g1offer.txt", Post(stranger, page, stranger.GetStringAsync(site.Url + page).Result, new Dictionary<string, string> { { "__EVENTARGUMENT", "ShowGrid" } }));
        }

        [Fact]
        public void AUserAsksForFilesAndAStrangerUploadsOneIntoTheLinksFolder()
        {
            // The upload page shows the asking user's full name, so the row is given one first.
            Sql("UPDATE USERMASTER SET FULLNAME = 'Ada Admin' WHERE USERID = 'UR0001'");
            LoginToExplorer();
            // LOC names the folder that uploads go into.
            const string page = "createreqlink.aspx?MODE=N&LOC=FD00000001";
            string form = http.GetStringAsync(site.Url + page).Result;
            // The link's token is the hidden field's value, 32 upper-case hex digits.
            string token = Regex.Match(form, "id=\"hdnTokenID\" name=\"hdnTokenID\" value=\"([0-9A-F]{32})\"").Groups[1].Value;
            Assert.NotEqual("", token);
            // "SHARE##" saves the request with a title, a subject and one recipient address.
            string saved = Post(http, page, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SHARE##" }, { "txtTitle", "Contracts" }, { "txtSubject", "Your documents" }, { "tknEmail", "someone@example.org" } });
            // Removing the function's definition leaves only a call to match, proving the request
            // was saved and the window closed.
            Assert.Contains("CloseRequestWindow();", saved.Replace("function CloseRequestWindow()", ""));
            var stranger = Client(new CookieContainer());
            string upload = stranger.GetStringAsync(site.Url + "requestlink.aspx?tokenid=" + token).Result;
            Assert.Contains(">Contracts</span>", upload);                       // the link's title
            // The expiry label is hidden on a live link.
            Assert.Matches("<span id=\"lblExpire1\"[^>]*display:none", upload);   // not expired
            // a file chosen goes up with the page (Upload_FileUploadComplete), is listed ("AttachFiles##") and filed (cbMain)
            var post = new MultipartFormDataContent();
            // The multipart post carries the page's __VIEWSTATE together with the file part named
            // Upload.
            post.Add(new StringContent(Field(upload, "__VIEWSTATE")), "__VIEWSTATE");
            post.Add(new ByteArrayContent(System.Text.Encoding.UTF8.GetBytes("minutes")), "Upload", "minutes.txt");
            string link = "requestlink.aspx?tokenid=" + token, uploaded = stranger.PostAsync(site.Url + link, post).Result.Content.ReadAsStringAsync().Result;
            // The upload answer's JSON holds the stored upload's name in callbackData.
            // Regex.Unescape undoes its escapes before the name is posted back.
            string file = Regex.Unescape(Regex.Match(uploaded, "\"callbackData\":\"([^\"]*)\"").Groups[1].Value);
            // "AttachFiles##" plus that name lists the upload on the page.
            string listed = Post(stranger, link, uploaded, new Dictionary<string, string> { { "__EVENTARGUMENT", "AttachFiles##" + file } });
            // "STARTUPLOAD##" on cbMain files the listed uploads, answering SUCCESS.
            Assert.Contains("window['cbMain_result'] = \"SUCCESS\"", Post(stranger, link, listed, new Dictionary<string, string> { { "__EVENTTARGET", "cbMain" }, { "__EVENTARGUMENT", "STARTUPLOAD##" } }));
            // The file is now in the link's folder, with exactly the bytes that were uploaded.
            Assert.Equal("minutes", System.Text.Encoding.UTF8.GetString((byte[])Sql("SELECT DOCUMENT FROM CONTAINER WHERE FILENAME = 'minutes.txt' AND FOLDERID = 'FD00000001'")));
            // an unknown token: the page says the link does not exist
            string unknown = stranger.GetStringAsync(site.Url + "requestlink.aspx?tokenid=NOSUCHTOKEN").Result;
            // For a token that does not exist the expiry label is not hidden.
            Assert.DoesNotMatch("<span id=\"lblExpire1\"[^>]*display:none", unknown);
            Assert.Contains("This link does not exist or has expired.", unknown);
        }

        [Fact]
        public void TwoCopiesOfOneMailUploadedThroughARequestLinkGetOneHash()
        {
            // The request link is created the same way as in the test above.
            LoginToExplorer();
            const string page = "createreqlink.aspx?MODE=N&LOC=FD00000001";
            string form = http.GetStringAsync(site.Url + page).Result;
            string token = Regex.Match(form, "id=\"hdnTokenID\" name=\"hdnTokenID\" value=\"([0-9A-F]{32})\"").Groups[1].Value;
            // Only the token is needed; the save's answer is not checked here.
            Post(http, page, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SHARE##" }, { "txtTitle", "Mails" }, { "txtSubject", "Your mails" }, { "tknEmail", "someone@example.org" } });
            var stranger = Client(new CookieContainer());
            string link = "requestlink.aspx?tokenid=" + token, upload = stranger.GetStringAsync(site.Url + link).Result, files = "";
            // the same message (one Message-ID) saved twice, with other bytes, under lower-case extensions as mail programs save it
            foreach (string name in new[] { "first132.eml", "second132.eml" })
            {
                // Each upload is a separate multipart post built on the first page's __VIEWSTATE.
                var post = new MultipartFormDataContent();
                post.Add(new StringContent(Field(upload, "__VIEWSTATE")), "__VIEWSTATE");
                // Both messages share one Message-ID header, but their bodies differ by the file
                // name they quote.
                post.Add(new ByteArrayContent(System.Text.Encoding.UTF8.GetBytes("Message-ID: <minutes132@example.org>\r\nFrom: a@example.org\r\nTo: b@example.org\r\nSubject: Minutes\r\n\r\nSaved as " + name + "\r\n")), "Upload", name);
                // The two callbackData values are appended in upload order and listed together in
                // a single AttachFiles post.
                files += Regex.Unescape(Regex.Match(stranger.PostAsync(site.Url + link, post).Result.Content.ReadAsStringAsync().Result, "\"callbackData\":\"([^\"]*)\"").Groups[1].Value);
            }
            // The list post starts from the first page, as both uploads did.
            string listed = Post(stranger, link, upload, new Dictionary<string, string> { { "__EVENTARGUMENT", "AttachFiles##" + files } });
            Assert.Contains("window['cbMain_result'] = \"SUCCESS\"", Post(stranger, link, listed, new Dictionary<string, string> { { "__EVENTTARGET", "cbMain" }, { "__EVENTARGUMENT", "STARTUPLOAD##" } }));
            // BitConverter.ToString gives hyphen-separated hex, so two hashes can be compared as
            // text: for example, bytes 0A and FF become "0A-FF".
            string hash(string name) => System.BitConverter.ToString((byte[])Sql("SELECT HASHCODEB FROM CONTAINER WHERE FILENAME = '" + name + "' AND FOLDERID = 'FD00000001'"));
            // Equal hashes for files whose bytes differ show the hash follows the message, not the
            // raw file.
            Assert.Equal(hash("first132.eml"), hash("second132.eml"));
        }
    }
}
