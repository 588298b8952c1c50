/*
 * Drives the document pages over HTTP as a user who is no administrator. Each test first calls
 * AddClerk, which seeds the user BOOKKEEPER in group GR0007 once per database, and then opens that
 * user's own session with Session. These seeded rows are the state all the tests share. The group
 * has rights on cabinet Ledger (FD00000971), which holds a text file, a PDF and a PNG, and no
 * rights on cabinet Payroll (FD00000972), whose PDF must stay hidden. The tests check the explorer
 * listing, the cbViewer preview with what pdfblob.aspx then sends, the notes appended on
 * DocumentNotes.aspx, and QuickEmail.aspx queuing a row in EMAILALERTQUEUE.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A user who is no administrator in the explorer, then the document pages (preview, notes,
    /// quick e-mail) over HTTP.</summary>
    [Collection("site")]
    public class PagesDocumentsViewTests : SitePage
    {
        /// <summary>
        /// Nothing logs in here, unlike the other page tests: each test opens its own HttpClient
        /// for BOOKKEEPER after AddClerk has created him, and it HTML-decodes the first page it
        /// fetches before searching it.
        /// </summary>
        public PagesDocumentsViewTests(SiteFixture site) : base(site, decode: true) { }

        /// <summary>A web user in a group (no settings of his own, as a new user has), the group's rights on the
        /// cabinet "Ledger" (a file in it) and none on "Payroll".</summary>
        void AddClerk()
        {
            // The count check lets every test call AddClerk. The rows stay in the shared site
            // database, so only the first caller inserts them, and later callers find UR0007 and
            // return before reinserting rows with the same fixed ids.
            if (Sql("SELECT COUNT(*) FROM USERMASTER WHERE USERID = 'UR0007'").ToString() != "0") return;
            // The inserts run in order: the user copies UR0001's PASSWARD value, then come the
            // group and its membership, then the rights templates, the cabinets that point at them
            // and the files. In SE00000971, GR0001 gets twelve Y flags and GR0007 gets five Y
            // followed by seven N. SE00000972 lists GR0001 only, so Payroll and salaries.pdf give
            // GR0007 no row to match.
            foreach (string sql in new[] {
                "INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR0007', 'BOOKKEEPER', PASSWARD, 'N', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'",
                "INSERT INTO GROUPMASTER (GROUPID, GROUPNAME) VALUES ('GR0007', 'Bookkeepers')",
                "INSERT INTO USERGROUP (GROUPID, USERID) VALUES ('GR0007', 'UR0007')",
                "INSERT INTO SECURITYTEMPLATE (SECURITYID, USERID, URIGHTS) VALUES ('SE00000971', 'GR0001', 'YYYYYYYYYYYY')",
                "INSERT INTO SECURITYTEMPLATE (SECURITYID, USERID, URIGHTS) VALUES ('SE00000971', 'GR0007', 'YYYYYNNNNNNN')",
                "INSERT INTO SECURITYTEMPLATE (SECURITYID, USERID, URIGHTS) VALUES ('SE00000972', 'GR0001', 'YYYYYYYYYYYY')",
                "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG, SECURITYID) VALUES ('FD00000971', 'Ledger', '0', GETDATE(), GETDATE(), 'UR0001', 1, 1, 'N', 'SE00000971')",
                "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG, SECURITYID) VALUES ('FD00000972', 'Payroll', '0', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N', 'SE00000972')",
                "INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG, SECURITYID) VALUES ('FL00000971', 'journal.txt', 'Journal', 'FD00000971', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x68656C6C6F, 'N', 'SE00000971')",
                "INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG, SECURITYID, DOCUMENTTYPE) VALUES ('FL00000972', 'ledger.pdf', 'Ledger', 'FD00000971', GETDATE(), GETDATE(), 'UR0001', 9, 1, 1, 0x255044462D312E340A, 'N', 'SE00000971', '0')",
                "INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG, SECURITYID, DOCUMENTTYPE) VALUES ('FL00000973', 'salaries.pdf', 'Salaries', 'FD00000972', GETDATE(), GETDATE(), 'UR0001', 9, 1, 1, 0x255044462D312E340A, 'N', 'SE00000972', '0')",
                "INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG, SECURITYID, DOCUMENTTYPE) VALUES ('FL00000974', 'stamp.png', 'Stamp', 'FD00000971', GETDATE(), GETDATE(), 'UR0001', 60, 1, 1, 0x89504E470D0A1A0A0000000D4948445200000001000000010802000000907753DE0000000C4944415478DA63F8CFC0000003010100C9FE92EF0000000049454E44AE426082, 'N', 'SE00000971', '0')" })
                Sql(sql);
        }

        /// <summary>
        /// Lists the explorer root and then Ledger's contents for BOOKKEEPER. The cabinets that
        /// appear follow from which security templates name GR0007.
        /// </summary>
        [Fact]
        public void AUserWhoIsNoAdministratorReachesTheExplorerAndSeesOnlyWhatHisGroupMayList()
        {
            AddClerk();
            HttpClient http = Session("BOOKKEEPER");
            string main = WebUtility.HtmlDecode(http.GetStringAsync(site.Url + "Main.aspx").Result);
            // The tree's root node must be rendered. The text "Object reference not set" is the
            // message of a .NET NullReferenceException, so its absence shows that Main.aspx built
            // the page without that exception surfacing for a user who has no settings of his own.
            Assert.Contains("data-key=\"0\"", main);
            Assert.DoesNotContain("Object reference not set", main);
            // FillGrid_EXPLORERMODE## with TreeMain 0 fills the grid for the root. The regexes
            // require a table cell whose whole text is the cabinet name, so a name that appears
            // elsewhere in the page does not count.
            string root = Post(http, "Main.aspx", main, new Dictionary<string, string> { { "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##" }, { "TreeMain", "0" } });
            Assert.Matches("<td[^>]*>Ledger</td>", root);
            Assert.DoesNotMatch("<td[^>]*>Payroll</td>", root);
            // The node value posted for Ledger is its folder id joined to the root key with '|',
            // which gives "FD00000971|0". journal.txt is the row inserted into that folder.
            string ledger = Post(http, "Main.aspx", root, new Dictionary<string, string> { { "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##" }, { "TreeMain", "FD00000971|0" } });
            Assert.Matches("<td[^>]*>journal.txt</td>", ledger);
        }

        /// <summary>
        /// Previews three files one after another. pdfblob.aspx takes no file id and serves what
        /// the latest preview in this session left, so the order of the posts matters for each
        /// check.
        /// </summary>
        [Fact]
        public void ThePreviewPanelShowsAPdfOfTheExplorerAndPdfblobSendsItsContent()
        {
            AddClerk();
            HttpClient http = Session("BOOKKEEPER");
            string main = WebUtility.HtmlDecode(http.GetStringAsync(site.Url + "Main.aspx").Result);
            // Besides the file, each cbViewer post sends the current tree node, the app mode and
            // the panel size as JSON in xlsSize. All three previews below send the same extra
            // fields.
            string ledger = Post(http, "Main.aspx", main, new Dictionary<string, string> { { "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##" }, { "TreeMain", "FD00000971|0" } });
            // a click on the PDF's row: the viewer panel's callback with "<id>||<name>||<checked out by another>"
            string shown = Post(http, "Main.aspx", ledger, new Dictionary<string, string> { { "__EVENTTARGET", "cbViewer" }, { "__EVENTARGUMENT", "FL00000972||ledger.pdf||0" },
                { "TreeMain", "FD00000971|0" }, { "hdnAppMode", "Explorer" }, { "xlsSize", "{\"xlsHeight\":600,\"xlsWidth\":800}" } });
            // The callback's answer joins the file id and name with '♠'. Finding
            // "FL00000972♠ledger.pdf♠" shows that the viewer took up the PDF.
            Assert.Contains("FL00000972♠ledger.pdf♠", shown);
            // The request carries no query string, so the PDF pdfblob.aspx returns comes from the
            // preview just made. Its body is compared byte for byte as ASCII text.
            HttpResponseMessage pdf = http.GetAsync(site.Url + "pdfblob.aspx").Result;
            Assert.Equal("application/pdf", pdf.Content.Headers.ContentType.MediaType);
            Assert.Equal("%PDF-1.4\n", System.Text.Encoding.ASCII.GetString(pdf.Content.ReadAsByteArrayAsync().Result));
            // an image: the image viewer's page shows the document as pdfblob sends it
            string image = Post(http, "Main.aspx", shown, new Dictionary<string, string> { { "__EVENTTARGET", "cbViewer" }, { "__EVENTARGUMENT", "FL00000974||stamp.png||0" },
                { "TreeMain", "FD00000971|0" }, { "hdnAppMode", "Explorer" }, { "xlsSize", "{\"xlsHeight\":600,\"xlsWidth\":800}" } });
            // The image preview answers with an img tag whose src is a pdfblob.aspx URL, and the
            // captured group is requested exactly as written. If the markup changes and the regex
            // misses, Value is empty, the request goes to site.Url itself, and the test fails on
            // the next line.
            string page = Regex.Match(image, "<img alt=\"\" style=\"max-width:100%\" src=\"(pdfblob.aspx[^\"]*)\"").Groups[1].Value;
            Assert.Equal("image/png", http.GetAsync(site.Url + page).Result.Content.Headers.ContentType.MediaType);
            // a PDF of a cabinet his group holds no rights on is not shown, and nothing is left to send
            string none = Post(http, "Main.aspx", shown, new Dictionary<string, string> { { "__EVENTTARGET", "cbViewer" }, { "__EVENTARGUMENT", "FL00000973||salaries.pdf||0" },
                { "TreeMain", "FD00000972|0" }, { "hdnAppMode", "Explorer" }, { "xlsSize", "{\"xlsHeight\":600,\"xlsWidth\":800}" } });
            // Payroll's template has no row for GR0007, so this preview is refused. The id and
            // name marker is missing from the answer, and pdfblob.aspx no longer returns PDF
            // content, not even the ledger.pdf it sent earlier in this session.
            Assert.DoesNotContain("salaries.pdf♠", none);
            Assert.DoesNotContain("%PDF", http.GetStringAsync(site.Url + "pdfblob.aspx").Result);
        }

        /// <summary>
        /// Seeds one line of notes, then posts two things: an edited version of the existing text
        /// in TxtNotes and a new note in TxtNewNotes.
        /// </summary>
        [Fact]
        public void ANoteAddedToADocumentGoesOnTopOfItsNotesWhichAUserWithoutTheOverwriteRightCannotChange()
        {
            AddClerk();
            Sql("UPDATE CONTAINER SET NOTES = 'Opened in May' WHERE FILEID = 'FL00000971'");
            HttpClient http = Session("BOOKKEEPER");
            string page = WebUtility.HtmlDecode(http.GetStringAsync(site.Url + "DocumentNotes.aspx?FFID=FL00000971").Result);
            Assert.Contains("Opened in May", page);
            // the group may add versions (right 5) but not overwrite (right 7): the notes he posts back changed are not kept
            string saved = Post(http, "DocumentNotes.aspx?FFID=FL00000971", page, new Dictionary<string, string> { { "TxtNotes", "rewritten" }, { "TxtNewNotes", "Balanced in June" }, { "BtnSaved", "Save" } });
            // The stored column is checked as well as the page. The new note must be present, the
            // old text must still end the value (new notes go in front of it), and the edited
            // TxtNotes must have been dropped.
            string notes = Sql("SELECT NOTES FROM CONTAINER WHERE FILEID = 'FL00000971'").ToString();
            Assert.Contains("Balanced in June", notes);
            Assert.EndsWith("Opened in May", notes.Trim());
            Assert.DoesNotContain("rewritten", notes);
            Assert.Contains("Balanced in June", saved);
        }

        /// <summary>
        /// Existing notes made of two lines must keep their CR LF break after a note is added, and
        /// no carriage return may be doubled in the page that is returned.
        /// </summary>
        [Fact]
        public void TheLineBreaksOfADocumentsNotesStayAsTheyWereWhenANoteIsAdded()
        {
            AddClerk();
            // CHAR(13) + CHAR(10) is CR LF, so the seeded notes are two lines joined by a Windows
            // line break.
            Sql("UPDATE CONTAINER SET NOTES = 'Opened in May' + CHAR(13) + CHAR(10) + 'Closed in July' WHERE FILEID = 'FL00000971'");
            HttpClient http = Session("BOOKKEEPER");
            string page = WebUtility.HtmlDecode(http.GetStringAsync(site.Url + "DocumentNotes.aspx?FFID=FL00000971").Result);
            string saved = Post(http, "DocumentNotes.aspx?FFID=FL00000971", page, new Dictionary<string, string> { { "TxtNewNotes", "Balanced in June" }, { "BtnSaved", "Save" } });
            Assert.Contains("Opened in May\r\nClosed in July", saved);
            Assert.DoesNotContain("\r\r", saved);
        }

        /// <summary>
        /// Posts QuickEmail.aspx twice from the same form. With an empty To field the answer is the
        /// validation text. With a recipient, a PENDING row is queued in EMAILALERTQUEUE that is
        /// sent from the user's own address and attaches the file named by FFID.
        /// </summary>
        [Fact]
        public void AQuickEmailQueuesTheDocumentForTheAlertServiceAndIsRefusedWithoutARecipient()
        {
            AddClerk();
            // The sender comes from the user's row, so EMAIL and EMAILID both get the same
            // address. The final query then requires that address as EMAILFROM.
            Sql("UPDATE USERMASTER SET EMAIL = 'bookkeeper@example.test', EMAILID = 'bookkeeper@example.test' WHERE USERID = 'UR0007'");
            HttpClient http = Session("BOOKKEEPER");
            const string page = "QuickEmail.aspx?FFID=FL00000971&FILENAME=journal.txt&Path=";
            string form = WebUtility.HtmlDecode(http.GetStringAsync(site.Url + page).Result);
            Assert.Contains("journal.txt", form);
            var mail = new Dictionary<string, string> { { "__EVENTARGUMENT", "Send" }, { "txtToEmail", "" }, { "txtCC", "" }, { "txtBcc", "" }, { "txtSubject", "Journal" }, { "txtMessage", "The journal is attached." } };
            // The first post gets a copy of the dictionary, which leaves mail itself to be changed
            // and posted again. Only txtToEmail differs between the two posts.
            Assert.Contains("Please enter the recipient", Post(http, page, form, new Dictionary<string, string>(mail)));
            mail["txtToEmail"] = "auditor@example.test";
            Post(http, page, form, mail);
            // The row is found by recipient, subject, sender and status together, and its
            // ATTACHFILEID must equal the FFID in the page URL.
            Assert.Equal("FL00000971", Sql("SELECT ATTACHFILEID FROM EMAILALERTQUEUE WHERE EMAILTO = 'auditor@example.test' AND EMAILSUBJECT = 'Journal' AND EMAILFROM = 'bookkeeper@example.test' AND SENDSTATUS = 'PENDING'"));
        }
    }
}
