/*
 * Tests for saved searches, grid columns that stay hidden after a post-back, per-file values in
 * Import > Files, the "Items already there" window, and a signature request's recipients. Each
 * test signs in itself, drives the pages by posting a page's HTML back with a few fields changed,
 * and checks the answer's markup or the database. SaveSearchFromMain is shared by two tests: it
 * runs Main's search and then saves it, so the two posts must come in that order. ProfiledCabinet
 * inserts its fixed rows only when they are missing. Sign, AddRecipient and Names together drive
 * and read the recipient grid.
 */
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Saved searches (Main's Save search and tree, Advanced search's Save search), grid columns kept hidden
    /// and made again in a post-back, Import > Files' own values per file, the "Items already there" window's OK, and the
    /// signature request's recipients (delete, up, down, a blank name).</summary>
    [Collection("site")]
    public class PagesSavedSearchesRecipientsTests : SitePage
    {
        /// <summary>
        /// The constructor does not sign in, so every test calls Login or LoginToExplorer before
        /// any page request.
        /// </summary>
        public PagesSavedSearchesRecipientsTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        /// <summary>
        /// Posts JSON to one of Main's page methods through the base's http client and returns the
        /// raw body, blocking on .Result; callers check for substrings such as "E" or "true" rather
        /// than parsing the JSON.
        /// </summary>
        string PageMethod(string name, string json) =>
            http.PostAsync(site.Url + "Main.aspx/" + name, new StringContent(json, System.Text.Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;

        /// <summary>Main's search for TEXT, saved under NAME (SaveSearch.aspx, as Main's Save search opens it); its number.</summary>
        string SaveSearchFromMain(string text, string name, bool showCriteria)
        {
            // Signing in first gives the search and the save the same signed-in session.
            string main = LoginToExplorer();
            // The save posted below carries no search text, so the search being saved is the one
            // this post runs from Main's search box.
            Post("Main.aspx", main, "__EVENTARGUMENT", "LoadSearchbtnSearchMain_new1", "btnSearchMain_new1", text);
            var save = new Dictionary<string, string> { { "txtSSName", name }, { "btnOk", "OK" } };
            // A checked box is posted with its own name as its value, as a browser does; when
            // showCriteria is false the field is left out.
            if (showCriteria) save["chkShowCriteria"] = "chkShowCriteria";
            // The save answers with the script that refreshes Main's saved-search tree, so finding
            // it shows the save went through.
            Assert.Contains("UpdatemainSearch('SearchTreeSS')", Post("SaveSearch.aspx", Get("SaveSearch.aspx"), save));
            // The name is placed straight into the SQL, so each test needs a name unique in
            // SAVESEARCH and free of quotes; the result is trimmed before use.
            return Sql("SELECT SSNO FROM SAVESEARCH WHERE SSNAME = '" + name + "'").ToString().Trim();
        }

        [Fact]
        public void ASearchSavedFromMainIsListedByItsNameInTheTreeAndRunsFromIt()
        {
            // Main's Save search button must carry the client handler that opens the save window.
            Assert.Contains("{\"id\":\"btnSaveSearchMain\",\"uid\":\"btnSaveSearchMain\",\"name\":\"\",\"kind\":\"ASPxButton\",\"events\":{\"Click\":\"function(s, e) { ShowSaveSearch(); }\"}", LoginToExplorer());
            string id = SaveSearchFromMain("offer", "Offers56", false);
            // Posting SearchTreeSS as the event argument rebuilds the saved-search tree.
            string tree = Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "SearchTreeSS");
            // The node's key is the search number followed by "#1", and its link calls
            // RefineOrExecute.
            Assert.Matches("<li data-key=\"" + id + "#1\"><a href=\"#\" onclick=\"[^\"]*RefineOrExecute[^\"]*\">Offers56</a>", tree);
            // the node's click: RefineOrExecute says run it ("E"), ExecuteSearch runs it, Main lists the result
            Assert.Contains("\"E\"", PageMethod("RefineOrExecute", "{\"SID\":\"" + id + "\"}"));
            // ExecuteSearch answers true when it has run the saved search.
            Assert.Contains("true", PageMethod("ExecuteSearch", "{\"SID\":\"" + id + "\"}"));
            // LoadSearch lists the last results in Main's grid; offer.txt must already be in the
            // test vault.
            Assert.Matches("<td[^>]*>offer.txt</td>", Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "LoadSearch"));
        }

        [Fact]
        public void AdvancedSearchOffersSaveSearchForASavedSearchAloneAndSavesItsChangedCriteria()
        {
            // Saved with "show criteria" on, so Advanced search can open it.
            string id = SaveSearchFromMain("offer", "Offers56b", true);
            // Without an SID, Advanced search renders no Save search button.
            Assert.DoesNotContain("name=\"btnSaveSearch\"", Get("AdvancedSearch.aspx"));
            string url = "AdvancedSearch.aspx?SID=" + id, form = Get(url);
            Assert.Contains("name=\"btnSaveSearch\"", form);
            // The search text is changed to offer.txt before saving, so the check below shows the
            // new text was written.
            Assert.Contains("UpdatemainSearch('SearchTreeSS')", Post(url, form, "txtAdvSearch", "offer.txt", "btnSaveSearch", "Save search"));
            Assert.Equal("offer.txt", Sql("SELECT SEARCHTEXT FROM SAVESEARCH WHERE SSNO = '" + id + "'"));
        }

        [Fact]
        public void AnotherUsersSavedSearchIsNeitherShownNorRenamedOnSaveSearch()
        {
            // Both users copy the administrator's password so Login can sign them in by name.
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3321', 'G3SSA', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3322', 'G3SSB', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            // The saved search belongs to the second user (UR3322) and has SECURITY '1'.
            Sql("INSERT INTO SAVESEARCH (SSNO, SSNAME, SOWNER, SECURITY, TYPEOFSEARCH, SHOWCRITERIA, SEARCHTEXT) VALUES ('SS3321', 'G3 Invoices of Bob', 'UR3322', '1', '0', 'Y', 'invoice')");
            Login("G3SSA");
            // The SID ends in E after the search number.
            const string page = "SaveSearch.aspx?SID=SS3321E";
            string form = Get(page);
            // The other user's search name must not be put into the form.
            Assert.DoesNotContain("G3 Invoices of Bob", form);
            // The rename also posts rdgSavesearch 0; neither the name nor SECURITY may change.
            Post(page, form, "txtSSName", "G3 Renamed", "rdgSavesearch", "0", "btnOk", "OK");
            Assert.Equal("G3 Invoices of Bob", Sql("SELECT SSNAME FROM SAVESEARCH WHERE SSNO = 'SS3321'"));
            Assert.Equal("1", Sql("SELECT SECURITY FROM SAVESEARCH WHERE SSNO = 'SS3321'"));
        }

        [Fact]
        public void AnotherUsersSavedSearchIsNeitherShownNorChangedOnSearch()
        {
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3333', 'G3SRA', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3334', 'G3SRB', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            // The search belongs to UR3334, not to the user who signs in.
            Sql("INSERT INTO SAVESEARCH (SSNO, SSNAME, SOWNER, SECURITY, TYPEOFSEARCH, SHOWCRITERIA, SFNAME, SCONT, SPROFILE, SEARCHTEXT) VALUES ('SS3331', 'G3 Bob words', 'UR3334', '1', '0', 'Y', 'Y', 'N', '0', 'g3 bob words')");
            Login("G3SRA");
            const string page = "Search.aspx?SID=SS3331";
            string form = Get(page);
            Assert.DoesNotContain("g3 bob words", form);
            // hdnfld carries the changed search text that Save would store.
            Post(page, form, "hdnfld", "g3 alice words", "btnRefineSave", "Save");
            Assert.Equal("g3 bob words", Sql("SELECT SEARCHTEXT FROM SAVESEARCH WHERE SSNO = 'SS3331'"));
        }

        [Fact]
        public void AnotherUsersSavedSearchIsNeitherShownNorChangedOnAdvancedSearch()
        {
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3336', 'G3ASA', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3337', 'G3ASB', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            // TYPEOFSEARCH '1' marks it as an advanced search, unlike the '0' used in the
            // free-search test.
            Sql("INSERT INTO SAVESEARCH (SSNO, SSNAME, SOWNER, SECURITY, TYPEOFSEARCH, SHOWCRITERIA, SFNAME, SCONT, SPROFILE, SEARCHTEXT) VALUES ('SS3336', 'G3 Bob advanced', 'UR3337', '1', '1', 'Y', 'Y', 'N', '0', 'g3 bob words')");
            Login("G3ASA");
            const string page = "AdvancedSearch.aspx?SID=SS3336";
            string form = Get(page);
            Assert.DoesNotContain("g3 bob words", form);
            // The changed text must not replace the owner's SEARCHTEXT.
            Post(page, form, "txtAdvSearch", "g3 alice words", "btnSaveSearch", "Save search");
            Assert.Equal("g3 bob words", Sql("SELECT SEARCHTEXT FROM SAVESEARCH WHERE SSNO = 'SS3336'"));
        }

        [Fact]
        public void AHiddenColumnStaysHiddenAfterAPostBack()
        {
            LoginToExplorer();
            string users = Get("Users_Groups.aspx");
            // The hidden USERTYPE column is still rendered, with display:none.
            Assert.Contains("<td data-field=\"USERTYPE\" style=\"display:none;\">", users);
            // Selecting row 0 of gvAllUsers causes a post-back that rebuilds the grid; the column
            // must be hidden again afterwards.
            string again = Post("Users_Groups.aspx", users, "__EVENTTARGET", "gvAllUsers", "__EVENTARGUMENT", "SELECT|0");
            Assert.Contains("<td data-field=\"USERTYPE\" style=\"display:none;\">", again);
        }

        [Fact]
        public void AFolderClickedAfterALinksListAndAReloadIsListed()
        {
            // First the links-list node is listed, then Main is fetched fresh (the reload) and a
            // folder is clicked in the tree.
            Post("Main.aspx", LoginToExplorer(), "__EVENTARGUMENT", "FillGrid##", "TreeMain", "MWSL-SL|MWSL|MW");
            string listed = Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##", "TreeMain", "FD00000001|0");

            // Checked as text because the page returns the failure in its HTML rather than as an
            // exception.
            Assert.DoesNotContain("Object reference not set", listed);
            Assert.Matches("<td[^>]*>offer.txt</td>", listed);
        }

        /// <summary>
        /// The sign request page for document FL00000001 in mode N, used by all recipient tests.
        /// </summary>
        const string Sign = "CreateSignRequest.aspx?LOC=FL00000001&MODE=N";
        /// <summary>
        /// Every call posts the same form, yet rows added earlier come back, so the recipient rows
        /// must be kept outside the posted form.
        /// </summary>
        string AddRecipient(string form, string name, string email) =>
            Post(Sign, form, "__EVENTTARGET", "GRDRecep", "__EVENTARGUMENT", "INSERTROW|RecptName=" + name + "&RecptEmail=" + email);
        /// <summary>
        /// Returns the recipient names in row order, joined by commas; an empty string when the
        /// grid has no rows.
        /// </summary>
        static string Names(string html) => string.Join(",", Regex.Matches(html, "<td data-field=\"RecptName\">([^<]*)</td>").Cast<Match>().Select(m => m.Groups[1].Value));

        [Fact]
        public void RecipientsAreMovedUpAndDownAndDeleted()
        {
            LoginToExplorer();
            string form = Get(Sign);
            Assert.Contains("\"Click\":\"function(){var i=GRDRecep.GetFocusedRowIndex();if(i\\u003e0)GRDRecep.PerformCallback(\\u0027UPROW#\\u0027+i);}\"", form);
            AddRecipient(form, "Ann", "ann@example.org"); AddRecipient(form, "Bob", "bob@example.org");
            Assert.Equal("Ann,Bob,Cy", Names(AddRecipient(form, "Cy", "cy@example.org")));
            // UPROW#2 moves Cy from index 2 to 1: Ann,Bob,Cy becomes Ann,Cy,Bob; then DOWNROW#0
            // moves Ann down to give Cy,Ann,Bob, and DELETEROW|1 removes Ann.
            Assert.Equal("Ann,Cy,Bob", Names(Post(Sign, form, "__EVENTTARGET", "GRDRecep", "__EVENTARGUMENT", "UPROW#2")));
            Assert.Equal("Cy,Ann,Bob", Names(Post(Sign, form, "__EVENTTARGET", "GRDRecep", "__EVENTARGUMENT", "DOWNROW#0")));
            Assert.Equal("Cy,Bob", Names(Post(Sign, form, "__EVENTTARGET", "GRDRecep", "__EVENTARGUMENT", "DELETEROW|1")));
        }

        [Fact]
        public void ASignerWithABlankNameIsRefused()
        {
            LoginToExplorer();
            string refused = AddRecipient(Get(Sign), "", "sam@example.org");
            // The apostrophe arrives HTML-encoded as &#39;.
            Assert.Contains("Value can&#39;t be blank.", refused);
            Assert.DoesNotContain("<td data-field=\"RecptEmail\">sam@example.org</td>", refused);
        }

        [Fact]
        public void ASignerWhoseAddressHasADotAndASubdomainIsTaken()
        {
            LoginToExplorer();
            // A dotted local part and a subdomain must both pass the page's e-mail check.
            string added = AddRecipient(Get(Sign), "Ann", "ann.lee@mail.example.org");
            Assert.DoesNotContain("Invalid Email-ID.", added);
            Assert.Contains("<td data-field=\"RecptEmail\">ann.lee@mail.example.org</td>", added);
        }

        /// <summary>A cabinet of its own whose documents take a profile (Import > Files needs one).</summary>
        void ProfiledCabinet()
        {
            // The COUNT guard stops a second insert of the fixed ids when several tests call this
            // against the same database.
            if (Sql("SELECT COUNT(*) FROM PROFILE WHERE PROFILEID = 'PF0561'").ToString() == "0")
                foreach (string sql in new[] {
                    "INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF0561', 'Brief', 'Briefs')",
                    "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYDESC) VALUES ('PR0561', 'Matter', 'Text', 'Matter')",
                    "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, REQUIREDFIELD, SEQUENCE) VALUES ('PF0561', 'PR0561', 1, 0, 1)",
                    "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERDESC, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG, PROFID) VALUES ('FD00000561', 'Briefs', 'Briefs', '0', GETDATE(), GETDATE(), 'UR0001', 1, 1, 'N', 'PF0561')" })
                    Sql(sql);
        }

        /// <summary>A text box's value (the editor writes it before its name).</summary>
        static string Box(string html, string name) => System.Net.WebUtility.HtmlDecode(Regex.Match(html, "value=\"([^\"]*)\" name=\"" + name + "\"").Groups[1].Value);

        [Fact]
        public void TwoImportedFilesKeepTheirOwnValues()
        {
            ProfiledCabinet();
            LoginToExplorer();
            const string url = "ImportFileEx.aspx?FDID=FD00000561";
            // Both uploads are sent in one AttachFiles argument, with ♠ between the values
            // FileUpload.ashx returned.
            string page = Post(url, Get(url), "__EVENTARGUMENT", "AttachFiles##" + Upload("FileUpload.ashx", "first56.txt", "one") + "♠" + Upload("FileUpload.ashx", "second56.txt", "two"));
            // a file row clicked: the browser posts the row it focused with SelectFile
            string select(string html, int row, string description) => Post(url, html, new Dictionary<string, string> { { "__EVENTARGUMENT", "SelectFile" },
                { "GrdAttachments$FocusedRow", row.ToString() }, { "TxtFileName", Box(html, "TxtFileName") }, { "TxtDescription", description } });
            // Focuses row 0 with no description, so that the next post has a row to leave.
            page = select(page, 0, "");
            // The description posted is stored for the row being left (row 0) while row 1 becomes
            // focused, so the name box then shows second56.txt.
            page = select(page, 1, "the first");
            Assert.Equal("second56.txt", Box(page, "TxtFileName"));
            // "the second" is stored for row 1, and returning to row 0 brings back that row's own
            // "the first".
            page = select(page, 0, "the second");
            Assert.Equal("the first", Box(page, "TxtDescription"));
            // ValidateProfileProperties saves both files, each with the description it kept.
            Post(url, page, "__EVENTARGUMENT", "ValidateProfileProperties", "TxtFileName", Box(page, "TxtFileName"), "TxtDescription", "the first");
            Assert.Equal("the first", Sql("SELECT FILEDESC FROM CONTAINER WHERE FILENAME = 'first56.txt'"));
            Assert.Equal("the second", Sql("SELECT FILEDESC FROM CONTAINER WHERE FILENAME = 'second56.txt'"));
        }

        [Fact]
        public void TheItemsAlreadyTheresOkClosesTheWindow()
        {
            LoginToExplorer();
            const string url = "ImportFileEx.aspx?FDID=FD00000001";
            // Each import uploads the same file name into the same folder and then validates, so a
            // second call finds the name already there.
            string import(string text) => Post(url, Post(url, Get(url), "__EVENTARGUMENT", "AttachFiles##" + Upload("FileUpload.ashx", "agenda56.txt", text)), "__EVENTARGUMENT", "ValidateProfileProperties");
            import("first agenda");
            // For a name already in the folder, the import answers with OnCloseClick('true')
            // rather than saving a new document.
            Assert.Contains("OnCloseClick('true');", import("second agenda"));
            const string list = "unprocessedlist.aspx?DEST=FD00000001&OPERATION=UPLOAD";
            string window = Get(list);
            // OK asks the page to close (ShowErrorList(false)): the page has it, and it closes the explorer's window
            Assert.Contains("ShowErrorList(false);", Post(list, window, "__EVENTARGUMENT", "Performoverwrite"));
            // With failed false, ShowErrorList hides parent.OverwriteWndow; with true it opens the
            // error list instead.
            Assert.Contains("function ShowErrorList(failed) { if (failed) window.location = 'unprocessedlist.aspx?DEST=ERROR&OPERATION=ERROR'; else parent.OverwriteWndow.Hide(); }", window);
            Assert.Contains("RefreshGrid();", window);
        }
    }
}
