/*
 * Posts the explorer's forms as the browser would and then checks the database or the markup
 * returned, with every test logged in by the constructor. Test data is seeded with Sql. The tests
 * that change UR0001's search settings (SAVESEARCH) or saved columns (FOLDERSETTING) restore them
 * in a finally block, so other tests sharing the "site" collection start from the same state.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The explorer's jobs as the browser posts them: a cabinet's default profile chosen on
    /// NewCabinet's Profiles tab, the search box finding a file by an index value, a new version's answer and the
    /// versions' status images.</summary>
    [Collection("site")]
    public class PagesExplorerTests : SitePage
    {
        public PagesExplorerTests(SiteFixture site) : base(site)
        {
            Login();
        }

        /// <summary>
        /// Creates a profile, opens the Profiles tab of NewCabinet and finishes the wizard with the
        /// profile ticked and chosen as the default.
        /// </summary>
        [Fact]
        public void ACabinetKeepsTheDefaultProfileChosenOnItsProfilesTab()
        {
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF0371', 'Ledger', 'Ledgers')");
            string form = Get("NewCabinet.aspx");
            // The Profile post switches to the Profiles tab. The form it returns is the one that
            // holds the CHKADD and rbDefault inputs scraped next.
            form = Post("NewCabinet.aspx", form, new Dictionary<string, string> { { "__EVENTARGUMENT", "Profile" } });
            // the ticked profiles (CHKADD) and the default's radio button (rbDefault) of the Ledger row go back with Finish
            var values = new Dictionary<string, string> { { "txtCabName", "Books37" }, { "txtCabDesc", "" }, { "cabinetIcon", "1" },
                { "blnAuditSettingCheck", "0" }, { "blnEmailAlertSettingCheck", "0" }, { "cbAlertFrequency", "Daily" }, { "__EVENTARGUMENT", "Finish" } };
            // Each CHKADD checkbox found is posted as ticked, with its own name as its value.
            foreach (Match m in Regex.Matches(form, "name=\"([^\"]*CHKADD)\"")) values[m.Groups[1].Value] = m.Groups[1].Value;
            // Singleline lets .*? cross line breaks from the PF0371 row's data-key to the first
            // radio input after it, capturing that input's name and value. A radio group posts one
            // value under its shared name.
            Match radio = Regex.Match(form, "data-key=\"PF0371\".*?type=\"radio\"[^>]*name=\"([^\"]*)\"[^>]*value=\"([^\"]*)\"", RegexOptions.Singleline);
            values[radio.Groups[1].Value] = radio.Groups[2].Value;
            Post("NewCabinet.aspx", form, values);
            // PROFID proves that the radio choice, and not only the ticked boxes, reached
            // FOLDERSTRUCTURE.
            Assert.Equal("PF0371", Sql("SELECT PROFID FROM FOLDERSTRUCTURE WHERE FOLDERNAME = 'Books37'"));
        }

        /// <summary>
        /// An index value stored for FL00000001 must be found through Main.aspx's search box once
        /// UR0001's search options include index values.
        /// </summary>
        [Fact]
        public void TheSearchBoxFindsAFileByAnIndexValue()
        {
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR0371', 'Invoice no', 'TEXT')");
            Sql("INSERT INTO FILEPROPERTIES (FILEID, PROPERTYID, PROPERTYVALUE) VALUES ('FL00000001', 'PR0371', 'INV-37-0042')");
            Sql("UPDATE SAVESEARCH SET SPROFILE = '1' WHERE SSNO = 'UR0001'");   // Search options: index values
            // The finally block puts SPROFILE back to '0' even when the search or the assertion
            // fails.
            try
            {
                string main = Get("Main.aspx");
                // The argument is "LoadSearch" followed by the search box's id. The box's value is
                // the seeded index value, and a match shows up as the row of offer.txt.
                string found = Post("Main.aspx", main, new Dictionary<string, string> {
                    { "__EVENTARGUMENT", "LoadSearchbtnSearchMain_new1" }, { "btnSearchMain_new1", "INV-37-0042" } });
                Assert.Matches("<td[^>]*>offer.txt</td>", found);
            }
            finally { Sql("UPDATE SAVESEARCH SET SPROFILE = '0' WHERE SSNO = 'UR0001'"); }
        }

        /// <summary>
        /// Uploads a one-version file, then posts a new version as multipart data with the page's
        /// view state, notes and file. The test checks the upload's JSON answer and the status
        /// image shown by VersionViewer.
        /// </summary>
        [Fact]
        public void ANewVersionStoredAnswersItsPopupAndTheVersionsShowTheirStatus()
        {
            var upload = new MultipartFormDataContent();
            upload.Add(new ByteArrayContent(Encoding.UTF8.GetBytes("v1")), "file", "ledger37.txt");
            // UploadFile.aspx answers with the new file's id as text. Trimming removes whitespace
            // around it before the id is put into URLs.
            string id = http.PostAsync(site.Url + "UploadFile.aspx?FolderID=FD00000001", upload).Result.Content.ReadAsStringAsync().Result.Trim();
            string url = "ImportNewVersion.aspx?FID=" + id + "&FName=ledger37.txt";
            string form = Get(url);
            var post = new MultipartFormDataContent();
            // __VIEWSTATE is copied from the GET, so the multipart post is taken as a post-back of
            // the page that was served.
            post.Add(new StringContent(Field(form, "__VIEWSTATE")), "__VIEWSTATE");
            post.Add(new StringContent("v2"), "TxtCheckInVersionNotes");
            post.Add(new ByteArrayContent(Encoding.UTF8.GetBytes("v2")), "UCheckInFile", "ledger37.txt");
            // the upload's result goes to the page's FileUploadComplete, which refreshes the explorer and closes the popup
            Assert.Contains("\"uploaded\":[{\"isValid\":true", http.PostAsync(site.Url + url, post).Result.Content.ReadAsStringAsync().Result);
            // VersionViewer shows version status as images under images/Flags, and the -1 image
            // must appear among this file's versions.
            Assert.Contains("images/Flags/-1.png", Get("VersionViewer.aspx?FID=" + id));
        }

        /// <summary>
        /// n.ToString("0000") pads to four digits, so the loop saves DC0001 through DC0011 with
        /// ORDERID 1 to 11 in folder FD99999999.
        /// </summary>
        [Fact]
        public void SearchOptionsListTheStandardColumnsTheUserHasNotSaved()
        {
            // saved: 11 of the 13 standard columns and every index; the two others are offered unassigned
            for (int n = 1; n <= 11; n++)
                Sql("INSERT INTO FOLDERSETTING (FOLDERID, PROPERTYID, ORDERID, USERID) VALUES ('FD99999999', 'DC" + n.ToString("0000") + "', " + n + ", 'UR0001')");
            // One insert-select saves every property whose id starts with PR at ORDERID 20, so no
            // index is left unsaved.
            Sql("INSERT INTO FOLDERSETTING (FOLDERID, PROPERTYID, ORDERID, USERID) SELECT 'FD99999999', PROPERTYID, 20, 'UR0001' FROM PROPERTIES WHERE PROPERTYID LIKE 'PR%'");
            // The finally block deletes every FD99999999 row for UR0001, including those inserted
            // before the try, so a failed assertion leaves no saved columns behind.
            try
            {
                string options = Get("Options.aspx");
                // Options must list both DC0011, one of the saved columns, and DC0013, one of the
                // two left unsaved.
                Assert.Contains("data-key=\"DC0011\"", options);
                Assert.Contains("data-key=\"DC0013\"", options);
            }
            finally { Sql("DELETE FROM FOLDERSETTING WHERE FOLDERID = 'FD99999999' AND USERID = 'UR0001'"); }
        }
    }
}
