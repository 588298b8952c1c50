using System.Net;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The workflow reports open from the explorer (the managers' under the toolbar's Reports, the
    /// participants' in mnuReport); a report lists its periods, workflows and steps, counts two workflows run, and its
    /// Export downloads a PDF.</summary>
    [Collection("site")]
    public class WorkflowReportsTests : SitePage
    {
        public WorkflowReportsTests(SiteFixture site) : base(site, hidden: true) { }

        [Fact]
        public void AWorkflowReportOpensFromTheExplorerCountsTwoWorkflowsAndExportsAPdf()
        {
            string main = LoginToExplorer();
            foreach (string item in new[] { "AReport1", "AReport2", "AReport3", "PReport1", "PReport2", "PReport3" }) Assert.Contains("data-item-name=\"" + item + "\"", main);
            foreach (string n in new[] { "1041", "1042" })
            {
                Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, MANAGERS, WATCHERS) VALUES ('WF0000" + n + "', 'Report " + n + "', '', 'UR0001', 'UR0001', '')");
                Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('ST0000" + n + "', 'WF0000" + n + "', 1, 'Sign " + n + "', '', 'UR0001', 1, '')");
                string start = "WFInitiate.aspx?WFID=WF0000" + n + "&DOCID=FL00000001";
                Post(start, Get(start), "__EVENTARGUMENT", "COMMIT", "txtComments", "Report " + n);
            }
            string page = "ShowReport.aspx?reportName=AReport3";
            string report = WebUtility.HtmlDecode(Get(page));
            Assert.Matches(">\\s*6 Month\\s*</option>", report);                        // the periods
            Assert.Matches(">\\s*Report 1042\\s*</option>", report);                    // the workflows
            Assert.Matches("value=\"ST00001041\">\\s*Sign 1041\\s*</option>", report);     // the steps, by name (their id the value)
            Assert.Contains("data-field=\"WFNAME\">Report 1041</td><td data-field=\"PROCESSCOUNT\">1<", report);
            Assert.Contains("data-field=\"WFNAME\">Report 1042</td><td data-field=\"PROCESSCOUNT\">1<", report);
            var pdf = Send(page, report, "cmbTimePeriod", "6 Month", "btnExport", "Export");
            Assert.Equal("application/pdf", pdf.Content.Headers.ContentType.MediaType);
            Assert.StartsWith("%PDF", System.Text.Encoding.ASCII.GetString(pdf.Content.ReadAsByteArrayAsync().Result, 0, 4));
        }
    }
}
