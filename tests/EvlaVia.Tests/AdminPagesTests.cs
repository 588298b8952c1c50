/*
 * Logs in and checks that toolbar and menu items on the explorer page call mnuOpen, and that
 * js/MainMenus.js maps each item name to the right page, title and window. It also checks that the
 * opened pages show stored settings or enabled controls. One test inserts a user whose rights
 * reach only the profiles page. Another makes the analytics items appear by requesting a handler.
 * The details link on a folder's property page is checked for how it builds its URL.
 */
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>About (the toolbar's logo), the e-mail settings and the profiles and indexes (Admin),
    /// find duplicates and a folder's files count (with the analytics tools) open from the explorer's places.</summary>
    [Collection("site")]
    public class AdminPagesTests : SitePage
    {
        public AdminPagesTests(SiteFixture site) : base(site) { }

        [Fact]
        public void TheLogoOpensAboutWithItsTexts()
        {
            // The onclick is matched in its HTML-encoded form, so each quote appears as &#39; and
            // the parentheses are escaped for the regex.
            Assert.Matches("name=\"ImageButton1\"[^>]*onclick=\"mnuOpen\\(&#39;AboutDV.aspx&#39;, &#39;About&#39;, &#39;popupAboutDVWindow&#39;\\)", LoginToExplorer());
            string about = Get("AboutDV.aspx");
            Assert.Contains("About MelraNex", about);
            Assert.Contains("MelraNex Version:", about);
        }

        [Fact]
        public void AdminsEmailSettingsShowTheStoredSettings()
        {
            Assert.Contains("data-item-name=\"TIEmailConfig\"", LoginToExplorer());
            Assert.Contains("case 'TIEmailConfig': mnuOpen('EmailConfiguaration.aspx', 'E-mail settings', 'PopupEmailConfig')", Get("js/MainMenus.js"));
            // The port field's value must equal the SMTPPORTNO row in SERVERSETTINGS.
            Assert.Contains("value=\"" + Sql("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME = 'SMTPPORTNO'") + "\" name=\"txtPortNo\"", Get("EmailConfiguaration.aspx"));
        }

        [Fact]
        public void AUserWhoMayOnlyMakeProfilesFindsThemInAdmin()
        {
            // The new user copies UR0001's stored password, so it can sign in with the same
            // password. Its rights are the APPRIGHT value as given.
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS, APPRIGHT) " +
                "SELECT 'UR0104', 'PROFILER', PASSWARD, 'N', 1, 0, 0, 0, 1, 'NNY' FROM USERMASTER WHERE USERID = 'UR0001'");
            var user = Session("PROFILER");
            string main = user.GetStringAsync(site.Url + "Main.aspx").Result;
            // The negative lookahead fails the match if the Admin item's own tag carries display:
            // none, so the item must be visible.
            Assert.Matches("<li[^>]*data-item-name=\"TIAdmin\"(?![^>]*display: ?none)", main);
            Assert.Contains("data-item-name=\"TIProfileProperty\"", main);
            Assert.Contains("case 'TIProfileProperty': mnuOpen('ProfileProperty.aspx', 'Profiles and indexes')", Get("js/MainMenus.js"));
            // The lazy .*? stops at the first "enabled" after btnProfAdd's id, which must read
            // true for the profile user.
            Assert.Equal("true", Regex.Match(user.GetStringAsync(site.Url + "ProfileProperty.aspx").Result, "\"id\":\"btnProfAdd\".*?\"enabled\":(\\w+)").Groups[1].Value);
        }

        [Fact]
        public void TheAnalyticsToolsOpenFindDuplicatesAndAFoldersFilesCount()
        {
            Login();
            Assert.DoesNotContain("data-item-name=\"TICFindDuplicate\"", Get("Main.aspx"));   // the web leaves the flag unset
            // Requesting this handler is the step that makes the Find duplicates item appear on
            // the next load of Main.aspx.
            Get("AnalyticsTool.ashx");
            Assert.Contains("data-item-name=\"TICFindDuplicate\"", Get("Main.aspx"));
            Assert.Contains("case 'TICFindDuplicate': mnuOpen('FindDuplicates.aspx', 'Find duplicates')", Get("js/MainMenus.js"));
            // The link reads FID from the page's own query string when clicked, instead of having
            // the id written into it.
            Assert.Matches("id=\"lnkDetails\"[^>]*onclick=\"window.open\\(&#39;FilesCountByFolder.aspx\\?ID=&#39; \\+ encodeURIComponent\\(new URLSearchParams\\(location.search\\).get\\(&#39;FID&#39;\\)\\)",
                Get("PropertyForm.aspx?FID=FD00000001"));
        }
    }
}
