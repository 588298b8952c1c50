using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Issue 94 (1, 2): a cabinet's sections added and edited (New cabinet, a folder's Properties); the audit
    /// trail's Select All.</summary>
    [Collection("site")]
    public class Issue94SectionsTests : SitePage
    {
        public Issue94SectionsTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        string Section(string folder, int order) => Sql("SELECT SECTIONNAME FROM SECTION WHERE FOLDERID = '" + folder + "' AND ORDERID = " + order).ToString();

        [Fact]
        public void ANewCabinetKeepsItsSectionsAddedThenEditedAndItsPropertiesEditOne()
        {
            LoginToExplorer();
            string form = Post("NewCabinet.aspx", Get("NewCabinet.aspx"), "__EVENTARGUMENT", "Sections");
            // Add and Edit open Section.aspx (a new one; the focused row), whose Save posts Update_Section back
            Assert.Matches("name=\"cmdAddSection\"[^>]*Section.aspx\\?MODE=N", form);
            Assert.Matches("name=\"cmdEditSection\"[^>]*Section.aspx\\?ORDNO=", form);
            form = Post("NewCabinet.aspx", form, "__EVENTARGUMENT", "Update_Section##N##Letters##Incoming##-5786##-1##0");
            form = Post("NewCabinet.aspx", form, "__EVENTARGUMENT", "Update_Section##N##Notes##null##-7356187##-1##0");
            Assert.Contains("value=\"Letters\"", Get("Section.aspx?ORDNO=0"));
            form = Post("NewCabinet.aspx", form, "__EVENTARGUMENT", "Update_Section##E##Memos##Internal##-5786##0##0");
            Post("NewCabinet.aspx", form, new Dictionary<string, string> { { "txtCabName", "Sections0991" }, { "cabinetIcon", "1" },
                { "blnAuditSettingCheck", "0" }, { "blnEmailAlertSettingCheck", "0" }, { "cbAlertFrequency", "Daily" }, { "__EVENTARGUMENT", "Finish" } });
            string cabinet = Sql("SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERNAME = 'Sections0991'").ToString();
            Assert.Equal(new[] { "Memos", "Notes" }, new[] { Section(cabinet, 1), Section(cabinet, 2) });

            // its Properties: Edit Section on the second row, OK
            string page = "PropertyForm.aspx?FID=" + cabinet;
            form = Post(page, Get(page), "__EVENTARGUMENT", "Sections");
            Assert.Matches("name=\"cmdEditSection\"[^>]*Section.aspx\\?ORDNO=", form);
            form = Post(page, form, "__EVENTARGUMENT", "Update_Section##E##Notes and memos##All notes##-7356187##1##0");
            Post(page, form, "txtName", "Sections0991", "__EVENTARGUMENT", "PerformSave##0##0##0##0");
            Assert.Equal(new[] { "Memos", "Notes and memos" }, new[] { Section(cabinet, 1), Section(cabinet, 2) });
        }

        [Fact]
        public void SelectAllListsEveryEventOfEveryUserAndOneUserTickedOnlyTheirs()
        {
            Sql("INSERT INTO USERMASTER (USERID, USERNAME) VALUES ('UR0992', 'CLERK992')");
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000992', 'audit992.txt', '', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x61756469, 'N')");
            Sql("INSERT INTO AUDITEVENT (FILEID, USERID, EVENT, EVENTTIME, REMARKS) VALUES ('FL00000992', 'UR0001', 3, GETDATE(), ''), ('FL00000992', 'UR0992', 5, GETDATE(), '')");
            Login();
            const string page = "AuditTrail.aspx?FID=&Mode=1";
            string form = Get(page);
            // the page's script ticks every item of a list with its Select All (the first, value 0)
            Assert.Contains("select[id$=\"lstUser\"], select[id$=\"lstEvennt\"]", form);
            string[] users = Values(form, "chkUser$lstUser"), events = Values(form, "chklstEvent$lstEvennt");
            Assert.Equal("0", users[0]);
            string shown = Show(form, users, events);
            Assert.Matches("audit992.txt</td><td[^>]*>ADMIN</td>.*Imported", shown);
            Assert.Matches("audit992.txt</td><td[^>]*>CLERK992</td>.*Routed", shown);
            Assert.Equal(users, Values(shown, "chkUser$lstUser", " selected=\"selected\""));   // still ticked
            shown = Show(form, new[] { "UR0992" }, events);
            Assert.Contains(">CLERK992<", shown);
            Assert.DoesNotMatch("audit992.txt</td><td[^>]*>ADMIN<", shown);
        }

        static string[] Values(string html, string list, string selected = "")
        {
            string select = Regex.Match(html, "<select[^>]*name=\"" + Regex.Escape(list) + "\".*?</select>", RegexOptions.Singleline).Value;
            return Regex.Matches(select, "<option value=\"([^\"]*)\"" + selected).Cast<Match>().Select(m => m.Groups[1].Value).ToArray();
        }

        /// <summary>Show (the grid's post-back) with the items ticked in the two lists.</summary>
        string Show(string html, string[] users, string[] events)
        {
            var values = Regex.Matches(html, "<input[^>]*type=\"hidden\"[^>]*>").Cast<Match>().Select(m => WebUtility.UrlEncode(WebUtility.HtmlDecode(Regex.Match(m.Value, "name=\"([^\"]*)\"").Groups[1].Value))
                + "=" + WebUtility.UrlEncode(WebUtility.HtmlDecode(Regex.Match(m.Value, "value=\"([^\"]*)\"").Groups[1].Value))).Where(v => !v.StartsWith("__EVENT")).ToList();
            values.AddRange(new[] { "__EVENTTARGET=gvEvent", "__EVENTARGUMENT=" });
            values.AddRange(users.Select(u => WebUtility.UrlEncode("chkUser$lstUser") + "=" + WebUtility.UrlEncode(u)));
            values.AddRange(events.Select(e => WebUtility.UrlEncode("chklstEvent$lstEvennt") + "=" + WebUtility.UrlEncode(e)));
            var body = new StringContent(string.Join("&", values), System.Text.Encoding.UTF8, "application/x-www-form-urlencoded");
            return http.PostAsync(site.Url + "AuditTrail.aspx?FID=&Mode=1", body).Result.Content.ReadAsStringAsync().Result;
        }
    }
}
