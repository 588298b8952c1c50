/*
 * Checks three close buttons by matching the onclick script in each page's markup. The task's
 * Cancel runs against a real workflow: the test inserts a file, workflow, step and transition with
 * ids ending 1150. It starts an instance through WFInitiate's COMMIT, snapshots the instance's
 * viewers, current step and completion, and opens the task. It then makes the same
 * ViewedBytoProcess call that Cancel's script makes and expects the snapshot back. The rows are
 * deleted at the end.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Text;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The audit trail's Close, a task's Cancel and the workflow list's Close close their
    /// window in Main (its HideGeneralWindow / HideProcessWindow); the task's Cancel leaves the task as it was.</summary>
    [Collection("site")]
    public class WindowCloseTests : SitePage
    {
        public WindowCloseTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void TheAuditTrailsCloseHidesItsWindow()
        {
            Login();
            // An empty FID with Mode=1 is enough for the page to render its Close button.
            Assert.Matches("name=\"btnClose\"[^>]*onclick=\"\\(function\\(s,e\\)\\{ parent\\.HideGeneralWindow\\(\\); \\}\\)", Get("AuditTrail.aspx?FID=&Mode=1"));
        }

        [Fact]
        public void ATasksCancelHidesItsWindowAndLeavesTheTaskAsItWas()
        {
            LoginToExplorer();
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00001150', 'claim1150.txt', '', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x74657874, 'N')");
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, MANAGERS, WATCHERS) VALUES ('WF00001150', 'Claim 1150', '', 'UR0001', 'UR0001', '')");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('ST00001150', 'WF00001150', 1, 'Review', 'Review it', 'UR0001', 2, '')");
            Sql("INSERT INTO WFSTEPTRANSITIONS (TRANSID, STEPID, ORDERNO, ACTIONNAME, COMPLETESWF, MOVESTOSTEP) VALUES ('TR00001150', 'ST00001150', 1, 'Reviewed', 1, '')");
            string start = "WFInitiate.aspx?WFID=WF00001150&DOCID=FL00001150";
            Post(start, Get(start), new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT" }, { "txtComments", "Please review" } });
            string instance = Sql("SELECT INSTANCEID FROM WFINSTANCEMASTER WHERE WFID = 'WF00001150'").ToString();
            // One string of the form "viewers|current step|completed"; ISNULL keeps a null viewer
            // list from turning the whole value null.
            string viewers = "SELECT ISNULL(INSTANCEVIEWBY, '') + '|' + CURRENTSTEP + '|' + CAST(COMPLETED AS VARCHAR) FROM WFINSTANCEMASTER WHERE INSTANCEID = " + instance;
            // Taken before the task page is opened, so it records the state that Cancel has to
            // restore.
            string before = Sql(viewers).ToString();

            // the task window (Next action, Reviewed) names ADMIN among its viewers; its Cancel takes him off and hides the window
            string page = Get("WFProcess.aspx?WFID=" + instance + "&TREETAG=WFLOWMW&TRANSID=TR00001150");
            // Opening the task window alone puts UR0001 at the front of the viewer list.
            Assert.StartsWith("UR0001|", Sql(viewers).ToString());
            Assert.Matches("name=\"btnCancel\"[^>]*onclick=\"\\(btnCancel_Click\\)", page);
            // The script posts blnView false with the id from the hdnWFInstanceID field, and only
            // hides both windows in the fetch's then, after the server has answered.
            Assert.Matches("function btnCancel_Click\\(\\) \\{\\s*fetch\\('WFProcess.aspx/ViewedBytoProcess', [^\\n]*blnView: false, InstanceID: document.getElementById\\('hdnWFInstanceID'\\).value[^\\n]*\\s*\\.then\\(function \\(\\) \\{ parent.HideProcessWindow\\(\\); parent.HideGeneralWindow\\(\\); \\}\\)", page);
            // The page's script does not run here, so the test sends its request body itself.
            var body = new StringContent("{\"blnView\":false,\"InstanceID\":\"" + instance + "\"}", Encoding.UTF8, "application/json");
            Assert.True(http.PostAsync(site.Url + "WFProcess.aspx/ViewedBytoProcess", body).Result.IsSuccessStatusCode);
            // After Cancel's call, viewers, current step and completion must all equal the
            // snapshot.
            Assert.Equal(before, Sql(viewers).ToString());

            // This must run before WFINSTANCEDETAILS is emptied, because its subquery finds the
            // instance's actions through those detail rows.
            Sql("DELETE FROM WFUSERACTIONS WHERE PROCESSID IN (SELECT PROCESSID FROM WFINSTANCEDETAILS WHERE INSTANCEID = " + instance + ")");
            Sql("DELETE FROM WFINSTANCEDETAILS WHERE INSTANCEID = " + instance);
            Sql("DELETE FROM WFINSTANCEMASTER WHERE INSTANCEID = " + instance);
            Sql("DELETE FROM WFSTEPTRANSITIONS WHERE TRANSID = 'TR00001150'");
            Sql("DELETE FROM WFSTEPS WHERE STEPID = 'ST00001150'");
            Sql("DELETE FROM WFMASTER WHERE WFID = 'WF00001150'");
            Sql("DELETE FROM CONTAINER WHERE FILEID = 'FL00001150'");
        }

        [Fact]
        public void TheWorkflowListsCloseHidesItsWindow()
        {
            LoginToExplorer();
            // The menu item is found in the page's client state JSON, and its ItemClick handler
            // must hide the general window.
            Assert.Matches("\"id\":\"mnuClose\"[^}]*\"events\":\\{\"ItemClick\":\"function\\(s,e\\)\\{ parent\\.HideGeneralWindow\\(\\); \\}\"", Get("WFList.aspx"));
        }
    }
}
