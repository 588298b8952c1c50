using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Options' "Log out when the browser is idle": the tick enables the minutes box on the client,
    /// OK stores the minutes ticked and 0 unticked and hands them to the explorer, Options shows them again.</summary>
    [Collection("site")]
    public class IdleLogoutOptionTests : SitePage
    {
        public IdleLogoutOptionTests(SiteFixture site) : base(site) { }

        static string Minutes(string html) => Regex.Match(html, "value=\"([^\"]*)\" name=\"spnLogout\"").Groups[1].Value;

        [Fact]
        public void TheTickEnablesTheMinutesAndOkStoresThem()
        {
            LoginToExplorer();
            string html = Get("Option.aspx");
            Assert.Contains("spnLogout.SetEnabled(s.GetChecked())", Regex.Match(html, "\"id\":\"chkLogOut\"[^}]*\"CheckedChanged\":\"([^\"]*)\"").Groups[1].Value);

            Assert.Equal("2", Field(Post("Option.aspx", html, "chkLogOut", "chkLogOut", "spnLogout", "2", "btnOk", "OK"), "hdnIdleTime"));
            html = Get("Option.aspx");
            Assert.Matches("id=\"chkLogOut_I\"[^>]*checked", html);
            Assert.Equal("2", Minutes(html));
            Assert.Equal("2", Field(Get("Main.aspx"), "hdnMainIdleTime"));

            Assert.Equal("0", Field(Post("Option.aspx", html, "spnLogout", "2", "btnOk", "OK"), "hdnIdleTime"));
            Assert.Equal("0", Minutes(Get("Option.aspx")));
            Assert.Equal("0", Sql("SELECT CURRENTVALUE FROM USER_SETTINGS WHERE USERID = 'UR0001' AND TAGCODE = 'WebLogOutOnBrowserIdle'"));
        }
    }
}
