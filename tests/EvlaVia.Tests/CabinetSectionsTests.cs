/*
 * Drives the Sections step of New cabinet and the Sections tab of a folder's properties with
 * Update_Section post-back arguments, then reads the SECTION table to check names by order. A
 * second test seeds two audit events and posts the audit trail grid with chosen list items. Values
 * pulls option values out of a named select element. Show builds a raw form post from the page's
 * hidden inputs plus the ticked list values.
 */
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A cabinet's sections added and edited (New cabinet, a folder's Properties); the audit
    /// trail's Select All.</summary>
    [Collection("site")]
    public class CabinetSectionsTests : SitePage
    {
        public CabinetSectionsTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        /// <summary>
        /// Returns a folder's section name at one ORDERID; the tests read ORDERID 1 and 2, so saved
        /// sections are expected to be numbered from 1.
        /// </summary>
        string Section(string folder, int order) => Sql("SELECT SECTIONNAME FROM SECTION WHERE FOLDERID = '" + folder + "' AND ORDERID = " + order).ToString();

        [Fact]
        public void ANewCabinetKeepsItsSectionsAddedThenEditedAndItsPropertiesEditOne()
        {
            LoginToExplorer();
            string form = Post("NewCabinet.aspx", Get("NewCabinet.aspx"), "__EVENTARGUMENT", "Sections");
            // Add and Edit open Section.aspx (a new one; the focused row), whose Save posts Update_Section back
            Assert.Matches("name=\"cmdAddSection\"[^>]*Section.aspx\\?MODE=N", form);
            Assert.Matches("name=\"cmdEditSection\"[^>]*Section.aspx\\?ORDNO=", form);
            // Two new sections, Letters then Notes, are added to the wizard's list before any
            // edit.
            form = Post("NewCabinet.aspx", form, "__EVENTARGUMENT", "Update_Section##N##Letters##Incoming##-5786##-1##0");
            form = Post("NewCabinet.aspx", form, "__EVENTARGUMENT", "Update_Section##N##Notes##null##-7356187##-1##0");
            // Section.aspx?ORDNO=0 showing Letters confirms that the first row sits at index 0,
            // which the next E argument targets.
            Assert.Contains("value=\"Letters\"", Get("Section.aspx?ORDNO=0"));
            // The ##0## index replaces the row at index 0 (Letters) with Memos, so after Finish
            // the expected order is Memos, Notes.
            form = Post("NewCabinet.aspx", form, "__EVENTARGUMENT", "Update_Section##E##Memos##Internal##-5786##0##0");
            Post("NewCabinet.aspx", form, new Dictionary<string, string> { { "txtCabName", "Sections0991" }, { "cabinetIcon", "1" },
                { "blnAuditSettingCheck", "0" }, { "blnEmailAlertSettingCheck", "0" }, { "cbAlertFrequency", "Daily" }, { "__EVENTARGUMENT", "Finish" } });
            string cabinet = Sql("SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERNAME = 'Sections0991'").ToString();
            // Two names at ORDERID 1 and 2 show that the edit replaced Letters in place rather
            // than adding a third section.
            Assert.Equal(new[] { "Memos", "Notes" }, new[] { Section(cabinet, 1), Section(cabinet, 2) });

            // its Properties: Edit Section on the second row, OK
            string page = "PropertyForm.aspx?FID=" + cabinet;
            form = Post(page, Get(page), "__EVENTARGUMENT", "Sections");
            Assert.Matches("name=\"cmdEditSection\"[^>]*Section.aspx\\?ORDNO=", form);
            // This edit targets index 1, the second row (Notes), so after PerformSave only ORDERID
            // 2 changes and ORDERID 1 stays Memos.
            form = Post(page, form, "__EVENTARGUMENT", "Update_Section##E##Notes and memos##All notes##-7356187##1##0");
            Post(page, form, "txtName", "Sections0991", "__EVENTARGUMENT", "PerformSave##0##0##0##0");
            Assert.Equal(new[] { "Memos", "Notes and memos" }, new[] { Section(cabinet, 1), Section(cabinet, 2) });
        }

        [Fact]
        public void SelectAllListsEveryEventOfEveryUserAndOneUserTickedOnlyTheirs()
        {
            // events of ADMIN and of the fixture's CLERK on the cabinet Contracts
            Sql("INSERT INTO AUDITEVENT (FILEID, USERID, EVENT, EVENTTIME, REMARKS) VALUES ('FD00000001', 'UR0001', 3, GETDATE(), 'issue 94'), ('FD00000001', 'UR0002', 5, GETDATE(), 'issue 94')");
            Login();
            const string page = "AuditTrail.aspx?FID=&Mode=1";
            string form = Get(page);
            // the page's script ticks every item of a list with its Select All (the first, value 0)
            Assert.Contains("select[id$=\"lstUser\"], select[id$=\"lstEvennt\"]", form);
            // Both lists' option values are read from the page, and the first user item must be
            // the Select All item with value 0.
            string[] users = Values(form, "chkUser$lstUser"), events = Values(form, "chklstEvent$lstEvennt");
            Assert.Equal("0", users[0]);
            // Every option of both lists, each Select All item included, is ticked, so both seeded
            // events should appear in the grid.
            string shown = Show(form, users, events);
            Assert.Matches("Contracts</td><td[^>]*>ADMIN</td><td[^>]*>[^<]*</td><td[^>]*>Imported<", shown);
            Assert.Matches("Contracts</td><td[^>]*>CLERK</td><td[^>]*>[^<]*</td><td[^>]*>Routed<", shown);
            // Reading only options rendered as selected checks that the post-back keeps every user
            // item ticked.
            Assert.Equal(users, Values(shown, "chkUser$lstUser", " selected=\"selected\""));   // still ticked
            // With only UR0002 ticked, the grid must list CLERK's event and no ADMIN row.
            shown = Show(form, new[] { "UR0002" }, events);
            Assert.Matches("Contracts</td><td[^>]*>CLERK</td>", shown);
            Assert.DoesNotMatch("<td[^>]*>ADMIN</td>", shown);
        }

        static string[] Values(string html, string list, string selected = "")
        {
            // The lazy .*? with Singleline spans line breaks but stops at the first closing select
            // tag, so only the named list's options are taken.
            string select = Regex.Match(html, "<select[^>]*name=\"" + Regex.Escape(list) + "\".*?</select>", RegexOptions.Singleline).Value;
            // The optional suffix narrows the match; e.g. selected = " selected=\"selected\""
            // returns only the ticked options, and the default empty string returns all of them.
            return Regex.Matches(select, "<option value=\"([^\"]*)\"" + selected).Cast<Match>().Select(m => m.Groups[1].Value).ToArray();
        }

        /// <summary>Show (the grid's post-back) with the items ticked in the two lists.</summary>
        string Show(string html, string[] users, string[] events)
        {
            // Each hidden input's name and value are HTML-decoded from the markup and URL-encoded
            // for the body; __EVENT fields are dropped so that the target and argument added next
            // are the only ones sent.
            var values = Regex.Matches(html, "<input[^>]*type=\"hidden\"[^>]*>").Cast<Match>().Select(m => WebUtility.UrlEncode(WebUtility.HtmlDecode(Regex.Match(m.Value, "name=\"([^\"]*)\"").Groups[1].Value))
                + "=" + WebUtility.UrlEncode(WebUtility.HtmlDecode(Regex.Match(m.Value, "value=\"([^\"]*)\"").Groups[1].Value))).Where(v => !v.StartsWith("__EVENT")).ToList();
            // An __EVENTTARGET of gvEvent makes the post a post-back of the grid.
            values.AddRange(new[] { "__EVENTTARGET=gvEvent", "__EVENTARGUMENT=" });
            // Each ticked item is sent as a repeated field under the same list name, which is how
            // a multi-select is encoded in a form body.
            values.AddRange(users.Select(u => WebUtility.UrlEncode("chkUser$lstUser") + "=" + WebUtility.UrlEncode(u)));
            values.AddRange(events.Select(e => WebUtility.UrlEncode("chklstEvent$lstEvennt") + "=" + WebUtility.UrlEncode(e)));
            var body = new StringContent(string.Join("&", values), System.Text.Encoding.UTF8, "application/x-www-form-urlencoded");
            // The raw body is posted with the shared client, and the call blocks on Result to
            // return the response HTML.
            return http.PostAsync(site.Url + "AuditTrail.aspx?FID=&Mode=1", body).Result.Content.ReadAsStringAsync().Result;
        }
    }
}
