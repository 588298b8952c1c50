using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A signature request's Save as template opens frmSignNameTemplate, which checks the name
    /// (CheckDuplicateTemplateName) and posts SAVEASTEMPLATE|name|visibility as the request's code reads it: the template
    /// is listed and loads again, and a second one of the same name is refused.</summary>
    [Collection("site")]
    public class SignTemplateTests : SitePage
    {
        public SignTemplateTests(SiteFixture site) : base(site, hidden: true) { }

        string Unique(string name) => http.PostAsync(site.Url + "frmSignNameTemplate.aspx/CheckDuplicateTemplateName",
            new StringContent("{\"templtname\":\"" + name + "\"}", Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;

        [Fact]
        public void ATemplateIsSavedUnderItsNameListedAndLoadedAgain()
        {
            LoginToExplorer();
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00010511', 'lease.pdf', '', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x25504446, 'N')");
            const string page = "CreateSignRequest.aspx?MODE=N&LOC=FL00010511";
            string html = Get(page);
            Assert.Contains("WinDocBrowser.SetContentUrl('frmSignNameTemplate.aspx')", System.Net.WebUtility.HtmlDecode(html));
            Assert.Contains("parent.__doPostBack('', 'SAVEASTEMPLATE|' + name + '|' + vis)", Get("frmSignNameTemplate.aspx"));
            Assert.Contains("\"true\"", Unique("Contracts"));
            html = Post(page, html, "__EVENTARGUMENT", "SAVEASTEMPLATE|Contracts|1", "memoMessage", "Please sign the lease");
            string id = Regex.Match(html, "<option[^>]*value=\"([^\"]+)\"[^>]*>\\s*Contracts\\s*</option>").Groups[1].Value;
            Assert.NotEqual("", id);
            Assert.Contains("\"false\"", Unique("Contracts"));   // a second "Contracts" is refused
            Assert.Contains("Please sign the lease", Post(page, Get(page), "__EVENTARGUMENT", "LoadTemplate#" + id));
        }
    }
}
