using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A favourite document's row gives the explorer's script its file (Download, the
    /// row menu); a click on a column header of the file list sorts it by Main's rules, a second click the other way.</summary>
    [Collection("site")]
    public class MainFileListTests : SitePage
    {
        public MainFileListTests(SiteFixture site) : base(site, redirect: false, hidden: true, decode: true) { Login(); }

        static string File(string id, string name, string folder, string modified, int size) =>
            "INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('" + id + "', '" + name + "', '', '" + folder + "', '" + modified + "', '" + modified + "', 'UR0001', " + size + ", 1, 1, 0x6661766F757269746521, 'N')";

        [Fact]
        public void AFavouriteDocumentIsDownloadedFromItsList()
        {
            Sql(File("FL00001020", "fav1020.txt", "FD00000001", "2024-01-01", 10));
            string main = Get("Main.aspx");
            Post("Main.aspx", main, "__EVENTARGUMENT", "ADDTOFAV##FL00001020", "TreeMain", "FD00000001|0");   // the row menu's Add to favourites
            string list = Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##", "TreeMain", "MWFL|MWFV|MW");
            // the list draws no ID column: the script's Download and row menu take the focused row's key
            string row = Regex.Match(list, "<tr[^>]*data-key=\"([^\"]*)\"[^>]*>\\s*<td data-field=\"NAME\"[^>]*>fav1020.txt<").Groups[1].Value;
            Assert.Contains("function mnuRowID() { var r = mnuRow(); return r ? r.getAttribute('data-key') : ''; }", Get("js/MainMenus.js"));
            Assert.Equal("favourite!", Get("DownloadFile.aspx?FLID=" + row + "&EVENT=3"));
        }

        [Fact]
        public void AHeaderClickSortsTheFolderByMainsRulesAndAgainTheOtherWay()
        {
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERDESC, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00001030', 'Sorted1030', '', '0', '2024-01-01', '2024-01-01', 'UR0001', 1, 1, 'N')");
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERDESC, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00001031', 'zeta', '', 'FD00001030', '2020-01-01', '2020-01-01', 'UR0001', 1, 0, 'N')");
            Sql(File("FL00001031", "beta.txt", "FD00001030", "2025-01-01", 3000));
            Sql(File("FL00001032", "alpha.txt", "FD00001030", "2023-01-01", 20000));
            Sql(File("FL00001033", "Gamma.txt", "FD00001030", "2021-01-01", 150000));
            string page = Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##", "TreeMain", "FD00001030|0");
            string[] Names(string html) => Regex.Matches(html, "<td data-field=\"NAME\"[^>]*>([^<]*)<").Cast<Match>().Select(m => m.Groups[1].Value).ToArray();
            string Click(string caption)   // the header's place among the grid's header cells, as its click posts it
            {
                var heads = Regex.Matches(Regex.Match(page, "<div id=\"GrdMain\"[\\s\\S]*?</tr>").Value, "<th[^>]*>([^<]*)</th>").Cast<Match>().Select(m => m.Groups[1].Value.TrimEnd('\u25B2', '\u25BC', ' ')).ToList();
                Assert.Contains("'SORT|' + h.cellIndex", page);
                return page = Post("Main.aspx", page, "__EVENTTARGET", "GrdMain", "__EVENTARGUMENT", "SORT|" + heads.IndexOf(caption), "TreeMain", "FD00001030|0");
            }
            Assert.Equal(new[] { "zeta", "alpha.txt", "beta.txt", "Gamma.txt" }, Names(Click("Filename")));   // folders first
            Assert.Equal(new[] { "zeta", "Gamma.txt", "beta.txt", "alpha.txt" }, Names(Click("Filename")));
            Assert.Equal(new[] { "zeta", "Gamma.txt", "alpha.txt", "beta.txt" }, Names(Click("Last Modified")));
            Assert.Equal(new[] { "zeta", "beta.txt", "alpha.txt", "Gamma.txt" }, Names(Click("Last Modified")));
            Assert.Equal(new[] { "zeta", "beta.txt", "alpha.txt", "Gamma.txt" }, Names(Click("File Size")));   // 3, 20, 146 KB: as numbers
            // the sort is kept when a row is clicked (its post-back)
            Assert.Equal(new[] { "zeta", "beta.txt", "alpha.txt", "Gamma.txt" }, Names(Post("Main.aspx", page, "__EVENTTARGET", "GrdMain", "__EVENTARGUMENT", "SELECT|2", "TreeMain", "FD00001030|0")));
        }
    }
}
