using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The site over HTTP: the login page, then the explorer with the repository's cabinets and files.</summary>
    [Collection("site")]
    public class SiteTests : SitePage
    {
        public SiteTests(SiteFixture site) : base(site, redirect: false) { }

        [Fact]
        public void LoginRefusesAWrongPasswordWithTheCodesMessage()
        {
            // the typed password encrypts to another text than the one setup stored, so he stays on the login page
            HttpResponseMessage r = Login("ADMIN", "wrong");
            Assert.Equal(HttpStatusCode.OK, r.StatusCode);
            Assert.Contains("Invalid user name or password.", WebUtility.HtmlDecode(r.Content.ReadAsStringAsync().Result));
            Assert.Contains("Invalid user name or password.", WebUtility.HtmlDecode(Login("NOBODY", "x").Content.ReadAsStringAsync().Result));
        }

        [Fact]
        public void AdminLogsInAndTheExplorerListsCabinetsAndFiles()
        {
            HttpResponseMessage r = Login("ADMIN", SiteFixture.AdminPassword);
            Assert.Equal(HttpStatusCode.Found, r.StatusCode);
            Assert.EndsWith("Main.aspx", r.Headers.Location.ToString());
            string main = http.GetStringAsync(site.Url + "Main.aspx").Result;
            Assert.Contains("data-key=\"0\"", main);
            // a click on the documents root lists the cabinets, a click on the cabinet its files
            string root = Send("Main.aspx", main, new Dictionary<string, string> { { "__EVENTTARGET", "" }, { "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##" }, { "TreeMain", "0" } }).Content.ReadAsStringAsync().Result;
            Assert.Contains("data-key=\"FD00000001\"", root);
            Assert.Matches("<td[^>]*>Contracts</td>", root);
            string cabinet = Send("Main.aspx", root, new Dictionary<string, string> { { "__EVENTTARGET", "" }, { "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##" }, { "TreeMain", "FD00000001|0" } }).Content.ReadAsStringAsync().Result;
            Assert.Matches("<td[^>]*>offer.txt</td>", cabinet);
            // the explorer finds the database objects its menus and grid read (else their errors come up as messages),
            // and its menus keep their state over the post-backs: the admin's e-form and e-mail sender items, their licences refused, stay hidden
            foreach (string page in new[] { main, cabinet })
            {
                Assert.DoesNotContain("Could not find stored procedure", page);
                Assert.DoesNotContain("is not a recognized built-in function", page);
            }
            Assert.DoesNotContain("data-item-name=\"TIEforms\"", main);
            Assert.DoesNotContain("data-item-name=\"TIEforms\"", cabinet);
            Assert.DoesNotContain("data-item-name=\"TIEmailSender\"", main);
            // a click on the file's row selects it; the grid still lists the cabinet's files
            string selected = Send("Main.aspx", cabinet, new Dictionary<string, string> { { "__EVENTTARGET", "GrdMain" }, { "__EVENTARGUMENT", "SELECT|0" }, { "TreeMain", "FD00000001|0" } }).Content.ReadAsStringAsync().Result;
            Assert.Matches("<td[^>]*>offer.txt</td>", selected);
        }
    }
}
