using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;

namespace EvlaVia.Tests
{
    /// <summary>The page-driving helpers the site's tests share: a client as a browser (cookies, the browser's name),
    /// the fixture's database, a field of a page, its form posted back and the login.</summary>
    public abstract class SitePage
    {
        protected readonly SiteFixture site;
        protected readonly HttpClient http;
        readonly bool redirect, hidden, decode;

        /// <param name="redirect">the clients follow redirects</param>
        /// <param name="hidden">a post carries the page's hidden fields back (the values given go first)</param>
        /// <param name="decode">a post's answer comes back HTML-decoded</param>
        protected SitePage(SiteFixture site, bool redirect = true, bool hidden = false, bool decode = false)
        {
            this.site = site; this.redirect = redirect; this.hidden = hidden; this.decode = decode;
            http = Client(new CookieContainer());
        }

        protected HttpClient Client(CookieContainer cookies)
        {
            var c = new HttpClient(new HttpClientHandler { CookieContainer = cookies, AllowAutoRedirect = redirect }) { Timeout = System.TimeSpan.FromMinutes(5) };
            c.DefaultRequestHeaders.UserAgent.ParseAdd("Mozilla/5.0 (X11; Linux x86_64)");   // the explorer reads the browser's name
            return c;
        }

        protected object Sql(string sql) => site.Sql(sql);

        /// <summary>The first icon of a status form's list (cmbFlag) that no status has yet: the pages refuse an icon a status has.</summary>
        protected string FreeStatusIcon(string html) => Regex.Matches(Regex.Match(html, "name=\"cmbFlag\".*?</select>", RegexOptions.Singleline).Value, "value=\"([^\"]+)\"").Cast<Match>()
            .Select(m => m.Groups[1].Value).First(i => Sql("SELECT COUNT(*) FROM FLAGMASTER WHERE FLAGIMAGEID = " + i).ToString() == "0");

        protected static string Field(string html, string name) { var m = Regex.Match(html, "name=\"" + Regex.Escape(name) + "\"[^>]*value=\"([^\"]*)\""); return m.Success ? WebUtility.HtmlDecode(m.Groups[1].Value) : ""; }

        protected string Get(string page) => http.GetStringAsync(site.Url + page).Result;

        /// <summary>Posts the page's form back as a browser does: its view state, the values given.</summary>
        protected HttpResponseMessage Send(HttpClient client, string page, string html, Dictionary<string, string> values)
        {
            if (hidden)
                foreach (Match m in Regex.Matches(html, "<input[^>]*type=\"hidden\"[^>]*>"))
                {
                    Match name = Regex.Match(m.Value, "name=\"([^\"]*)\""), value = Regex.Match(m.Value, "value=\"([^\"]*)\"");
                    if (name.Success && !values.ContainsKey(WebUtility.HtmlDecode(name.Groups[1].Value))) values[WebUtility.HtmlDecode(name.Groups[1].Value)] = WebUtility.HtmlDecode(value.Groups[1].Value);
                }
            values["__VIEWSTATE"] = Field(html, "__VIEWSTATE");
            if (!values.ContainsKey("__EVENTTARGET")) values["__EVENTTARGET"] = "";
            if (!values.ContainsKey("__EVENTARGUMENT")) values["__EVENTARGUMENT"] = "";
            // the view states are longer than Mono's FormUrlEncodedContent takes
            var body = new StringContent(string.Join("&", values.Select(v => WebUtility.UrlEncode(v.Key) + "=" + WebUtility.UrlEncode(v.Value))),
                System.Text.Encoding.UTF8, "application/x-www-form-urlencoded");
            return client.PostAsync(site.Url + page, body).Result;
        }
        protected HttpResponseMessage Send(string page, string html, Dictionary<string, string> values) => Send(http, page, html, values);
        protected HttpResponseMessage Send(string page, string html, params string[] pairs) => Send(http, page, html, Pairs(pairs));

        protected string Post(HttpClient client, string page, string html, Dictionary<string, string> values)
        {
            string text = Send(client, page, html, values).Content.ReadAsStringAsync().Result;
            return decode ? WebUtility.HtmlDecode(text) : text;
        }
        protected string Post(string page, string html, Dictionary<string, string> values) => Post(http, page, html, values);
        protected string Post(string page, string html, params string[] pairs) => Post(http, page, html, Pairs(pairs));

        static Dictionary<string, string> Pairs(string[] pairs)
        {
            var values = new Dictionary<string, string>();
            for (int i = 0; i < pairs.Length; i += 2) values[pairs[i]] = pairs[i + 1];
            return values;
        }

        /// <summary>A file uploaded to PAGE as the explorer's drag-and-drop sends it; the answer.</summary>
        protected string Upload(string page, string name, string text)
        {
            var form = new MultipartFormDataContent();
            form.Add(new ByteArrayContent(System.Text.Encoding.UTF8.GetBytes(text)), "file", name);
            return http.PostAsync(site.Url + page, form).Result.Content.ReadAsStringAsync().Result.Trim();
        }

        protected HttpResponseMessage Login(string user = "ADMIN", string password = SiteFixture.AdminPassword) =>
            Send("Default.aspx", Get("Default.aspx"), "txtUserName", user, "txtPassword", password, "btnLogin", "Login");

        /// <summary>A cabinet made by New cabinet's Finish with these fields, its files inheriting its audit; its id.</summary>
        protected string Cabinet(string name, params string[] values)
        {
            var post = Pairs(new[] { "txtCabName", name, "cbAlertFrequency", "Daily", "chkAudit_Inherit", "chkAudit_Inherit", "__EVENTARGUMENT", "Finish" }.Concat(values).ToArray());
            Post("NewCabinet.aspx", Get("NewCabinet.aspx"), post);
            return Sql("SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERNAME = '" + name + "'").ToString();
        }

        /// <summary>ADMIN logged in, the explorer opened (it opens the libraries' connections, as the program does).</summary>
        protected string LoginToExplorer() { Login(); return Get("Main.aspx"); }

        /// <summary>A client of its own, logged in as USER.</summary>
        protected HttpClient Session(string user)
        {
            var c = Client(new CookieContainer());
            Send(c, "Default.aspx", c.GetStringAsync(site.Url + "Default.aspx").Result, Pairs(new[] { "txtUserName", user, "txtPassword", SiteFixture.AdminPassword, "btnLogin", "Login" }));
            return c;
        }
    }
}
