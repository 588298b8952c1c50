using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The explorer's jobs on documents and folders over HTTP: delete to the recycle bin, copy, cut
    /// and paste (Main's post-backs as its script sends them), a document's new owner (ChangeOwner.aspx) and a search
    /// saved (SaveSearch.aspx) into Main's saved-search tree.</summary>
    [Collection("site")]
    public class PagesFoldersDocumentsTests : SitePage
    {
        public PagesFoldersDocumentsTests(SiteFixture site) : base(site)
        {
            Login();
        }

        /// <summary>Main's post-back to TARGET ('' for the page) with ARGUMENT, as its script sends it.</summary>
        string Main(string target, string argument)
        {
            string main = http.GetStringAsync(site.Url + "Main.aspx").Result;
            return Post("Main.aspx", main, new Dictionary<string, string> { { "__EVENTTARGET", target }, { "__EVENTARGUMENT", argument } });
        }

        /// <summary>A cabinet NAME (id FD0000070N) holding the folder "Inner" (FD0000070N+1).</summary>
        void Cabinet(int n, string name)
        {
            string id = "FD" + n.ToString("00000000"), inner = "FD" + (n + 1).ToString("00000000");
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('" + id + "', '" + name + "', '0', GETDATE(), GETDATE(), 'UR0001', 1, 1, 'N')");
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('" + inner + "', 'Inner', '" + id + "', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
        }

        [Fact]
        public void ADeletedDocumentAndADeletedFolderGoToTheRecycleBin()
        {
            Cabinet(701, "Drafts");
            string doc = Upload("UploadFile.aspx?FolderID=FD00000702", "draft.txt", "draft");
            string kept = Upload("UploadFile.aspx?FolderID=FD00000702", "kept.txt", "kept");
            Assert.Matches("^FL\\d{8}$", doc);

            Main("", "DeleteFileFolderList##" + doc + "##true");
            Assert.Equal("Y|Y|UR0001", Sql("SELECT FILEDELETEFLAG + '|' + SELFDELETEFLAG + '|' + DELETEBY FROM CONTAINER WHERE FILEID = '" + doc + "'"));
            Assert.Equal("N", Sql("SELECT FILEDELETEFLAG FROM CONTAINER WHERE FILEID = '" + kept + "'"));
            // once in the bin it is gone from the folder: deleting it again is refused with the page's message
            Assert.Contains("The file or folder no longer exists.", Main("", "DeleteFileFolderList##" + doc + "##true"));

            // a cabinet that holds a folder is refused (ISDRAWER: the code deletes empty cabinets only); the folder: itself
            // listed in the bin, what it holds deleted with it; then the empty cabinet (DeleteDrawer removes its row)
            Assert.Contains("The cabinet is not empty", Main("", "DeleteFileFolderList##FD00000701##false"));
            Main("", "DeleteFileFolderList##FD00000702##false");
            Assert.Equal("Y|Y", Sql("SELECT FOLDERDELETEFLAG + '|' + SELFDELETEFLAG FROM FOLDERSTRUCTURE WHERE FOLDERID = 'FD00000702'"));
            Assert.Equal("Y|N", Sql("SELECT FILEDELETEFLAG + '|' + SELFDELETEFLAG FROM CONTAINER WHERE FILEID = '" + kept + "'"));
            Main("", "DeleteFileFolderList##FD00000701##false");
            Assert.Null(Sql("SELECT FOLDERDELETEFLAG FROM FOLDERSTRUCTURE WHERE FOLDERID = 'FD00000701'"));
            string main = http.GetStringAsync(site.Url + "Main.aspx").Result;
            string root = Post("Main.aspx", main, new Dictionary<string, string> { { "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##" }, { "TreeMain", "0" } });
            Assert.DoesNotMatch(">Drafts</a>", root);
        }

        [Fact]
        public void ADocumentSelectedInTheRecycleBinIsRestoredByTheToolbar()
        {
            Cabinet(731, "Binned");
            string doc = Upload("UploadFile.aspx?FolderID=FD00000732", "binned.txt", "binned");
            Main("", "DeleteFileFolderList##" + doc + "##true");
            // the row clicked in the bin (its own post-back), then the toolbar's Restore (the callback panel's parameter)
            string bin = http.GetStringAsync(site.Url + "RecycleBin.aspx").Result;
            var row = Regex.Match(Regex.Match(bin, "<tr[^>]*data-key=\"" + doc + "\"[^>]*>").Value, "__doPostBack\\((?:'|&#39;)([^'&]+)(?:'|&#39;),(?:'|&#39;)(SELECT\\|\\d+)");
            Assert.True(row.Success);
            string selected = Post("RecycleBin.aspx", bin, new Dictionary<string, string> { { "__EVENTTARGET", row.Groups[1].Value }, { "__EVENTARGUMENT", row.Groups[2].Value } });
            Assert.Equal("Y", Sql("SELECT FILEDELETEFLAG FROM CONTAINER WHERE FILEID = '" + doc + "'"));
            // the browser posts the grid's focused row with it (the client grid's field)
            string restored = Post("RecycleBin.aspx", selected, new Dictionary<string, string> { { "__EVENTTARGET", "callbackProfile" }, { "__EVENTARGUMENT", "Restore" },
                { row.Groups[1].Value + "$FocusedRow", row.Groups[2].Value.Substring(7) } });
            Assert.Equal("N", Sql("SELECT FILEDELETEFLAG FROM CONTAINER WHERE FILEID = '" + doc + "'"));
            Assert.DoesNotContain("data-key=\"" + doc + "\"", restored);
            Assert.Equal("UR0001", Sql("SELECT USERID FROM AUDITEVENT WHERE FILEID = '" + doc + "' AND EVENT = 16"));   // the audit trail's Restored
        }

        [Fact]
        public void ADocumentCopiedIntoItsOwnFolderIsKeptUnderAFreeNameAndOneCutMovesUnlessTheNameIsTaken()
        {
            Cabinet(711, "Letters");
            string doc = Upload("UploadFile.aspx?FolderID=FD00000711", "letter.txt", "dear");
            // copy into its own folder: both kept, the copy under the next free name, its content the same
            Main("TreeMain", "CutCopyFileFolderList##COPY##" + doc + "##FD00000711##x##FD00000711");
            Assert.Equal("dear", Encoding.UTF8.GetString((byte[])Sql("SELECT DOCUMENT FROM CONTAINER WHERE FOLDERID = 'FD00000711' AND FILENAME = 'letter (1).txt'")));
            // copy into another folder: the same name there
            Main("TreeMain", "CutCopyFileFolderList##COPY##" + doc + "##FD00000712##x##FD00000711");
            Assert.Equal(1, (int)Sql("SELECT COUNT(*) FROM CONTAINER WHERE FOLDERID = 'FD00000712' AND FILENAME = 'letter.txt' AND FILEDELETEFLAG = 'N'"));
            // cut into a folder holding the name: it stays where it is (the page asks what to do)
            Main("TreeMain", "CutCopyFileFolderList##CUT##" + doc + "##FD00000712##x##FD00000711");
            Assert.Equal("FD00000711", Sql("SELECT FOLDERID FROM CONTAINER WHERE FILEID = '" + doc + "'"));
            // the copy cut into the inner folder moves there
            string copy = (string)Sql("SELECT FILEID FROM CONTAINER WHERE FOLDERID = 'FD00000711' AND FILENAME = 'letter (1).txt'");
            Main("TreeMain", "CutCopyFileFolderList##CUT##" + copy + "##FD00000712##x##FD00000711");
            Assert.Equal("FD00000712", Sql("SELECT FOLDERID FROM CONTAINER WHERE FILEID = '" + copy + "'"));
        }

        [Fact]
        public void ADocumentGetsTheOwnerPickedInChangeOwner()
        {
            Cabinet(721, "Owned");
            string doc = Upload("UploadFile.aspx?FolderID=FD00000721", "owned.txt", "mine");
            string url = "ChangeOwner.aspx?FFID=" + doc + "&OWNERID=UR0001";
            string form = http.GetStringAsync(site.Url + url).Result;
            Assert.Contains("CLERK", form);
            string saved = Post(url, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SaveData##CLERK##UR0002" } });
            Assert.Contains("closeChangeOwner('','CLERK','UR0002')", saved);
            Assert.Equal("UR0002", Sql("SELECT OWNERID FROM CONTAINER WHERE FILEID = '" + doc + "'"));
        }

        [Fact]
        public void ASearchSavedUnderANameIsListedInMainsSavedSearches()
        {
            string search = http.GetStringAsync(site.Url + "Search.aspx").Result;
            Post("Search.aspx", search, new Dictionary<string, string> { { "txtFreeSearch", "offer" }, { "chkNameDesc", "chkNameDesc" }, { "btnFreeSearch", "Search" } });
            string form = http.GetStringAsync(site.Url + "SaveSearch.aspx").Result;
            Assert.Contains("UpdatemainSearch('SearchTreeSS')", Post("SaveSearch.aspx", form, new Dictionary<string, string> { { "txtSSName", "Offers" }, { "rdgSavesearch", "0" }, { "btnOk", "OK" } }));
            string ssno = (string)Sql("SELECT SSNO FROM SAVESEARCH WHERE SSNAME = 'Offers' AND SOWNER = 'UR0001'");
            Assert.Matches("^SS\\d{4}$", ssno);
            Assert.Equal("offer", Sql("SELECT SEARCHTEXT FROM SAVESEARCH WHERE SSNO = '" + ssno + "'"));
            Assert.Contains("data-key=\"" + ssno + "#", Main("", "SearchTreeSS"));
        }

        // a mail file with a lower-case extension is hashed on its message id, so the same message saved
        // twice with other bytes gives the same hash (the duplicate check compares it)
        [Fact]
        public void TwoCopiesOfAMailWithALowerCaseExtensionGetTheSameHash()
        {
            const string head = "Message-ID: <m1321@example.org>\r\nFrom: a@example.org\r\nTo: b@example.org\r\nSubject: Hello\r\n";
            string first = Upload("UploadFile.aspx?FolderID=FD00000001", "mail1321.eml", head + "Date: Mon, 1 Jun 2026 10:00:00 +0000\r\n\r\nHi"),
                second = Upload("UploadFile.aspx?FolderID=FD00000001", "copy1321.eml", head + "Date: Tue, 2 Jun 2026 10:00:00 +0000\r\n\r\nHi");
            Assert.Equal(1, (int)Sql("SELECT COUNT(DISTINCT HASHCODEB) FROM CONTAINER WHERE FILEID IN ('" + first + "', '" + second + "')"));
        }
    }
}
