/*
 * Drives the site's web forms and page methods over HTTP as a signed-in user, and checks the
 * results in the database through Sql. Each test seeds rows with Sql. It then posts as the page's
 * own script would, either as a form post-back carrying __EVENTARGUMENT or as JSON to a page
 * method. It asserts on the returned HTML or on the SIGNATURE, CONTAINER and log tables. The
 * signature tests send strparam as fields split by the U+2660 character, and expect two SG ids
 * back, one for the signature row and one for the initials row. Because the tests share the "site"
 * collection, rows left by other tests are present, and some steps adjust them first.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The explorer's workflow list chosen in the tree; a user's signature saved; a signing in the signature log.</summary>
    [Collection("site")]
    public class PagesSignaturesTests : SitePage
    {
        public PagesSignaturesTests(SiteFixture site) : base(site, redirect: false, hidden: true, decode: true) { }

        [Fact]
        public void AWorkflowListChosenInTheTreeFillsTheWorkflowGrid()
        {
            // The explorer's page is kept, so its hidden fields can be posted back later for the
            // tree's FillGrid call.
            string main = LoginToExplorer();
            Sql("UPDATE USERMASTER SET FULLNAME = 'Site Administrator' WHERE USERID = 'UR0001'");
            // A workflow with UR0001 as its manager, and one step further down whose only
            // participant is UR0001, so the started instance lands in that user's list.
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, MANAGERS, WATCHERS) VALUES ('WF00000961', 'Check WF00000961', '', 'UR0001', 'UR0001', '')");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('ST00000961', 'WF00000961', 1, 'Sign the offer', 'Check the offer', 'UR0001', 2, '')");
            string page = "WFInitiate.aspx?WFID=WF00000961&DOCID=FL00000001";
            string form = Get(page);   // the due date as the form shows it, as a browser posts it
            // The inner match finds the whole dtDueDate input tag and the outer one takes its
            // value attribute. HtmlDecode undoes the attribute's encoding, so the date is posted
            // exactly as a browser would send it. A missing input yields "", which the next assert
            // rejects.
            string due = WebUtility.HtmlDecode(Regex.Match(Regex.Match(form, "<input[^>]*name=\"dtDueDate\"[^>]*>").Value, "value=\"([^\"]*)\"").Groups[1].Value);
            Assert.NotEqual("", due);
            // The COMMIT argument starts the workflow. The page answers with the script that
            // refreshes the cabinet only when the start succeeded.
            Assert.Contains("parent.update_cabinet();", Post(page, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT" }, { "txtComments", "Please sign" }, { "dtDueDate", due } }));
            // The new instance's id is read back, so the grid can be checked for a row keyed by
            // it.
            string instance = Sql("SELECT INSTANCEID FROM WFINSTANCEMASTER WHERE WFID = 'WF00000961'").ToString();
            Assert.Contains("TreeMain_FocusedNodeChanged()", main);   // the tree's choice goes through the explorer's script
            // steps started by other tests without the form's due date (a browser always posts it) get one, as the list shows it
            Sql("UPDATE WFINSTANCEDETAILS SET DUEDATE = GETDATE() WHERE DUEDATE IS NULL");
            // the post-back that script sends for a workflow list
            string list = Post("Main.aspx", main, new Dictionary<string, string> { { "__EVENTARGUMENT", "FillGrid##" }, { "TreeMain", "WFLOWATM|WORKFLOW" } });
            // The grid row is found by its data-key. The step's name and the DELEGATE item show
            // that the row carries the step and its actions.
            Assert.Contains("data-key=\"" + instance + "\"", list);
            Assert.Contains("Sign the offer", list);
            Assert.Contains("data-item-name=\"DELEGATE\"", list);
        }

        [Fact]
        public void AUsersSignatureIsSavedAndASigningIsShownInTheLog()
        {
            LoginToExplorer();
            // Fields in order are name, company, title, e-mail, a flag, font, size, signature id,
            // initials text, initials id and user. The empty ids ask for new rows, and 000000
            // stands for the session's user. The images list holds the signature and the initials
            // as data URIs, followed by two bare base64 values.
            string body = "{\"strparam\":\"Ann Signer\u2660Acme\u2660Manager\u2660ann@example.org\u26600\u2660Arial\u266012\u2660\u2660AS\u2660\u2660000000\",\"images\":\"data:image/png;base64,AQID\u2660data:image/png;base64,BAUG\u2660AQID\u2660BAUG\"}";
            // The page method is called directly with the session's client, and .Result blocks
            // until the JSON answer arrives.
            string answer = http.PostAsync(site.Url + "Main.aspx/SaveSignaturetoDB", new StringContent(body, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;
            Assert.Matches("SG\\d{8}\u2660SG\\d{8}", Regex.Unescape(answer));
            // The drawn name goes to the WEB_SIGN row and the initials text to the WEB_INITIAL
            // row, both under the session's user.
            Assert.Equal("Ann Signer", Sql("SELECT NAME FROM SIGNATURE WHERE USERID = 'UR0001' AND USEDFOR = 'WEB_SIGN'"));
            Assert.Equal("AS", Sql("SELECT SIGN_TEXT FROM SIGNATURE WHERE USERID = 'UR0001' AND USEDFOR = 'WEB_INITIAL'"));

            // The signing is logged straight through the stored procedure, so the log page has a
            // row for FL00000001 to show.
            Sql("EXEC ADDSIGNATURELOG @USERID = 'UR0001', @FILEID = 'FL00000001', @CERTIFY = -1, @REASON = 'approved', @CRID = 'CR0001'");
            string log = Get("SignatureLog.aspx");
            // The FillData post-back fills the grid from the page just fetched. The file's name
            // and the signer's user name must appear in it.
            string shown = Post("SignatureLog.aspx", log, new Dictionary<string, string> { { "__EVENTARGUMENT", "FillData" } });
            Assert.Contains("offer.txt", shown);
            Assert.Contains("ADMIN", shown);
        }

        /// <summary>
        /// Builds the same request as the test above for a given user, name and pair of ids, and
        /// returns "SGxxxxxxxx♠SGxxxxxxxx" from the answer. A failed match's Value is "", so a
        /// refused save returns an empty string.
        /// </summary>
        string SaveSignature(string user, string name, string signId, string initialsId)
        {
            string body = "{\"strparam\":\"" + name + "\u2660Acme\u2660Clerk\u2660c@example.org\u26600\u2660Arial\u266012\u2660" + signId + "\u2660CL\u2660" + initialsId + "\u2660" + user + "\",\"images\":\"data:image/png;base64,AQID\u2660data:image/png;base64,BAUG\u2660AQID\u2660BAUG\"}";
            string answer = http.PostAsync(site.Url + "Main.aspx/SaveSignaturetoDB", new StringContent(body, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;
            return Regex.Match(Regex.Unescape(answer), "SG\\d{8}\u2660SG\\d{8}").Value;
        }

        [Fact]
        public void ASignatureSavedAgainWithItsIdsReplacesTheUsersSignature()
        {
            Login("CLERK");   // UR0002, saving his own (the pad sends 000000)
            Get("Main.aspx");
            // Empty ids create both rows. The returned pair splits on the separator into the
            // signature id and the initials id.
            string[] ids = SaveSignature("000000", "Carl Clerk", "", "").Split('\u2660');
            Assert.Equal(2, ids.Length);
            // Sending the ids back must update those same rows, so the answer repeats the pair
            // unchanged.
            Assert.Equal(ids[0] + "\u2660" + ids[1], SaveSignature("000000", "Carl C. Clerk", ids[0], ids[1]));
            // Two rows, not four, prove that the second save replaced rather than added. The name
            // check shows the signature row took the new name.
            Assert.Equal("2", Sql("SELECT COUNT(*) FROM SIGNATURE WHERE USERID = 'UR0002'").ToString());
            Assert.Equal("Carl C. Clerk", Sql("SELECT NAME FROM SIGNATURE WHERE SIGNID = '" + ids[0] + "'"));
        }

        [Fact]
        public void ADrawnJpegSignatureIsStoredAsAPngAndInitialsWithoutAnImageAreSavedToo()
        {
            // The new user copies UR0001's PASSWARD value, so Login can sign in with the same
            // password.
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, FULLNAME, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR0031', 'DANA', PASSWARD, 'Dana Drawn', '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Login("DANA");   // UR0031, saving her own (the pad sends 000000)
            Get("Main.aspx");
            string jpeg = "data:image/jpeg;base64,/9j/4AAQSkZJRgABAQEASABIAAD/2wBDAP//////////////////////////////////////////////////////////////////////////////////////wgALCAABAAEBAREA/8QAFBABAAAAAAAAAAAAAAAAAAAAAP/aAAgBAQABPxA=";
            // The signature image is a JPEG data URI and the initials image is left empty.
            string body = "{\"strparam\":\"Dana Drawn\u2660Acme\u2660Clerk\u2660d@example.org\u26600\u2660Arial\u266012\u2660\u2660DD\u2660\u2660000000\",\"images\":\"" + jpeg + "\u2660\u2660AQID\u2660BAUG\"}";
            string answer = http.PostAsync(site.Url + "Main.aspx/SaveSignaturetoDB", new StringContent(body, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;
            Assert.Matches("SG\\d{8}\u2660SG\\d{8}", Regex.Unescape(answer));
            byte[] png = (byte[])Sql("SELECT IMAGEFILE FROM SIGNATURE WHERE USERID = 'UR0031' AND USEDFOR = 'WEB_SIGN'");
            // BitConverter.ToString gives the first four bytes as dash-separated hex, and the
            // dashes are dropped before comparing.
            Assert.Equal("89504E47", System.BitConverter.ToString(png, 0, 4).Replace("-", ""));   // a PNG alone, not the JPEG with a PNG after it
            // With a drawn image, SIGN_TEXT still holds the typed name.
            Assert.Equal("Dana Drawn", Sql("SELECT SIGN_TEXT FROM SIGNATURE WHERE USERID = 'UR0031' AND USEDFOR = 'WEB_SIGN'"));
            // The empty second image leaves the initials row with a NULL IMAGEFILE, read back as
            // DBNull, while the row itself is still written.
            Assert.Equal(System.DBNull.Value, Sql("SELECT IMAGEFILE FROM SIGNATURE WHERE USERID = 'UR0031' AND USEDFOR = 'WEB_INITIAL'"));
        }

        [Fact]
        public void ASignatureIsSavedForTheSessionsUserOrARequestsSenderAndNotForAnotherUserTheCallNames()
        {
            Login("CLERK");
            Get("Main.aspx");
            // CLERK's call naming ADMIN (UR0001) saves nothing
            Assert.Equal("", SaveSignature("UR0001", "G2 Forged", "", ""));
            Assert.Equal("0", Sql("SELECT COUNT(*) FROM SIGNATURE WHERE NAME = 'G2 Forged'").ToString());
            // the outside signer's save (SignRequest/WebForm1, the request's token last) is the sender's
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, DOCUMENT, FILEDELETEFLAG) VALUES ('FL09462045', 'g2terms.txt', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 1, 0x41, 'N')");
            // A sign request created by UR0001, whose recipient's subtoken is placed last in
            // strparam below, where a user id would otherwise go.
            Sql("EXEC SIGNREQUEST_CREATENEWSIGNREQUEST @TOKENID = 'G2TOKEN9462045', @USERID = 'UR0001', @REQPSWD = 0, @PASSWORD = NULL, @EXPIRY = 0, @EXPIRYDATE = NULL," +
                " @NOTIFY = '', @MESSAGE = '', @CREATEDDATE = NULL, @STATUS = 0, @RECIPIENT_SUBTOKENID = 'G2SUB9462045', @RECIPIENT_ORDER = '0'," +
                " @RECIPIENT_EMAIL = N'olga@example.org', @RECIPIENT_NAME = N'Olga Outside', @RECIPIENT_STATUS = '1', @FILEINFO_FILEID = 'FL09462045', @FILENAME_PATH = N'g2terms.txt'," +
                " @SIGNINFO_FIELDTYPE = N'Sign', @SIGNINFO_SIGNLOCATION = N'100,700', @SIGNINFO_SIGNSIZE = N'120,40', @SIGNINFO_SUBTOKENID = N'G2SUB9462045'," +
                " @SIGNINFO_FILEIDS = N'FL09462045', @SIGNINFO_PAGENUM = N'1'");
            string body = "{\"strparam\":\"G2 Outside\u2660Acme\u2660Clerk\u2660o@example.org\u26600\u2660Arial\u266012\u2660\u2660OO\u2660\u2660G2SUB9462045\",\"images\":\"data:image/png;base64,AQID\u2660data:image/png;base64,BAUG\u2660AQID\u2660BAUG\"}";
            // A client with a fresh cookie container has no session, so the save can only be tied
            // to a user through the subtoken.
            string answer = Client(new CookieContainer()).PostAsync(site.Url + "SignRequest/WebForm1.aspx/SaveSignaturetoDB", new StringContent(body, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;
            Assert.Matches("SG\\d{8}\u2660SG\\d{8}", Regex.Unescape(answer));
            // The signature belongs to the request's sender, not to a session user.
            Assert.Equal("UR0001", Sql("SELECT USERID FROM SIGNATURE WHERE NAME = 'G2 Outside' AND USEDFOR = 'WEB_SIGN'"));
        }

        [Fact]
        public void TheOwnerOfASignedDocumentMayUndoItsCheckOutWhenThePageSendsThePlaceholderUser()
        {
            // The document is owned by UR0002, CLERK's own user id.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, DOCUMENT, FILEDELETEFLAG) VALUES ('FL13000001', 'deed.pdf', 'FD00000001', GETDATE(), GETDATE(), 'UR0002', 1, 0x41, 'N')");
            var clerk = Session("CLERK");
            // The placeholder 000000 is sent as userid and stands for the session's user, here the
            // owner.
            string answer = clerk.PostAsync(site.Url + "Main.aspx/CheckRightsUndo_SignDoc", new StringContent("{\"FileID\":\"FL13000001\",\"userid\":\"000000\"}", Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;
            // An empty "d" is the answer that lets the owner go ahead.
            Assert.Equal("{\"d\":\"\"}", answer);
        }

        [Fact]
        public void AnUndoCheckOutOfASignedDocumentNamingAnotherUserIsRefused()
        {
            // Checked out by UR0001, so only that user's undo would be allowed.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, DOCUMENT, FILEDELETEFLAG, CHECKOUTFLG, CHECKOUTBY) VALUES ('FL09462046', 'g2deed.pdf', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 1, 0x41, 'N', 1, 'UR0001')");
            var clerk = Session("CLERK");
            // Posts JSON to a Main.aspx page method with CLERK's session and returns the raw
            // answer.
            string call(string method, string json) => clerk.PostAsync(site.Url + "Main.aspx/" + method, new StringContent(json, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;
            // CLERK names ADMIN (UR0001), who checked the document out and may undo it
            Assert.NotEqual("{\"d\":\"\"}", call("CheckRightsUndo_SignDoc", "{\"FileID\":\"FL09462046\",\"userid\":\"UR0001\"}"));
            Assert.DoesNotContain("SUCCESS", call("UndoCheckOutFile_SignDoc", "{\"FileID\":\"FL09462046\",\"FileName\":\"g2deed.pdf\",\"userid\":\"UR0001\",\"tknid\":\"-1\"}"));
            // The check-out stays with UR0001, so the refused undo changed nothing.
            Assert.Equal("UR0001", Sql("SELECT CHECKOUTBY FROM CONTAINER WHERE FILEID = 'FL09462046'"));
        }

        /// <summary>
        /// Counts grid rows by the cells bound to FILEFOLDERNAME, which are rendered once per row.
        /// </summary>
        static int Rows(string html) { return Regex.Matches(html, "data-field=\"FILEFOLDERNAME\"").Count; }

        [Fact]
        public void TheSignatureLogKeepsToItsDatesAndRefusesAFromDateAfterTheToDate()
        {
            LoginToExplorer();
            Sql("EXEC ADDSIGNATURELOG @USERID = 'UR0001', @FILEID = 'FL00000001', @CERTIFY = -1, @REASON = 'long ago', @CRID = 'CR0001'");
            // One row is pushed far into the past, so the date filter has something to leave out.
            Sql("UPDATE SIGNATURE_LOG SET SIGN_TIME = '2001-01-02 10:00' WHERE REASON = 'long ago'");
            Sql("EXEC ADDSIGNATURELOG @USERID = 'UR0001', @FILEID = 'FL00000001', @CERTIFY = -1, @REASON = 'today', @CRID = 'CR0001'");
            // Every other row is moved to now, so a today-only filter includes every row except
            // the backdated one.
            Sql("UPDATE SIGNATURE_LOG SET SIGN_TIME = GETDATE() WHERE REASON <> 'long ago'");   // other tests' rows too, also when they were signed before midnight
            // ISO dates, as the date inputs post them.
            string today = System.DateTime.Today.ToString("yyyy-MM-dd"), tomorrow = System.DateTime.Today.AddDays(1).ToString("yyyy-MM-dd");
            int all = Rows(Post("SignatureLog.aspx", Get("SignatureLog.aspx"), new Dictionary<string, string> { { "__EVENTARGUMENT", "FillData" } }));
            int onlyToday = Rows(Post("SignatureLog.aspx", Get("SignatureLog.aspx"), new Dictionary<string, string> { { "__EVENTARGUMENT", "FillData" }, { "chkDate", "chkDate" }, { "dtFromDate", today }, { "dtToDate", today } }));
            Assert.True(onlyToday >= 1);
            // Only the backdated row falls outside today. For example, 5 rows in all give 4 for
            // today.
            Assert.Equal(all - 1, onlyToday);
            string refused = Post("SignatureLog.aspx", Get("SignatureLog.aspx"), new Dictionary<string, string> { { "__EVENTARGUMENT", "FillData" }, { "chkDate", "chkDate" }, { "dtFromDate", tomorrow }, { "dtToDate", today } });
            Assert.Contains("The From date must not be later than the To date.", refused);
            // Either attribute order is accepted. The refused From date is set back to today.
            Assert.Matches("<input[^>]*value=\"" + today + "\"[^>]*name=\"dtFromDate\"|<input[^>]*name=\"dtFromDate\"[^>]*value=\"" + today + "\"", refused);   // set back to today
        }
    }
}
