/*
 * Drives the site over HTTP as ADMIN to check the explorer's per-document Workflow menu before and
 * after a workflow starts. The test uploads a file, then ties it to a new profile and a one-step
 * workflow by direct SQL, and asks Main's callback for the menu. It then starts the workflow
 * through WFInitiate and asks again. The second callback posts the first menu response as its form
 * source. It expects the running step's transition where the workflow used to be.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The explorer's grid context menu "Workflow" (Main's GenerateWorkMenu, built on callbackMain's "WORKFLOW##<id>"):
    /// a document with a profile is offered the workflows it may start; once one runs, the menu holds its step's actions,
    /// under the "Take action" header, which cannot be clicked.</summary>
    [Collection("site")]
    public class PagesWorkflowMenuTests : SitePage
    {
        public PagesWorkflowMenuTests(SiteFixture site) : base(site, redirect: false, hidden: true, decode: true) { }

        [Fact]
        public void ADocumentsWorkflowMenuOffersItsWorkflowsThenItsStepsActions()
        {
            string page0 = http.GetStringAsync(site.Url + "Default.aspx").Result;
            Post("Default.aspx", page0, new Dictionary<string, string> { { "txtUserName", "ADMIN" }, { "txtPassword", SiteFixture.AdminPassword }, { "btnLogin", "Login" } });
            string main = http.GetStringAsync(site.Url + "Main.aspx").Result;
            var upload = new MultipartFormDataContent();
            upload.Add(new ByteArrayContent(Encoding.UTF8.GetBytes("terms")), "file", "terms.txt");
            // UploadFile.aspx answers with the new document's id as its whole body, so the trimmed
            // text is the id that every later SQL statement and callback keys on.
            string id = http.PostAsync(site.Url + "UploadFile.aspx?FolderID=FD00000001", upload).Result.Content.ReadAsStringAsync().Result.Trim();
            Sql("UPDATE USERMASTER SET FULLNAME = 'Site Administrator' WHERE USERID = 'UR0001'");   // as the workflow tests start workflows
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME) VALUES ('PR9310', 'Terms')");
            // The profile id is written both into the document's PROFID and into the workflow's
            // AVAILABLEPROFILES, and the first menu assertion relies on that link.
            Sql("UPDATE CONTAINER SET PROFID = 'PR9310' WHERE FILEID = '" + id + "'");
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, MANAGERS, WATCHERS, ISVALID, AVAILABLEPROFILES) VALUES ('WF00000931', 'Sign-off', 'One step', 'UR0001', 'UR0001', '', 1, 'PR9310')");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('ST00000931', 'WF00000931', 1, 'Sign', 'Sign the terms', 'UR0001', 2, '')");
            Sql("INSERT INTO WFSTEPTRANSITIONS (TRANSID, STEPID, ORDERNO, ACTIONNAME, COMPLETESWF, MOVESTOSTEP) VALUES ('TR00000931', 'ST00000931', 1, 'Signed', 1, '')");

            // The callback argument is the WORKFLOW## prefix followed by the uploaded document's
            // id, posted with the hidden fields of the Main page fetched after login.
            string menu = Post("Main.aspx", main, new Dictionary<string, string> { { "__EVENTTARGET", "callbackMain" }, { "__EVENTARGUMENT", "WORKFLOW##" + id } });
            Assert.Matches("data-item-name=\"WF00000931\"><a href=\"[^\"]+\">Sign-off<", menu);

            string start = "WFInitiate.aspx?WFID=WF00000931&DOCID=" + id;
            // The start posts WFInitiate's freshly fetched form with COMMIT and a comment. Its
            // reply is not checked here, because the second menu shows the result.
            Post(start, http.GetStringAsync(site.Url + start).Result, new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT" }, { "txtComments", "Sign please" } });
            // The previous menu response is reused as the form to post back, so its hidden fields
            // travel with the second callback.
            menu = Post("Main.aspx", menu, new Dictionary<string, string> { { "__EVENTTARGET", "callbackMain" }, { "__EVENTARGUMENT", "WORKFLOW##" + id } });
            // The header is rendered disabled, with an anchor that has no href, so it cannot be
            // clicked.
            Assert.Matches("data-item-name=\"TAKEACTION\" aria-disabled=\"true\"[^>]*><a>", menu);
            Assert.Matches("data-item-name=\"TR00000931\"><a href=\"[^\"]+\">\\s*Signed<", menu);
            // Once the document's workflow is running, the workflow itself is no longer offered.
            Assert.DoesNotContain("data-item-name=\"WF00000931\"", menu);
        }
    }
}
