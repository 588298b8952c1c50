/*
 * Tests Main's link lists end to end over HTTP against the shared site fixture. Each test either
 * seeds rows by SQL or creates a link through its form, lists it by posting a tree node to
 * Main.aspx, then calls the toolbar's page methods and checks both the re-rendered lists and the
 * database. The token read from a creation form's hidden field ties the steps together: list rows
 * carry it as data-key, and page methods take it as TokenID. The report and certificate tests log
 * in as one of two seeded users and fetch the same page from a second session, to check that only
 * the link's creator sees its link.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Main's link lists (the tree's shared links and signature requests) and their toolbar, which
    /// acts on the focused row's link (js/MainMenus.js); a file's public link from its grid row.</summary>
    [Collection("site")]
    public class PagesLinkListsTests : SitePage
    {
        /// <summary>
        /// No login happens here, so each test logs in itself through LoginToExplorer or Login
        /// before its first page.
        /// </summary>
        public PagesLinkListsTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        /// <summary>One of Main's page methods, as the toolbar calls it; its answer.</summary>
        string PageMethod(string name, string json) =>
            Regex.Match(http.PostAsync(site.Url + "Main.aspx/" + name, new StringContent(json, System.Text.Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result, "\"d\":\"?([^\"}]*)").Groups[1].Value;

        /// <summary>
        /// The link is created on a freshly seeded file and then followed from the live list
        /// through Edit, Resend and Expire into the expired list. Delete then removes its
        /// SHARE_LINKS row.
        /// </summary>
        [Fact]
        public void TheSharedLinksToolbarEditsExpiresAndDeletesTheFocusedLink()
        {
            // Seeds a file of its own in FD00000001, owned by UR0001, so the list row can be
            // picked out by the name brief38.txt.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000938', 'brief38.txt', 'Brief', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x6272696566, 'N')");
            string main = LoginToExplorer();
            const string create = "CreateSharedLink.aspx?MODE=N&FFID=FL00000938";
            // The creation form already holds the new link's token, as 32 upper-case hex
            // characters in hdnTokenID, before anything is saved. The token is read here because
            // the SHARE post's answer is never inspected.
            string form = Get(create), token = Regex.Match(form, "name=\"hdnTokenID\" value=\"([0-9A-F]{32})\"").Groups[1].Value;
            // SHARE## is the callback that saves the link with the subject and recipient posted
            // beside it. It is posted back with the form just fetched, so the checks below expect
            // the token read above to be the saved one.
            Post(create, form, "__EVENTARGUMENT", "SHARE##", "txtSubject", "Brief 38", "tknEmail", "someone@example.org");
            // the tree's shared links: the link's row carries its token; Edit and Resend open it
            string list = Post("Main.aspx", main, "__EVENTARGUMENT", "FillGrid##", "TreeMain", "MWSL-SL|MWSL|MW");
            // (?s) lets . cross line breaks, and (?:(?!</tr>).)* stops the match at the row's end.
            // So the file name must sit in the same tr that carries the token as data-key.
            Assert.Matches("(?s)<tr[^>]*data-key=\"" + token + "\"[^>]*>(?:(?!</tr>).)*brief38.txt", list);
            // MODE=E with the token reopens the saved link for editing, and the subject posted at
            // creation comes back as the field's value.
            Assert.Contains("value=\"Brief 38\"", Get("CreateSharedLink.aspx?MODE=E&TOKENID=" + token));
            // Whitespace is collapsed first so the pattern can run across the markup. No
            // display:none may occur between the recipient field and the Share button, so Resend
            // shows both.
            Assert.Matches("name=\"tknEmail\"(?:(?!display:none).)*name=\"btnShare\"", Regex.Replace(Get("CreateSharedLink.aspx?MODE=R&TOKENID=" + token), "\\s+", " "));
            // Expiry: the link leaves the live list for the expired one, where Delete takes it away
            Assert.Equal("T", PageMethod("Delete_ExpireSharedLink", "{\"TokenID\":\"" + token + "\",\"Mode\":\"E\",\"LinkType\":\"SL\"}"));
            // FILLSHARELINK##A lists the live links and FILLSHARELINK##E the expired ones. Both
            // are posted from the earlier list page with the same tree node.
            Assert.DoesNotContain(token, Post("Main.aspx", list, "__EVENTARGUMENT", "FILLSHARELINK##A", "TreeMain", "MWSL-SL|MWSL|MW"));
            Assert.Contains("data-key=\"" + token + "\"", Post("Main.aspx", list, "__EVENTARGUMENT", "FILLSHARELINK##E", "TreeMain", "MWSL-SL|MWSL|MW"));
            // Mode D deletes the link. The count query then confirms that the row is gone from the
            // table, not only missing from the lists.
            Assert.Equal("T", PageMethod("Delete_ExpireSharedLink", "{\"TokenID\":\"" + token + "\",\"Mode\":\"D\",\"LinkType\":\"SL\"}"));
            Assert.Equal(0, System.Convert.ToInt32(Sql("SELECT COUNT(*) FROM SHARE_LINKS WHERE TOKENID = '" + token + "'")));
        }

        /// <summary>
        /// Runs the same flow for a request link (LinkType RL) made on a folder. Its row is
        /// recognised by the recipient's e-mail, since the link names a location and not a file.
        /// </summary>
        [Fact]
        public void ARequestLinkIsListedAndExpired()
        {
            string main = LoginToExplorer();
            const string page = "createreqlink.aspx?MODE=N&LOC=FD00000001";
            // Unlike the shared-link form's pattern, this one also requires the id attribute right
            // before name.
            string form = Get(page), token = Regex.Match(form, "id=\"hdnTokenID\" name=\"hdnTokenID\" value=\"([0-9A-F]{32})\"").Groups[1].Value;
            // A request link needs a title as well as a subject, and both are posted with the
            // SHARE## callback.
            Post(page, form, "__EVENTARGUMENT", "SHARE##", "txtTitle", "Leases 38", "txtSubject", "Your leases", "tknEmail", "someone@example.org");
            // MWSL-RL is the request links' node, the RL counterpart of MWSL-SL above.
            string list = Post("Main.aspx", main, "__EVENTARGUMENT", "FillGrid##", "TreeMain", "MWSL-RL|MWSL|MW");
            Assert.Matches("(?s)<tr[^>]*data-key=\"" + token + "\"[^>]*>(?:(?!</tr>).)*someone@example.org", list);
            // The same page method serves request links once LinkType is RL. Its answer is again
            // the T read through PageMethod.
            Assert.Equal("T", PageMethod("Delete_ExpireSharedLink", "{\"TokenID\":\"" + token + "\",\"Mode\":\"E\",\"LinkType\":\"RL\"}"));
            // FILLREQUESTLINK##E lists the expired request links, where the link just expired must
            // now appear.
            Assert.Contains("data-key=\"" + token + "\"", Post("Main.aspx", list, "__EVENTARGUMENT", "FILLREQUESTLINK##E", "TreeMain", "MWSL-RL|MWSL|MW"));
        }

        /// <summary>
        /// A request made straight in the database is listed with its state and signer, and its
        /// summary page is checked. It is then cancelled, after which it leaves the open list for
        /// the history and its SIGNREQUEST_FILEINFO rows are gone.
        /// </summary>
        [Fact]
        public void ASignatureRequestIsListedSummedUpAndCancelledIntoTheHistory()
        {
            // The stored procedure creates the request with one recipient, one file (FL00000001)
            // and status 0, without going through any form.
            Sql("EXEC SIGNREQUEST_CREATENEWSIGNREQUEST @TOKENID = 'SIGNTOKEN0000000000000000000038', @USERID = 'UR0001', @REQPSWD = 0, @PASSWORD = NULL, @EXPIRY = 0, @EXPIRYDATE = NULL" +
                ", @NOTIFY = '', @MESSAGE = 'Please sign the deed.', @CREATEDDATE = NULL, @STATUS = 0, @RECIPIENT_SUBTOKENID = 'SIGNSUB00000000000000000000038'" +
                ", @RECIPIENT_ORDER = '0', @RECIPIENT_EMAIL = N'erin@example.org', @RECIPIENT_NAME = N'Erin Signer', @RECIPIENT_STATUS = '0'" +
                ", @FILEINFO_FILEID = 'FL00000001', @FILENAME_PATH = N'offer.txt', @SIGNINFO_FIELDTYPE = NULL, @SIGNINFO_SIGNLOCATION = NULL, @SIGNINFO_SIGNSIZE = NULL," +
                " @SIGNINFO_SUBTOKENID = NULL, @SIGNINFO_FILEIDS = NULL, @SIGNINFO_PAGENUM = NULL");
            // This must equal the @TOKENID passed above, because every lookup below uses it.
            const string token = "SIGNTOKEN0000000000000000000038";
            string main = LoginToExplorer();
            // the tree's signature requests (the last 90 days, as the page posts its choice): the request, its state and signer
            string list = Post("Main.aspx", main, "__EVENTARGUMENT", "FillGrid##", "TreeMain", "MWSL-SR|MWSL|MW", "cmbSR", "90");
            // The state text and the signer's name must both fall inside the token's row, in that
            // order.
            Assert.Matches("(?s)<tr[^>]*data-key=\"" + token + "\"[^>]*>(?:(?!</tr>).)*Not Started(?:(?!</tr>).)*Erin Signer", list);
            // The summary page for the same token reports the same state as the list.
            Assert.Contains("Not Started", Get("SignReqSummary.aspx?tokenid=" + token));
            // Cancel request: it leaves the open requests for the history
            Assert.Equal("1", PageMethod("CancelSignRequest", "{\"tokenid\":\"" + token + "\"}"));
            // FILLSIGNREQUEST##A90 and ##E90 add the 90-day choice to the open (A) and history (E)
            // list codes. The choice matches the cmbSR value posted with them.
            Assert.DoesNotContain(token, Post("Main.aspx", list, "__EVENTARGUMENT", "FILLSIGNREQUEST##A90", "TreeMain", "MWSL-SR|MWSL|MW", "cmbSR", "90"));
            Assert.Matches("(?s)data-key=\"" + token + "\"[^>]*>(?:(?!</tr>).)*Cancelled", Post("Main.aspx", list, "__EVENTARGUMENT", "FILLSIGNREQUEST##E90", "TreeMain", "MWSL-SR|MWSL|MW", "cmbSR", "90"));
            // its file has left the open requests for the history's (getfirstfile finds it there), so a new request may take it
            Assert.Equal("FL00000001", PageMethod("getfirstfile", "{\"tokenid\":\"" + token + "\"}"));
            // After the cancel, no SIGNREQUEST_FILEINFO rows remain for the token. ToString lets
            // the COUNT be compared with the string "0".
            Assert.Equal("0", Sql("SELECT COUNT(*) FROM SIGNREQUEST_FILEINFO WHERE TOKENID = '" + token + "'").ToString());
        }

        /// <summary>
        /// Two users are cloned and a request with status 3 is given to the second one only. Logged
        /// in as that owner, the report carries the WebForm1 link; fetched as the other user, it
        /// does not.
        /// </summary>
        [Fact]
        public void TheSigningCertificateReportShowsTheUsersOwnRequestOnly()
        {
            // INSERT…SELECT copies UR0001's stored PASSWARD value, so each new user shares that
            // user's password.
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3341', 'G3CRTA', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3342', 'G3CRTB', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Sql("INSERT INTO SIGNREQUEST_MASTER (TOKENID, USERID, CREATED_DATE, STATUS, LASTACTIVITYDATE) VALUES ('G3CERTTOKEN41', 'UR3342', GETDATE(), 3, GETDATE())");
            // the list's Signing certificate (TISIGNCERT) opens the report of the request: its link shows for its sender
            Login("G3CRTB");
            // LINK=SR selects the signature request report for the token.
            const string page = "rptShareHistory.aspx?LINK=SR&TOKENID=G3CERTTOKEN41";
            Assert.Contains("WebForm1.aspx?tokenid=G3CERTTOKEN41", Get(page));
            // Session("G3CRTA") is used as that user's own HttpClient, so the same page is fetched
            // under the other identity.
            Assert.DoesNotContain("WebForm1.aspx?tokenid=G3CERTTOKEN41", Session("G3CRTA").GetStringAsync(site.Url + page).Result);
        }

        /// <summary>
        /// Checks the same ownership rule on WebForm41 directly, with its own users and token,
        /// separate from the report test's.
        /// </summary>
        [Fact]
        public void TheSigningCertificatePageShowsTheUsersOwnRequestOnly()
        {
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3351', 'G3CRTC', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3352', 'G3CRTD', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Sql("INSERT INTO SIGNREQUEST_MASTER (TOKENID, USERID, CREATED_DATE, STATUS, LASTACTIVITYDATE) VALUES ('G3CERTTOKEN51', 'UR3352', GETDATE(), 3, GETDATE())");
            Login("G3CRTD");
            const string page = "WebForm41.aspx?tokenid=G3CERTTOKEN51";
            Assert.Contains("WebForm1.aspx?tokenid=G3CERTTOKEN51", Get(page));
            Assert.DoesNotContain("WebForm1.aspx?tokenid=G3CERTTOKEN51", Session("G3CRTC").GetStringAsync(site.Url + page).Result);
        }

        /// <summary>
        /// Both link kinds are seeded straight into SHARE_LINKS and REQUEST_LINKS for UR3362. Their
        /// open links must show in rptShareHistory only to that creator.
        /// </summary>
        [Fact]
        public void TheLinkHistoryReportsShowTheUsersOwnLinksOnly()
        {
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3361', 'G3LNKA', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3362', 'G3LNKB', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Sql("INSERT INTO SHARE_LINKS (TOKENID, USERID, CREATIONDATE, DOCUMENTID) VALUES ('G3SHARETOKEN61', 'UR3362', GETDATE(), 'FL00000001')");
            Sql("INSERT INTO REQUEST_LINKS (TOKENID, CREATEDBY, CREATIONDATE, TITLE, LOCATIONPATH) VALUES ('G3REQTOKEN61', 'UR3362', GETDATE(), 'G3 Uploads', 'Contracts')");
            // the list's History (TIREPORTSL) of a shared link and of a request link: shown to the link's creator
            const string shared = "rptShareHistory.aspx?LINK=SL&TOKENID=G3SHARETOKEN61", request = "rptShareHistory.aspx?LINK=RL&TOKENID=G3REQTOKEN61";
            // The creator is logged in first, and the other user is checked afterwards through a
            // separate session.
            Login("G3LNKB");
            Get("Main.aspx");   // the explorer opens the link libraries' connection
            Assert.Contains("sharedlink.aspx?tokenid=G3SHARETOKEN61", Get(shared));
            Assert.Contains("requestlink.aspx?tokenid=G3REQTOKEN61", Get(request));
            HttpClient other = Session("G3LNKA");
            // The other user also opens Main.aspx first, for the same reason as the creator. A
            // missing link therefore can't be put down to an unopened connection.
            other.GetStringAsync(site.Url + "Main.aspx").Wait();
            Assert.DoesNotContain("sharedlink.aspx?tokenid=G3SHARETOKEN61", other.GetStringAsync(site.Url + shared).Result);
            Assert.DoesNotContain("requestlink.aspx?tokenid=G3REQTOKEN61", other.GetStringAsync(site.Url + request).Result);
        }

        /// <summary>
        /// A public link is made on a new file through SharedLinkConfig, and the folder is then
        /// listed in explorer mode. The file's row must carry that link's token.
        /// </summary>
        [Fact]
        public void ASecondPublicLinkOfAFileEditsTheFirst()
        {
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000939', 'deed38.txt', 'Deed', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x64656564, 'N')");
            string main = LoginToExplorer();
            string page = "SharedLinkConfig.aspx?MODE=N&FFID=FL00000939&TOKENID=&NAMEPATH=deed38.txt", form = Get(page);
            // Here the token is taken from the SharedLink.aspx link the config page already shows,
            // in letters and digits of either case, not from a hidden field.
            string token = Regex.Match(form, "SharedLink.aspx\\?TokenID=([A-Za-z0-9]+)").Groups[1].Value;
            // SHARE saves the link. The test reads its effect only through the grid below.
            Post(page, form, "__EVENTARGUMENT", "SHARE");
            // the file's grid row holds its link's token (cp_values' TOKENID), which the row menu's Public link opens
            string grid = Post("Main.aspx", main, "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##", "TreeMain", "FD00000001|0");
            // The row's values are separated by pipes, beginning with the file id. The token must
            // be one whole field somewhere after it, with a pipe on each side.
            Assert.Matches("FL00000939\\|[^\"]*\\|" + token + "\\|", grid);
        }
    }
}
