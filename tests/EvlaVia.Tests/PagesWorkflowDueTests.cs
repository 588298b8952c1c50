/*
 * Sets up a two-step workflow in SQL, with each step's days in DUEBY and its hours and minutes in
 * DUETIME. It starts the workflow on an uploaded file and checks the due date at each stage.
 * WFInitiate's form shows the first step's due date, and starting writes an instance row due that
 * many minutes after assignment. Taking the transition then assigns the second step with its own
 * due date.
 */
using System;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A workflow step is due after its days and its hours and minutes (WFSTEPS.DUEBY and DUETIME as the step
    /// editor stores them): on WFInitiate's form, when the workflow starts and when an action moves it on.</summary>
    [Collection("site")]
    public class PagesWorkflowDueTests : SitePage
    {
        public PagesWorkflowDueTests(SiteFixture site) : base(site, redirect: false, hidden: true, decode: true) { }

        [Fact]
        public void AStepIsDueAfterItsDaysHoursAndMinutes()
        {
            LoginToExplorer();
            string id = Upload("UploadFile.aspx?FolderID=FD00000001", "order66.txt", "order");
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, INITIATORS, MANAGERS, WATCHERS, ISVALID) VALUES ('WF00006601', 'Order 66', 'Order', 'UR0001', 'GR0000', 'UR0001', '', 1)");
            // Check66 is due after 1 day and 04:30, which is 1440 + 270 = 1710 minutes; Ship66 is
            // due after 0 days and 02:15, which is 135 minutes.
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, DUETIME, REFDOCIDS) VALUES ('SI00006601', 'WF00006601', 1, 'Check66', 'Check it', 'UR0001', 1, '04:30', ''), ('SI00006602', 'WF00006601', 2, 'Ship66', 'Ship it', 'UR0001', 0, '02:15', '')");
            Sql("INSERT INTO WFSTEPTRANSITIONS (TRANSID, STEPID, ORDERNO, ACTIONNAME, COMPLETESWF, MOVESTOSTEP) VALUES ('TI00006601', 'SI00006601', 1, 'Checked', 0, 'SI00006602')");
            string start = "WFInitiate.aspx?WFID=WF00006601&DOCID=" + id, form = Get(start);
            // The due date is read from the value attribute of the dtDueDate input.
            string due = Regex.Match(Regex.Match(form, "<input[^>]*name=\"dtDueDate\"[^>]*>").Value, "value=\"([^\"]*)\"").Groups[1].Value;
            // Only the date part is compared, as the form shows it: now plus 1710 minutes.
            Assert.Equal(DateTime.Now.AddMinutes(1710).ToString("yyyy-MM-dd"), due);   // the form's due date: 1 day 04:30 on
            // The form's own due date is posted back with the start.
            Post(start, form, "__EVENTARGUMENT", "COMMIT", "txtComments", "Check please", "dtDueDate", due);
            // DATEDIFF measures the minutes between the step's assignment and its due date.
            Assert.Equal("1710", Sql("SELECT DATEDIFF(MINUTE, ASSIGNEDDATE, DUEDATE) FROM WFINSTANCEDETAILS WHERE STEPID = 'SI00006601'").ToString());
            string process = "WFProcess.aspx?WFID=" + Sql("SELECT INSTANCEID FROM WFINSTANCEMASTER WHERE WFID = 'WF00006601'") + "&TREETAG=WFLOWATM";
            // The Checked transition moves the instance from Check66 to Ship66, which assigns the
            // second step.
            Post(process, Get(process), "__EVENTARGUMENT", "COMMIT##TI00006601##", "txtComment", "Checked");
            Assert.Equal("135", Sql("SELECT DATEDIFF(MINUTE, ASSIGNEDDATE, DUEDATE) FROM WFINSTANCEDETAILS WHERE STEPID = 'SI00006602'").ToString());
        }
    }
}
