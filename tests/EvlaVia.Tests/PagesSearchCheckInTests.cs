using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The search and document pages over HTTP: the free and the advanced search (Search.aspx,
    /// AdvancedSearch.aspx) and Main's search box listed in the explorer's grid; a document checked out and back through Main's page methods, checked in as a new version
    /// (ImportNewVersion.aspx) and downloaded, the new content and the kept version (DownloadFile.aspx) listed in
    /// VersionViewer.aspx.</summary>
    [Collection("site")]
    public class PagesSearchCheckInTests : SitePage
    {
        public PagesSearchCheckInTests(SiteFixture site) : base(site)
        {
            Login();
        }

        string PageMethod(string method, string json) =>
            http.PostAsync(site.Url + "Main.aspx/" + method, new StringContent(json, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;

        [Fact]
        public void SearchesByNameListTheFileInTheExplorerGrid()
        {
            // Main's search box, with the user's search options (first: the session holds no earlier results)
            string main = http.GetStringAsync(site.Url + "Main.aspx").Result;
            Assert.Matches("<td[^>]*>offer.txt</td>", Post("Main.aspx", main, new Dictionary<string, string> { { "__EVENTTARGET", "" },
                { "__EVENTARGUMENT", "LoadSearchbtnSearchMain_new1" }, { "btnSearchMain_new1", "offer" } }));

            string form = http.GetStringAsync(site.Url + "Search.aspx").Result;
            string answer = Post("Search.aspx", form, new Dictionary<string, string> { { "txtFreeSearch", "offer" }, { "chkNameDesc", "chkNameDesc" }, { "btnFreeSearch", "" } });
            Assert.Contains("UpdatemainSearch('FREESEARCH')", answer);
            main = http.GetStringAsync(site.Url + "Main.aspx").Result;
            string grid = Post("Main.aspx", main, new Dictionary<string, string> { { "__EVENTTARGET", "" }, { "__EVENTARGUMENT", "LoadSearch" } });
            Assert.Matches("<td[^>]*>offer.txt</td>", grid);

            // the advanced search by name: all words, latest versions, files and folders, the whole vault
            form = http.GetStringAsync(site.Url + "AdvancedSearch.aspx").Result;
            answer = Post("AdvancedSearch.aspx", form, new Dictionary<string, string> { { "HDNFFID", WebUtility.HtmlDecode(Regex.Match(form, "id=\"HDNFFID\" name=\"HDNFFID\" value=\"([^\"]*)\"").Groups[1].Value) }, { "rdgAdvSearch", "0" },
                { "rdgVersions", "0" }, { "cmbfilefolder", "0" }, { "txtAdvSearch", "offer" }, { "chkFlName", "chkFlName" }, { "btnSearch", "" } });
            Assert.Contains("window.UpdateMain()", answer);
            main = http.GetStringAsync(site.Url + "Main.aspx").Result;
            Assert.Matches("<td[^>]*>offer.txt</td>", Post("Main.aspx", main, new Dictionary<string, string> { { "__EVENTTARGET", "" }, { "__EVENTARGUMENT", "LoadSearch" } }));
        }

        [Fact]
        public void ADocumentIsCheckedOutAndInAsANewVersionAndDownloaded()
        {
            var upload = new MultipartFormDataContent();
            upload.Add(new ByteArrayContent(Encoding.UTF8.GetBytes("first draft")), "file", "draft.txt");
            string id = http.PostAsync(site.Url + "UploadFile.aspx?FolderID=FD00000001", upload).Result.Content.ReadAsStringAsync().Result.Trim();
            // the explorer's grid lists the folder first (check-out marks the document in the listed rows)
            string main = http.GetStringAsync(site.Url + "Main.aspx").Result;
            Assert.Contains("draft.txt", Post("Main.aspx", main, new Dictionary<string, string> { { "__EVENTTARGET", "" }, { "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##" }, { "TreeMain", "FD00000001|0" } }));
            string args = "{\"FileID\":\"" + id + "\",\"FileName\":\"draft.txt\"}";
            Assert.Contains("SUCCESS", PageMethod("CheckOutFile", args));
            Assert.Contains("SUCCESS", PageMethod("UndoCheckOutFile", args));
            Assert.Contains("SUCCESS", PageMethod("ImportNewVersion", args));

            string url = "ImportNewVersion.aspx?FID=" + id + "&FName=draft.txt";
            string form = http.GetStringAsync(site.Url + url).Result;
            var post = new MultipartFormDataContent();
            post.Add(new StringContent(Field(form, "__VIEWSTATE")), "__VIEWSTATE");
            post.Add(new StringContent("second"), "TxtCheckInVersionNotes");
            post.Add(new StringContent(""), "btnOK");
            post.Add(new ByteArrayContent(Encoding.UTF8.GetBytes("second draft")), "UCheckInFile", "draft.txt");
            http.PostAsync(site.Url + url, post).Result.EnsureSuccessStatusCode();

            Assert.Equal("second draft", http.GetStringAsync(site.Url + "DownloadFile.aspx?FLID=" + id + "&EVENT=3").Result);
            Assert.Equal("first draft", http.GetStringAsync(site.Url + "DownloadFile.aspx?FLID=" + id + "00001&EVENT=3").Result);
            Assert.Matches("<td[^>]*>draft.txt</td>", http.GetStringAsync(site.Url + "VersionViewer.aspx?FID=" + id).Result);
        }
    }
}
