/*
 * Checks the two-stage delete of the workflow list. WF00010901 gets a running instance row and
 * WF00010902 gets none. Main's CheckWFreference must refuse the first and confirm the second. The
 * test then posts WFList's DeleteWF callback with the idle workflow's row focused, checks that
 * only it was removed, and deletes the busy rows.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The workflow list's Delete asks Main's CheckWFreference first: a workflow with a running
    /// instance gets SW29 (refused), one without SW26 (the confirm), after which WFList's callback deletes it.</summary>
    [Collection("site")]
    public class WorkflowDeleteTests : SitePage
    {
        public WorkflowDeleteTests(SiteFixture site) : base(site) { }

        /// <summary>
        /// The quote after "d": is optional, so string and non-string replies both work; the
        /// capture stops at the next quote or closing brace.
        /// </summary>
        string Method(string name, string json) =>
            Regex.Match(http.PostAsync(site.Url + "Main.aspx/" + name, new StringContent(json, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result, "\"d\":\"?([^\"}]*)").Groups[1].Value;

        [Fact]
        public void AWorkflowWithARunningInstanceIsRefusedAndOneWithoutIsDeleted()
        {
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY) VALUES ('WF00010901', 'Busy 109', '', 'UR0001'), ('WF00010902', 'Idle 109', '', 'UR0001')");
            Sql("INSERT INTO WFINSTANCEMASTER (INSTANCEID, WFID, WFNAME_LOG, DOCIDS, INITIATEDATE, INITIATEDBY_LOG, PROCESSID, CURRENTSTEP, CURRENTSTEPNAME) VALUES (1091, 'WF00010901', 'Busy 109', 'FL00010901', GETDATE(), 'ADMIN', 10911, 'ST00010901', 'Approve')");
            LoginToExplorer();
            string list = Get("WFList.aspx");
            // the page tells SW29 from SW26 by SW29's opening words
            Assert.Contains("var wfInUse = 'This workflow cannot be deleted:'", list);
            Assert.StartsWith("This workflow cannot be deleted:", Method("CheckWFreference", "{\"WFID\":\"WF00010901\"}"));
            Assert.Equal("Delete this Workflows?", Method("CheckWFreference", "{\"WFID\":\"WF00010902\"}"));

            var keys = new List<string>();
            // Row keys are gathered in page order, so IndexOf gives the row index that
            // GrdMain$FocusedRow expects, or -1 if the workflow is not listed.
            foreach (Match m in Regex.Matches(list, "<tr[^>]* data-key=\"(WF[^\"]*)\"")) keys.Add(m.Groups[1].Value);
            Post("WFList.aspx", list, new Dictionary<string, string> { { "__EVENTTARGET", "callbackMain" }, { "__EVENTARGUMENT", "DeleteWF" }, { "GrdMain$FocusedRow", keys.IndexOf("WF00010902").ToString() } });
            Assert.Equal(0, Sql("SELECT COUNT(*) FROM WFMASTER WHERE WFID = 'WF00010902'"));
            Assert.Equal(1, Sql("SELECT COUNT(*) FROM WFMASTER WHERE WFID = 'WF00010901'"));
            // The instance row goes before its workflow, leaving no instance that names a deleted
            // workflow.
            Sql("DELETE FROM WFINSTANCEMASTER WHERE INSTANCEID = 1091");
            Sql("DELETE FROM WFMASTER WHERE WFID = 'WF00010901'");
        }
    }
}
