/*
 * Tests the visitor-facing link pages and two admin pages over HTTP. The link tests log in, create
 * a link through its form with extra options, and then act as a visitor through a fresh client
 * with its own CookieContainer, so nothing of the creator's session goes along. The theme and
 * import tests drive page callbacks through __EVENTARGUMENT and check the re-rendered HTML or the
 * page's answer.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A share link's Remember me, a request link's upload rules and success page, e-forms Themes' chosen theme,
    /// and an import whose file name the folder already holds.</summary>
    [Collection("site")]
    public class PagesLinksThemesImportTests : SitePage
    {
        /// <summary>
        /// No login is done here, and each test chooses whether to log in.
        /// </summary>
        public PagesLinksThemesImportTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        /// <summary>
        /// A stranger opens a password-protected share link and asks to be remembered. A new client
        /// that carries only the cookie named after the token then finds the password already set
        /// into the field by the page's script.
        /// </summary>
        [Fact]
        public void AShareLinksRememberedVisitorFindsThePasswordFilledInOnTheNextVisit()
        {
            LoginToExplorer();
            const string create = "CreateSharedLink.aspx?MODE=N&FFID=FL00000001";
            string form = http.GetStringAsync(site.Url + create).Result;
            string token = Regex.Match(form, "name=\"hdnTokenID\" value=\"([0-9A-F]{32})\"").Groups[1].Value;
            // A checkbox counts as ticked when its name is posted, so chkPassword makes the link
            // require the txtPassword value.
            Post(http, create, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SHARE##" }, { "txtSubject", "Brief" }, { "tknEmail", "someone@example.org" }, { "chkPassword", "chkPassword" }, { "txtPassword", "Secret#7" } });
            var cookies = new CookieContainer();
            var stranger = Client(cookies);
            // The stranger first visits the login page in its own cookie jar, as a browser would
            // do before calling the page method.
            stranger.GetStringAsync(site.Url + "sharedlogin.aspx?tokenid=" + token).Wait();
            // IsRequiredPwd is called with remember set to true, and a "T" in the answer marks the
            // password as accepted.
            Assert.Contains("\"T\"", stranger.PostAsync(site.Url + "sharedlogin.aspx/IsRequiredPwd", new StringContent("{\"pwd\":\"Secret#7\",\"remember\":true,\"tokenid\":\"" + token + "\"}",
                System.Text.Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result);
            // the next visit is a new session: only the link's remembered cookie is left
            var kept = new CookieContainer();
            // Only the cookie whose name equals the token is copied into the new container.
            foreach (Cookie c in cookies.GetCookies(new System.Uri(site.Url))) if (c.Name == token) kept.Add(c);
            Assert.Contains("s.SetText(\\u0027Secret#7\\u0027)", Client(kept).GetStringAsync(site.Url + "sharedlogin.aspx?tokenid=" + token).Result);
        }

        /// <summary>
        /// The request link allows only pdf and txt files of at most 1 MB. A visitor uploads
        /// through the page's upload control, whose JSON answer carries isValid and errorText for
        /// each file.
        /// </summary>
        [Fact]
        public void ARequestLinkRefusesAFileOfAnotherExtensionOrOverItsSizeWithTheControlsText()
        {
            LoginToExplorer();
            const string page = "createreqlink.aspx?MODE=N&LOC=FD00000001";
            string form = http.GetStringAsync(site.Url + page).Result;
            string token = Regex.Match(form, "id=\"hdnTokenID\" name=\"hdnTokenID\" value=\"([0-9A-F]{32})\"").Groups[1].Value;
            Post(http, page, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SHARE##" }, { "txtTitle", "Statements" }, { "txtSubject", "Your statements" }, { "tknEmail", "someone@example.org" },
                { "chkAllowExt", "chkAllowExt" }, { "txtAllowExt", "pdf,txt" }, { "chkMaxFileSize", "chkMaxFileSize" }, { "txtMaxFileSize", "1" } });
            var stranger = Client(new CookieContainer());
            string link = "requestlink.aspx?tokenid=" + token, upload = stranger.GetStringAsync(site.Url + link).Result;
            // Posts one file of the given size, filled with zero bytes, under the Upload field
            // together with the page's __VIEWSTATE. It then cuts the "uploaded" array out of the
            // answer and unescapes it so the texts compare as plain strings.
            string send(string name, int size)
            {
                var post = new MultipartFormDataContent();
                post.Add(new StringContent(Field(upload, "__VIEWSTATE")), "__VIEWSTATE");
                post.Add(new ByteArrayContent(new byte[size]), "Upload", name);
                return Regex.Unescape(Regex.Match(stranger.PostAsync(site.Url + link, post).Result.Content.ReadAsStringAsync().Result, "\"uploaded\":\\[[^\\]]*\\]").Value);
            }
            // csv is not in pdf,txt, so even a 10-byte file is refused.
            Assert.Contains("\"isValid\":false,\"callbackData\":\"\",\"errorText\":\"This file extension isn't allowed\"", send("ledger.csv", 10));
            // 1200000 bytes is over 1 MB whether that is read as 1,000,000 or 1,048,576 bytes.
            Assert.Contains("\"isValid\":false,\"callbackData\":\"\",\"errorText\":\"A file may be at most 1 MB.\"", send("ledger.txt", 1200000));
            // An allowed name under the limit is accepted, and its callbackData begins with the
            // file name and a pipe.
            Assert.Contains("\"isValid\":true,\"callbackData\":\"ledger.txt|", send("ledger.txt", 10));
        }

        [Fact]
        public void ARequestLinksSuccessPageReadsAsTheCodeFillsIt()
        {
            // The success page is fetched by a fresh client with an arbitrary token. The check
            // requires the sentence to end right before a tag.
            string done = Client(new CookieContainer()).GetStringAsync(site.Url + "requestlink.aspx?tokenid=ANYTOKEN&RESULT=SUCCESS").Result;
            Assert.Contains("Request successfully created.<", done);
        }

        [Fact]
        public void ChoosingAnEFormThemeShowsItsNameAndStyle()
        {
            // Seeds a theme with its own id, name and style text.
            Sql("INSERT INTO WEBEFORM_THEMES (THEMEID, THEMENAME, THEMEDATA) VALUES ('TH00000971', 'Meadow', 'body { color: green }')");
            Login("ADMIN");
            Get("eForms/eFormHome.aspx");
            string chosen = WebUtility.HtmlDecode(Post("eForms/Themes.aspx", Get("eForms/Themes.aspx"), "__EVENTARGUMENT", "GETTHEMEDATA\u2666\u2666TH00000971", "ctl00$ContentPlaceHolder1$idThemesList", "TH00000971"));
            Assert.Contains("id=\"idThemeName\" value=\"Meadow\"", chosen);
            Assert.Contains(">body { color: green }</textarea>", chosen);
        }

        /// <summary>
        /// The same file name is imported twice into FD00000001. The first import closes with
        /// 'false' and the second with 'true', and afterwards the name shows in the unprocessed
        /// list.
        /// </summary>
        [Fact]
        public void AnImportedFileWhoseNameTheFolderHoldsIsOfferedInTheUnprocessedList()
        {
            LoginToExplorer();
            const string url = "ImportFileEx.aspx?FDID=FD00000001";
            // Uploads the text to FileUpload.ashx and attaches its answer through AttachFiles##.
            // It then posts ValidateProfileProperties from the resulting form and returns that
            // last answer.
            string import(string text) => Post(url, Post(url, Get(url), "__EVENTARGUMENT", "AttachFiles##" + Upload("FileUpload.ashx", "agenda50.txt", text)), "__EVENTARGUMENT", "ValidateProfileProperties");
            Assert.Contains("OnCloseClick('false');", import("first agenda"));
            Assert.Contains("OnCloseClick('true');", import("second agenda"));   // the name is taken now
            Assert.Matches("data-field=\"NAME\">agenda50.txt<", Get("unprocessedlist.aspx?DEST=FD00000001&OPERATION=UPLOAD"));
        }
    }
}
