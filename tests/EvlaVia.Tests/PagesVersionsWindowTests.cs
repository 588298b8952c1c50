/*
 * Imports the same file name twice through ImportFileEx, then resolves the clash in the
 * unprocessed list by overwriting with a version note. It then checks VersionViewer's rows, the
 * note VersionNote shows, and the deletion of the kept version. Rows are read from each tr's
 * data-key, so the test depends on that markup.
 */
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The Versions window (VersionViewer, GETALL 7) lists a document's current and kept versions, shows a
    /// version's note (VersionNote) and deletes a kept version.</summary>
    [Collection("site")]
    public class PagesVersionsWindowTests : SitePage
    {
        public PagesVersionsWindowTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void TheVersionsWindowListsTheCurrentAndTheKeptVersionsAndDeletesAKeptOne()
        {
            LoginToExplorer();
            const string url = "ImportFileEx.aspx?FDID=FD00000001", list = "unprocessedlist.aspx?DEST=FD00000001&OPERATION=UPLOAD";
            // Each import uploads the text, attaches the upload to the import page, and posts
            // ValidateProfileProperties on the page that comes back.
            void import(string text) => Post(url, Post(url, Get(url), "__EVENTARGUMENT", "AttachFiles##" + Upload("FileUpload.ashx", "lease66.txt", text)), "__EVENTARGUMENT", "ValidateProfileProperties");
            import("first lease");
            import("second lease");
            string window = Get(list);
            // Control names carry prefixes, so each field is found by the end of its name.
            string field(string name) => Regex.Match(window, "name=\"([^\"]*" + name + ")\"").Groups[1].Value;
            // Ticking chkTick (sent with its own name as value) and choosing version option 0 with
            // a note resolves the second import as an overwrite.
            Post(list, window, "__EVENTARGUMENT", "Performoverwrite", field("chkTick"), field("chkTick"), field("rdVersionTick"), "0", field("txtVerNotes"), "Signed 66");
            string id = Sql("SELECT FILEID FROM CONTAINER WHERE FILENAME = 'lease66.txt'").ToString();

            string page = "VersionViewer.aspx?FID=" + id, viewer = Get(page);
            string[] rows(string html) => Regex.Matches(html, "<tr data-key=\"([^\"]+)\"").Cast<Match>().Select(m => m.Groups[1].Value).ToArray();
            // The current version keeps the file id, and the kept one is that id followed by
            // 00001.
            Assert.Equal(new[] { id, id + "00001" }, rows(viewer));
            // the current version's note is the one typed in "Items already there"
            Assert.Contains("Signed 66</textarea>", Get("VersionNote.aspx?FID=" + id + "&Mode=U"));
            // DeleteVersion on the kept id leaves only the current version's row.
            Assert.Equal(new[] { id }, rows(Post(page, viewer, "__EVENTARGUMENT", "DeleteVersion#" + id + "00001##1")));
        }
    }
}
