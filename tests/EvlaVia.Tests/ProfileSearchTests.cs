/*
 * Drives the profile search page as the administrator and checks the outcome in the explorer's
 * results grid or in the SAVESEARCH table. Every search posts the same fields: the word in the
 * first property cell, the blank "-1" status and profile PF-999. Because the base class is built
 * with hidden set, each post also sends back the page's hidden inputs. Results only appear after a
 * second post to Main.aspx with LoadSearch, and a named search is saved only after the refine
 * step, so the posts run in a fixed order.
 */
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Profile search finds files by a word of their description, posted as a browser posts the page
    /// (its Doc. Status list, a template control of the content grid, with its blank entry "-1").</summary>
    [Collection("site")]
    public class ProfileSearchTests : SitePage
    {
        public ProfileSearchTests(SiteFixture site) : base(site, hidden: true) { }

        [Fact]
        public void ProfileSearchFindsTheFilesByAWordOfTheirDescription()
        {
            // The folder and its two files belong to this test alone. Only deed80a.txt has
            // "harbour80a" in its description, so memo80a.txt is the file that must not be listed.
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00000801', 'Deeds 80a', '0', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000801', 'deed80a.txt', 'Deed of the harbour80a lot', 'FD00000801', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x64656564, 'N'), ('FL00000802', 'memo80a.txt', 'Memo', 'FD00000801', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x6D656D6F, 'N')");
            LoginToExplorer();
            Post("ProfileSearch.aspx", Get("ProfileSearch.aspx"), "cell0_1$txtContPropVal", "harbour80a", "cell3_1$cmbFlag", "-1", "cmbProfile", "PF-999", "btnsearch", "Search");
            // the explorer lists the search's results
            string results = Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "LoadSearch");
            Assert.Matches("<td[^>]*>deed80a.txt</td>", results);
            Assert.DoesNotMatch("<td[^>]*>memo80a.txt</td>", results);
        }

        [Fact]
        public void RefinedCriteriaAreTheOnesSaved()
        {
            LoginToExplorer();
            Post("ProfileSearch.aspx", Get("ProfileSearch.aspx"), "cell0_1$txtContPropVal", "harbour132", "cell3_1$cmbFlag", "-1", "cmbProfile", "PF-999", "btnsearch", "Search");
            // Refine search: the word changed, Save refined criteria, then Save search under a name
            const string refine = "ProfileSearch.aspx?SID=R";
            // The refine page gets a new word, quay132, so the final check can tell the refined
            // criteria from the first search's harbour132 in the saved row.
            Post(refine, Get(refine), "cell0_1$txtContPropVal", "quay132", "cell3_1$cmbFlag", "-1", "cmbProfile", "PF-999", "btnSaveRefinedCriteria", "Save refined criteria");
            Post("SaveSearch.aspx", Get("SaveSearch.aspx"), "txtSSName", "Quay132", "rdgSavesearch", "0", "btnOk", "OK");
            Assert.Equal("quay132", Sql("SELECT SEARCHTEXT FROM SAVESEARCH WHERE SSNAME = 'Quay132'"));
        }

        [Fact]
        public void AnotherUsersSavedSearchIsNeitherShownNorChangedOnProfileSearch()
        {
            // Both users copy UR0001's stored password, which lets Login sign in as G3PSA with the
            // default administrator password.
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3343', 'G3PSA', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3344', 'G3PSB', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Sql("INSERT INTO SAVESEARCH (SSNO, SSNAME, SOWNER, SECURITY, TYPEOFSEARCH, SHOWCRITERIA, SFNAME, SCONT, SPROFILE, SEARCHTEXT) VALUES ('SS3341', 'G3 Bob profile', 'UR3344', '1', '2', 'Y', 'Y', 'N', '0', 'g3 bob words')");
            Login("G3PSA");
            const string page = "ProfileSearch.aspx?SID=SS3341";
            string form = Get(page);
            Assert.DoesNotContain("g3 bob words", form);
            // The row must keep its owner's text even when another user posts Save refined
            // criteria against its SID.
            Post(page, form, "cell0_1$txtContPropVal", "g3 alice words", "cell3_1$cmbFlag", "-1", "cmbProfile", "PF-999", "btnSaveRefinedCriteria", "Save refined criteria");
            Assert.Equal("g3 bob words", Sql("SELECT SEARCHTEXT FROM SAVESEARCH WHERE SSNO = 'SS3341'"));
        }
    }
}
