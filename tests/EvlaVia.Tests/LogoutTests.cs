/*
 * Logs into the explorer, ends the session in one of three ways, then asks for Main.aspx and
 * expects to land on /Default.aspx. The three ways are the Log out callback followed by
 * logout.aspx, the killSession page method and the Logout_TabClose page method.
 */
using System.Net.Http;
using System.Text;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The explorer's Log out (callbackMain's LOGOUT, then logout.aspx), the idle log-out (Main's
    /// killSession) and the tab closed (Logout_TabClose) end the session: Main.aspx then opens the login page.</summary>
    [Collection("site")]
    public class LogoutTests : SitePage
    {
        public LogoutTests(SiteFixture site) : base(site) { }

        /// <summary>
        /// The path of the request that produced the final answer comes first, followed by the page
        /// text. If the client followed a redirect, that path is where Main.aspx ended up, so
        /// StartsWith tests that path.
        /// </summary>
        string MainPage() { var r = http.GetAsync(site.Url + "Main.aspx").Result; return r.RequestMessage.RequestUri.AbsolutePath + " " + r.Content.ReadAsStringAsync().Result; }

        /// <summary>
        /// Posts an empty JSON object, the body a page method call takes. Only completion is
        /// awaited; the answer is never read.
        /// </summary>
        void PageMethod(string name) => http.PostAsync(site.Url + "Main.aspx/" + name, new StringContent("{}", Encoding.UTF8, "application/json")).Wait();

        [Fact]
        public void LogOutReturnsToTheLoginPage()
        {
            string main = LoginToExplorer();
            Assert.Contains("Log out</a>", main);
            Assert.Contains("LOGOUTSUCCESS", Post("Main.aspx", main, "__EVENTTARGET", "callbackMain", "__EVENTARGUMENT", "LOGOUT"));
            Assert.Contains("txtUserName", Get("logout.aspx"));
            Assert.StartsWith("/Default.aspx", MainPage());
        }

        [Fact]
        public void TheIdleLogOutEndsTheSession()
        {
            Assert.Contains("User Name:", LoginToExplorer());
            PageMethod("killSession");
            Assert.StartsWith("/Default.aspx", MainPage());
        }

        [Fact]
        public void TheTabClosedEndsTheSession()
        {
            Assert.Contains("User Name:", LoginToExplorer());
            PageMethod("Logout_TabClose");
            Assert.StartsWith("/Default.aspx", MainPage());
        }
    }
}
