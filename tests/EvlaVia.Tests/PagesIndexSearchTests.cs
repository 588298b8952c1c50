/*
 * Checks the advanced search by an index value. Two files of FD00000001 get different values of a
 * new index. The AdvancedSearch.aspx form is driven through its post-backs to the condition Client
 * = ACME, and Main.aspx's LoadSearch is expected to list only offer.txt. Each post repeats a fixed
 * set of fields, plus the hidden field hf taken from the page just returned.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The advanced search by an index value over HTTP: a condition set in the profile grid's edit
    /// form (AdvancedSearch.aspx), the search listed in the explorer's grid (Main.aspx).</summary>
    [Collection("site")]
    public class PagesIndexSearchTests : SitePage
    {
        public PagesIndexSearchTests(SiteFixture site) : base(site)
        {
            Login();
        }

        [Fact]
        public void SearchByAnIndexValueListsOnlyTheFileThatHoldsIt()
        {
            // the index "Client": ACME on offer.txt, Globex on a second file of the cabinet
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR0901', 'Client', 'TEXT')");
            // FL00000001 is the file the grid check below expects to see listed as offer.txt.
            Sql("INSERT INTO FILEPROPERTIES (FILEID, PROPERTYID, PROPERTYVALUE) VALUES ('FL00000001', 'PR0901', 'ACME')");
            var upload = new MultipartFormDataContent();
            upload.Add(new ByteArrayContent(System.Text.Encoding.UTF8.GetBytes("invoice")), "file", "invoice.txt");
            // Uploaded straight as multipart form data; the trimmed answer is the new file's id,
            // which gets the second value.
            string invoice = http.PostAsync(site.Url + "UploadFile.aspx?FolderID=FD00000001", upload).Result.Content.ReadAsStringAsync().Result.Trim();
            Sql("INSERT INTO FILEPROPERTIES (FILEID, PROPERTYID, PROPERTYVALUE) VALUES ('" + invoice + "', 'PR0901', 'Globex')");

            const string page = "AdvancedSearch.aspx";
            string form = http.GetStringAsync(site.Url + page).Result;
            // HDNFFID is read once from the first page and HTML-decoded, so every post sends it as
            // it was rendered.
            var common = new Dictionary<string, string> { { "HDNFFID", WebUtility.HtmlDecode(Regex.Match(form, "id=\"HDNFFID\" name=\"HDNFFID\" value=\"([^\"]*)\"").Groups[1].Value) },
                { "rdgAdvSearch", "0" }, { "rdgVersions", "0" }, { "cmbfilefolder", "0" }, { "rdgProfileProp", "0" }, { "chkProfileSearch", "chkProfileSearch" } };
            // with copies the common fields, adds hf decoded from the given page and lets more
            // overwrite any key, so each post carries the latest hf.
            System.Func<string, Dictionary<string, string>, Dictionary<string, string>> with = (html, more) =>
            {
                var v = new Dictionary<string, string>(common) { { "hf", WebUtility.HtmlDecode(Regex.Match(html, "id=\"hf\" name=\"hf\" value=\"([^\"]*)\"").Groups[1].Value) } };
                foreach (var kv in more) v[kv.Key] = kv.Value;
                return v;
            };
            // A first post with only the common fields, before any condition is added.
            form = Post(page, form, with(form, new Dictionary<string, string>()));
            // "Add condition" opens the condition row's edit form: the index and its values are offered
            form = Post(page, form, with(form, new Dictionary<string, string> { { "btnProfCond", "" } }));
            Assert.Matches("<option value=\"PR0901\">\\s*Client\\s*</option>", form);
            Assert.Matches("<option value=\"ACME\">\\s*ACME\\s*</option>", form);
            // UPDATEEDIT on gvprofile saves the edit form's row: the index PR0901, the criterion =
            // and the value ACME.
            form = Post(page, form, with(form, new Dictionary<string, string> { { "__EVENTTARGET", "gvprofile" }, { "__EVENTARGUMENT", "UPDATEEDIT" },
                { "editform$ProfileEditor", "-99" }, { "editform$PropertyEditor", "PR0901" }, { "editform$CriteriaEditor", "=" }, { "editform$PropertyValueCombo", "ACME" } }));
            // The saved condition row shows the index, a criterion cell whose text is not checked,
            // and the value.
            Assert.Matches("<td[^>]*>Client</td>\\s*<td[^>]*>[^<]*</td>\\s*<td[^>]*>ACME</td>", form);
            Assert.Contains("window.UpdateMain()", Post(page, form, with(form, new Dictionary<string, string> { { "btnSearch", "" } })));

            string main = http.GetStringAsync(site.Url + "Main.aspx").Result;
            // Main's LoadSearch post-back lists the results of the search just posted.
            string grid = Post("Main.aspx", main, new Dictionary<string, string> { { "__EVENTARGUMENT", "LoadSearch" } });
            Assert.Matches("<td[^>]*>offer.txt</td>", grid);
            Assert.DoesNotMatch("<td[^>]*>invoice.txt</td>", grid);
        }
    }
}
