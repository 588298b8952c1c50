/*
 * Exercises administration and sharing pages as HTTP clients. It covers saving a group and
 * refusing its duplicate, a shared link opened by a client with no session, the licence limit on
 * new users, password changes and who may make them, logout, and the workflow list. Each test
 * seeds rows with Sql, logs in as the fixture's administrator or as a user copied from it, and
 * posts a fetched form back with chosen fields. Some tests open second clients with their own
 * cookies to see what another session gets.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The site's administration, shared-link, workflow, signature-request and e-form pages over HTTP.</summary>
    [Collection("site")]
    public class PagesAdministrationTests : SitePage
    {
        public PagesAdministrationTests(SiteFixture site) : base(site, redirect: false, decode: true) { }

        [Fact]
        public void AdminAddsAGroupAndASecondOfTheSameNameIsRefused()
        {
            Login();
            // ACTIONTYPE=1 with GROUPID=0 opens the form for a new group.
            const string page = "NewGroup.aspx?ACTIONTYPE=1&GROUPID=0";
            string form = http.GetStringAsync(site.Url + page).Result;
            // A ticked checkbox posts its own name as its value; one right is ticked, so the name
            // alone decides the outcome.
            var values = new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVE" }, { "txtName", "Auditors" }, { "txtDesc", "Reads the books" }, { "mnuDefaultSecurity$ITC0$chkGroup0", "mnuDefaultSecurity$ITC0$chkGroup0" } };
            string saved = Post(page, form, new Dictionary<string, string>(values));
            // The reply asks the opener to refresh its group grid, which marks the save as
            // accepted.
            Assert.Contains("parent.RefreshGrid_Group()", saved);
            // the users-and-groups page lists it on its groups tab
            string list = http.GetStringAsync(site.Url + "Users_Groups.aspx").Result;
            // FILLGROUPS is the postback that fills the groups tab.
            Assert.Matches("<td[^>]*>Auditors</td>", Post("Users_Groups.aspx", list, new Dictionary<string, string> { { "__EVENTARGUMENT", "FILLGROUPS" } }));
            // the same name again: the page's rule refuses it with its message
            Assert.Contains("A group with this name already exists.", Post(page, form, new Dictionary<string, string>(values)));
            // no name, or no right ticked: refused
            values["txtName"] = "";
            // The same values with the name emptied must get the required-name message.
            Assert.Contains("Please enter the group name.", Post(page, form, new Dictionary<string, string>(values)));
        }
        [Fact]
        public void AUserSharesAFileAndTheLinkOpensWithoutLoggingIn()
        {
            Login();
            http.GetStringAsync(site.Url + "Main.aspx").Wait();   // the explorer opens the shared-link library's connection
            const string page = "CreateSharedLink.aspx?MODE=N&FFID=FL00000001";
            string form = http.GetStringAsync(site.Url + page).Result;
            Assert.Contains(">offer.txt<", form);
            // The form holds a new token of 32 upper-case hex digits in hdnTokenID. It is posted
            // back unchanged, so the link saved is the one opened below.
            string token = Regex.Match(form, "name=\"hdnTokenID\" value=\"([0-9A-F]{32})\"").Groups[1].Value;
            Assert.NotEqual("", token);
            // SHARE## is the share action, and tknEmail holds the recipient.
            string saved = Post(page, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SHARE##" }, { "hdnTokenID", token }, { "txtSubject", "Offer" }, { "tknEmail", "someone@example.org" } });
            // With parent.CloseSharedWindow(); stripped, the check passes only on a bare
            // CloseSharedWindow(); call.
            Assert.Contains("CloseSharedWindow();", saved.Replace("parent.CloseSharedWindow();", ""));
            // a stranger opens the link: no login page, the link's entry page
            var stranger = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false });
            // The new client shares no cookies with the logged-in one and follows no redirects, so
            // an OK status means the entry page itself was served.
            HttpResponseMessage r = stranger.GetAsync(site.Url + "sharedlogin.aspx?tokenid=" + token).Result;
            Assert.Equal(HttpStatusCode.OK, r.StatusCode);
            Assert.Contains("id=\"btnLogin\"", r.Content.ReadAsStringAsync().Result);
            // an unknown token is sent on to the link page, which tells that the link does not exist
            Assert.Contains("parent.location.href='sharedlink.aspx?tokenid=NOSUCHTOKEN'", stranger.GetStringAsync(site.Url + "sharedlogin.aspx?tokenid=NOSUCHTOKEN").Result);
        }
        [Fact]
        public void AddingAUserStopsAtTheLicenceCount()
        {
            // the licence's user counts come from the file server, whose stand-in refuses: no user may be added
            Login();
            http.GetStringAsync(site.Url + "Main.aspx").Wait();
            const string page = "NewUser.aspx?ACTIONTYPE=1&UserType=NormalUser";
            string form = http.GetStringAsync(site.Url + page).Result;
            // The form must open without that index error text even though the licence counts are
            // refused.
            Assert.DoesNotContain("Index was outside", form);   // the refused counts open the form without an error
            string saved = Post(page, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVE" }, { "cmbAuth", "0" }, { "txtUser", "CLERK2" }, { "txtPswd", "Secret#12345" }, { "txtConPswd", "Secret#12345" }, { "txtFullName", "Clerk Two" } });
            Assert.Contains("The licence allows no more users of this kind.", saved);
        }
        [Fact]
        public void ChangePasswordRefusesAMismatchAndAWeakPasswordAndTheLoginTakesTheNewOne()
        {
            // The user copies the administrator's stored password, so it logs in with that
            // password until the password is changed.
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR0096', 'CHANGER', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Login("CHANGER");
            string form = http.GetStringAsync(site.Url + "Change_Password.aspx").Result;
            // Each attempt is posted from the same fetched form.
            Assert.Contains("The new password and its confirmation do not match.", Post("Change_Password.aspx", form, new Dictionary<string, string> { { "txtNewPwd", "Secret#12345" }, { "txtConfirmPwd", "Other#12345" }, { "btnOk", "OK" } }));
            Assert.Contains("The password is not strong enough.", Post("Change_Password.aspx", form, new Dictionary<string, string> { { "txtNewPwd", "abc" }, { "txtConfirmPwd", "abc" }, { "btnOk", "OK" } }));
            Post("Change_Password.aspx", form, new Dictionary<string, string> { { "txtNewPwd", "Secret#12345" }, { "txtConfirmPwd", "Secret#12345" }, { "btnOk", "OK" } });
            // A fresh client with its own CookieContainer logs in again. The old password must no
            // longer redirect to Main, and ?? covers a reply with no Location header.
            Assert.DoesNotContain("Main.aspx", Send(Client(new System.Net.CookieContainer()), "Default.aspx", Get("Default.aspx"), new Dictionary<string, string> { { "txtUserName", "CHANGER" }, { "txtPassword", SiteFixture.AdminPassword }, { "btnLogin", "Login" } }).Headers.Location?.OriginalString ?? "");
            Assert.EndsWith("Main.aspx", Send(Client(new System.Net.CookieContainer()), "Default.aspx", Get("Default.aspx"), new Dictionary<string, string> { { "txtUserName", "CHANGER" }, { "txtPassword", "Secret#12345" }, { "btnLogin", "Login" } }).Headers.Location.OriginalString);
        }

        [Fact]
        public void ChangingOnesOwnPasswordMailsItToOnesOwnAddress()
        {
            // This user has an e-mail address; the password is copied as in the test above.
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, EMAIL, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR0097', 'SELFMAIL', PASSWARD, 'selfmail@example.test', '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Login("SELFMAIL");
            string form = http.GetStringAsync(site.Url + "Change_Password.aspx").Result;   // no USERID: his own password
            // Ticking chbxemail asks for the new password to be mailed.
            Post("Change_Password.aspx", form, new Dictionary<string, string> { { "txtNewPwd", "Secret#12345" }, { "txtConfirmPwd", "Secret#12345" }, { "chbxemail", "chbxemail" }, { "btnOk", "OK" } });
            // Exactly one message must be queued to the user's own address.
            Assert.Equal(1, (int)Sql("SELECT COUNT(*) FROM EMAILALERTQUEUE WHERE EMAILTO = 'selfmail@example.test'"));
        }

        [Fact]
        public void OnlyAnAdministratorSetsAnotherUsersPassword()
        {
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3311', 'G3PWDA', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR3312', 'G3PWDB', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            // The target's password is read before anything is posted, so later asserts can tell
            // whether it changed.
            string stored = Sql("SELECT PASSWARD FROM USERMASTER WHERE USERID = 'UR3312'").ToString();
            // an ordinary user opens the page with another user's id, as Users and groups opens it: refused, nothing stored
            HttpClient clerk = Session("G3PWDA");
            const string page = "Change_Password.aspx?USERID=UR3312";
            Assert.Contains("You do not have the rights for this operation.", Post(clerk, page, clerk.GetStringAsync(site.Url + page).Result, new Dictionary<string, string> { { "txtNewPwd", "Secret#12345" }, { "txtConfirmPwd", "Secret#12345" }, { "btnOk", "OK" } }));
            Assert.Equal(stored, Sql("SELECT PASSWARD FROM USERMASTER WHERE USERID = 'UR3312'"));
            // the administrator resets it from the users list
            Login();
            // Login switches the shared client to the administrator, who posts the same page for
            // the other user.
            Post(page, Get(page), new Dictionary<string, string> { { "txtNewPwd", "Secret#12345" }, { "txtConfirmPwd", "Secret#12345" }, { "btnOk", "OK" } });
            Assert.NotEqual(stored, Sql("SELECT PASSWARD FROM USERMASTER WHERE USERID = 'UR3312'"));
        }

        [Fact]
        public void LogoutEndsTheSession()
        {
            Login();
            // Before logout, the page has no script that sends the top window to the login page.
            Assert.DoesNotContain("window.top.location.href", http.GetStringAsync(site.Url + "NewGroup.aspx?ACTIONTYPE=1&GROUPID=0").Result);
            // Logout answers with a 302 redirect, which is not followed.
            Assert.Equal(HttpStatusCode.Found, http.GetAsync(site.Url + "logout.aspx").Result.StatusCode);
            // the administration pages send the browser back to the login page
            Assert.Contains("window.top.location.href=\"/Default.aspx\"", http.GetStringAsync(site.Url + "NewGroup.aspx?ACTIONTYPE=1&GROUPID=0").Result);
        }
        [Fact]
        public void TheWorkflowListShowsTheWorkflows()
        {
            // CREATEDBY is UR0001; the list must show that user's name, ADMIN, in place of the id.
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY) VALUES ('WF00000901', 'Approval', 'Two-step approval', 'UR0001')");
            Login();
            string list = http.GetStringAsync(site.Url + "WFList.aspx").Result;
            Assert.Matches("<td[^>]*>Approval</td>", list);
            Assert.Matches("<td[^>]*>ADMIN</td>", list);   // its creator's name
        }
    }
}
