/*
 * Saves two address-book entries through the entry page's postback, one with the Everyone choice
 * and one with Only me. It then checks which entry each of the book's Show views lists, and what a
 * second user's book shows. The choices' values are read from the entry page itself instead of
 * being written into the test.
 */
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>An address-book entry's VISIBILITY is 1 for "Only me" (the list's Private), 0 for
    /// "Everyone", whom the other users' lists show.</summary>
    [Collection("site")]
    public class AddressBookVisibilityTests : SitePage
    {
        public AddressBookVisibilityTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void AnEntryForEveryoneIsSeenByOthersAsNotPrivateAndOneForOnlyMeIsNot()
        {
            LoginToExplorer();
            const string add = "EmailCollection.aspx?MODE=NEW&ID=-1&FROMMAIN=false";
            string entry = Get(add);
            // the choices as the entry page lists them
            string everyone = Regex.Match(entry, "value=\"(\\d)\" [^>]*>Everyone").Groups[1].Value, onlyMe = Regex.Match(entry, "value=\"(\\d)\" [^>]*>Only me").Groups[1].Value;
            // Each save posts from a copy of the entry page fetched just before it. The second
            // save therefore fetches the page again instead of reusing entry.
            Post(add, entry, "__EVENTARGUMENT", "SAVE_EMAIL", "txtName", "Shared108", "txtEmail", "shared108@corp.test", "rgdVisibility", everyone);
            Post(add, Get(add), "__EVENTARGUMENT", "SAVE_EMAIL", "txtName", "Mine108", "txtEmail", "mine108@corp.test", "rgdVisibility", onlyMe);
            // Both views post from the same fetched book page and change only the cmbShow value.
            string book = Get("frmaddressbook.aspx"), shown = Post("frmaddressbook.aspx", book, "__EVENTTARGET", "cmbShow", "cmbShow", "1");   // Show > Private
            // Under Private, the Only-me entry lists VISIBILITY as True, and the Everyone entry is
            // absent.
            Assert.Matches(">Mine108</td><td[^>]*></td><td data-field=\"VISIBILITY\">True<", shown);
            Assert.DoesNotContain(">Shared108<", shown);
            shown = Post("frmaddressbook.aspx", book, "__EVENTTARGET", "cmbShow", "cmbShow", "2");   // Show > Public
            Assert.Contains(">Shared108<", shown);
            Assert.DoesNotContain(">Mine108<", shown);
            // another user's address book
            var clerk = Session("CLERK");
            // CLERK's own session sees the Everyone entry marked False and never sees the Only-me
            // entry.
            string other = clerk.GetStringAsync(site.Url + "frmaddressbook.aspx").Result;
            Assert.Matches(">Shared108</td><td[^>]*></td><td data-field=\"VISIBILITY\">False<", other);
            Assert.DoesNotContain(">Mine108<", other);
        }
    }
}
