/*
 * Calls the page methods behind the Save of the workflow and transition windows directly as JSON
 * posts and checks their T/F answers, after confirming each page's script calls them. The edit
 * pages for the seeded workflow and step are fetched first, so the later checks run with that
 * workflow and step open.
 */
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The workflow window's and the transition window's Save ask the pages' own checks
    /// (IsDuplicateWorkflow, IsDuplicateTransition) before they post their save.</summary>
    [Collection("site")]
    public class DuplicateWorkflowNameTests : SitePage
    {
        public DuplicateWorkflowNameTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        /// <summary>
        /// Ask posts JSON to page/method and captures the value of "d"; the optional quote lets it
        /// read a string or a bare value, and the capture stops at a quote or closing brace, e.g.
        /// {"d":"T"} gives T.
        /// </summary>
        string Ask(string page, string method, string json) =>
            Regex.Match(http.PostAsync(site.Url + page + "/" + method, new StringContent(json, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result, "\"d\":\"?([^\"}]*)").Groups[1].Value;

        [Fact]
        public void ASecondWorkflowOrTransitionOfTheSameNameIsRefused()
        {
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, MANAGERS, WATCHERS) VALUES ('WF00010101', 'Claims 101', '', 'UR0001', 'UR0001', '')");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('ST00010101', 'WF00010101', 1, 'Approve', '', 'UR0001', 2, '')");
            Sql("INSERT INTO WFSTEPTRANSITIONS (TRANSID, STEPID, ORDERNO, ACTIONNAME, COMPLETESWF, MOVESTOSTEP) VALUES ('TR00010101', 'ST00010101', 1, 'Done', 1, '')");
            LoginToExplorer();
            // a new workflow: Save asks IsDuplicateWorkflow, then posts SAVEWORKFLOW
            Assert.Contains("PageMethods.IsDuplicateWorkflow(txtWFName.GetText()", Get("WFNewWorkflow.aspx?MODE=N"));
            // "claims 101 " differs from the stored "Claims 101" in case and a trailing space, yet
            // it must still be reported as a duplicate.
            Assert.Equal("T", Ask("WFNewWorkflow.aspx", "IsDuplicateWorkflow", "{\"WFName\":\"claims 101 \"}"));
            Assert.Equal("F", Ask("WFNewWorkflow.aspx", "IsDuplicateWorkflow", "{\"WFName\":\"Claims 102\"}"));
            // a new transition of the workflow's step: Save asks IsDuplicateTransition, then posts SAVETRANS
            Get("WFNewWorkflow.aspx?MODE=E&WFID=WF00010101");
            // With WF00010101 opened for editing, its own name is not counted as a duplicate.
            Assert.Equal("F", Ask("WFNewWorkflow.aspx", "IsDuplicateWorkflow", "{\"WFName\":\"Claims 101\"}"));   // its own name
            Get("WFNewStep.aspx?MODE=E&STEPID=ST00010101");
            Assert.Contains("PageMethods.IsDuplicateTransition(txtActionName.GetText()", Get("WFNewTransition.aspx?MODE=N"));
            // DONE must match the seeded transition Done regardless of case.
            Assert.Equal("T", Ask("WFNewTransition.aspx", "IsDuplicateTransition", "{\"ActionName\":\"DONE\"}"));
            Assert.Equal("F", Ask("WFNewTransition.aspx", "IsDuplicateTransition", "{\"ActionName\":\"Send on\"}"));
        }
    }
}
