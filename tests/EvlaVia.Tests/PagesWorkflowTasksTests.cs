/*
 * Checks the pages that act on a running workflow: delegation, history, comments, the document
 * list, the explorer's task indicator, the action report and the API's workflow lists. Each test
 * calls Start with its own workflow, step and transition ids, so its instance rows are told apart
 * from those of other tests. Start logs in and makes sure a second user exists. It then seeds the
 * workflow, starts it on FL00000001 and only afterwards adds the completing transition. Tests
 * assert on decoded page text, JSON or XML replies, and database rows.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The workflow pages opened on a running workflow: delegating its step, its history and all its
    /// comments, its documents.</summary>
    [Collection("site")]
    public class PagesWorkflowTasksTests : SitePage
    {
        public PagesWorkflowTasksTests(SiteFixture site) : base(site, redirect: false, hidden: true, decode: true) { }

        /// <summary>ADMIN logs in, opens the explorer and starts the one-step workflow wfid on offer.txt with a comment
        /// (WFInitiate's "COMMIT"); the new instance's id.</summary>
        string Start(string wfid, string stepid, string transid)
        {
            LoginToExplorer();   // the explorer opens the workflow library's connection
            Sql("UPDATE USERMASTER SET FULLNAME = 'Site Administrator' WHERE USERID = 'UR0001'");
            // Several tests call Start against the same database, so the second user is inserted
            // only when absent. The new user copies ADMIN's stored password value.
            if (Sql("SELECT COUNT(*) FROM USERMASTER WHERE USERID = 'UR0011'").ToString() == "0")
                Sql("INSERT INTO USERMASTER (USERID, USERNAME, FULLNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR0011', 'REVIEWER', 'Rita Reviewer', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            // The workflow name is built from its id, for example Check WF00000912, and the
            // history, document-list, indicator and report assertions look for that text.
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, MANAGERS, WATCHERS) VALUES ('" + wfid + "', 'Check " + wfid + "', '', 'UR0001', 'UR0001', '')");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('" + stepid + "', '" + wfid + "', 1, 'Check it', 'Check the offer', 'UR0001', 2, '')");
            string page = "WFInitiate.aspx?WFID=" + wfid + "&DOCID=FL00000001";
            // The form is fetched first so that the post carries that page's own hidden fields.
            string started = Post(page, Get(page), new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT" }, { "txtComments", "Please check " + wfid } });
            Assert.Contains("parent.update_cabinet();", started);
            // The transition is inserted after the workflow has started. It has COMPLETESWF 1 and
            // no next step, so taking it ends the workflow.
            Sql("INSERT INTO WFSTEPTRANSITIONS (TRANSID, STEPID, ORDERNO, ACTIONNAME, COMPLETESWF, MOVESTOSTEP) VALUES ('" + transid + "', '" + stepid + "', 1, 'Checked', 1, '')");
            // Each workflow id is unique to one test, so this query finds the single instance just
            // started.
            return Sql("SELECT INSTANCEID FROM WFINSTANCEMASTER WHERE WFID = '" + wfid + "'").ToString();
        }

        [Fact]
        public void AParticipantDelegatesTheStepToAnotherUser()
        {
            string instance = Start("WF00000911", "ST00000911", "TR00000911");
            string page = "WFDelegateTask.aspx?WFINSID=" + instance;
            string form = Get(page);
            Assert.Contains("Rita Reviewer", form);                 // the users and groups offered
            // drpUser carries a user id. Another test passes a group id such as GR0001 in the same
            // field.
            string done = Post(page, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT" }, { "drpUser", "UR0011" } });
            Assert.Contains("HideProcessWindow(); RefreshWFList();", done);
            // Both columns are compared trimmed, so any padding stored with the id does not affect
            // the check.
            Assert.Equal("UR0011", Sql("SELECT DELEGATEDTO FROM WFINSTANCEDETAILS WHERE INSTANCEID = " + instance).ToString().Trim());
            Assert.Equal("UR0001", Sql("SELECT DELEGATEDBY FROM WFINSTANCEDETAILS WHERE INSTANCEID = " + instance).ToString().Trim());
        }

        [Fact]
        public void ADocumentsWorkflowHistoryAndAllItsCommentsAreShown()
        {
            string instance = Start("WF00000912", "ST00000912", "TR00000912");
            string process = "WFProcess.aspx?WFID=" + instance + "&TREETAG=WFLOWATM";
            // Taking the completing transition here gives the history a Completed status and gives
            // the comments page a second comment.
            Post(process, Get(process), new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT##TR00000912##" }, { "txtComment", "Checked twice" } });
            // the history of offer.txt as the explorer opens it for a document: its workflows offered, the latest shown
            string history = WebUtility.HtmlDecode(Get("WF_WorkFlowHistory.aspx?INSTANCEID=-1&FILEID=FL00000001&FILENAME=offer.txt"));
            Assert.Contains(">offer.txt<", history);
            Assert.Contains("Check WF00000912 [", history);           // the workflow among the document's workflows
            Assert.Contains(">Check it<", history);                   // its step
            Assert.Contains("Completed", history);                    // its status (the taken transition completes it)
            string comments = WebUtility.HtmlDecode(Get("WFAllComents.aspx?WFINSID=" + instance));
            Assert.Contains(">Please check WF00000912<", comments);   // the comment it was started with
            Assert.Contains(">Checked twice<", comments);             // the comment of the step's action
            // The start comment must appear before the action comment, so the comments page lists
            // them in the order they were made.
            Assert.True(comments.IndexOf("Please check WF00000912") < comments.IndexOf("Checked twice"));
            // the history log the desktop's workflow history (032) and the action report read
            Assert.Equal("Checked", Sql("SELECT A.TRANSITIONNAME FROM WFUSERACTIONS_LOG A INNER JOIN WFINSTANCEDDETAILS_LOG D ON D.PROCESSID = A.PROCESSID WHERE D.INSTANCEID = " + instance + " AND A.ACTIONBY = 'ADMIN'"));
        }

        [Fact]
        public void AWorkflowsDocumentsAreListed()
        {
            string instance = Start("WF00000913", "ST00000913", "TR00000913");
            // The page takes the instance id and the document's id and name, and lists both the
            // workflow and the document.
            string docs = WebUtility.HtmlDecode(Get("WFDocsList.aspx?INSTANCEID=" + instance + "&FILEID=FL00000001&FILENAME=offer.txt"));
            Assert.Contains("Check WF00000913 [", docs);              // the workflow
            Assert.Contains(">offer.txt<", docs);                     // its document
        }

        [Fact]
        public void TheDelegatingUserIsNotOfferedAndAStepOfAnotherInstanceIsNotTouched()
        {
            string first = Start("WF00000914", "ST00000914", "TR00000914");
            // Two instances are started by the same user, and only the second is delegated. The
            // first then shows whether the delegation reached beyond its own instance.
            string second = Start("WF00000915", "ST00000915", "TR00000915");
            string page = "WFDelegateTask.aspx?WFINSID=" + second;
            string form = Get(page);
            // The match is on the option value, so ADMIN's id must not be among the offered
            // choices.
            Assert.DoesNotContain("value=\"UR0001\"", form);           // the user himself is left out of the list
            Assert.Contains("value=\"GR0001\"", form);                 // groups are offered
            Post(page, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT" }, { "drpUser", "GR0001" } });
            Assert.Equal("GR0001", Sql("SELECT DELEGATEDTO FROM WFINSTANCEDETAILS WHERE INSTANCEID = " + second).ToString().Trim());
            // ISNULL maps a missing delegate to an empty string, so an untouched row compares
            // equal to "".
            Assert.Equal("", Sql("SELECT ISNULL(DELEGATEDTO, '') FROM WFINSTANCEDETAILS WHERE INSTANCEID = " + first).ToString());
        }

        [Fact]
        public void TheExplorerTellsAParticipantOfHisNewStepOnce()
        {
            string instance = Start("WF00000916", "ST00000916", "TR00000916");
            // An ASP.NET page method is called with an empty JSON object as its body.
            var call = new StringContent("{}", System.Text.Encoding.UTF8, "application/json");
            string told = http.PostAsync(site.Url + "Main.aspx/GetTaskIndicators", call).Result.Content.ReadAsStringAsync().Result;
            // The indicator entry is comma-separated: the workflow name, the step name, 1, the
            // event type WFTASKS and the instance id.
            Assert.Contains(",Check WF00000916,Check it,1,WFTASKS," + instance, told);   // the explorer's indicator (WF_CHECKNEWEVENTS)
            // A second poll must not add a notification row, so exactly one row remains for this
            // user, type and instance.
            http.PostAsync(site.Url + "Main.aspx/GetTaskIndicators", new StringContent("{}", System.Text.Encoding.UTF8, "application/json")).Wait();
            Assert.Equal("1", Sql("SELECT COUNT(*) FROM EVENTNOTIFICATION WHERE USERID = 'UR0001' AND EVENTTYPE = 'WFTASKS' AND REFID = '" + instance + "'").ToString());
        }

        [Fact]
        public void TheActionReportCountsTheStepsAUserActedOn()
        {
            string instance = Start("WF00000917", "ST00000917", "TR00000917");
            string process = "WFProcess.aspx?WFID=" + instance + "&TREETAG=WFLOWATM";
            Post(process, Get(process), new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT##TR00000917##" }, { "txtComment", "Done" } });
            string report = WebUtility.HtmlDecode(Get("ShowReport.aspx?reportName=AReport1"));   // the user's actions by workflow and step (WF_REPORTS 1)
            // The regex requires the three cells to be adjacent in one row: the workflow name, the
            // step name and a count of 1.
            Assert.Matches("data-field=\"WFNAME\">Check WF00000917</td><td data-field=\"STEPNAME\">Check it</td><td data-field=\"PROCESSCOUNT\">1<", report);
        }

        [Fact]
        public void TheApiListsTheWorkflowsWaitingForAUserAndThoseHeManages()
        {
            string instance = Start("WF00000918", "ST00000918", "TR00000918");
            // The delegation is written directly, so the API sees a step handed to the second user
            // without going through the delegation page.
            Sql("UPDATE WFINSTANCEDETAILS SET DELEGATEDTO = 'UR0011' WHERE INSTANCEID = " + instance);   // the step handed on
            string token = http.GetStringAsync(site.Url + "ApiToken.ashx?UserID=UR0001&UserName=ADMIN").Result.Trim();
            // Both calls use the same token, and only Mode differs between them: 0 here and 2
            // below.
            string mine = http.GetStringAsync(site.Url + "MelranexAPI/WorkFlowList?TokenID=" + token + "&Mode=0").Result;   // WF_FILLWORKFLOW 0
            string managed = http.GetStringAsync(site.Url + "MelranexAPI/WorkFlowList?TokenID=" + token + "&Mode=2").Result;
            Assert.DoesNotContain("Check WF00000918", mine);                      // delegated away: no longer waiting for him
            Assert.Contains("<InstanceID>" + instance + "</InstanceID>", managed); // he manages it
            // The participant is reported by user name, that of the delegate, not by id.
            Assert.Contains("<Participants>REVIEWER</Participants>", managed);   // the step now waits for the delegate
        }
    }
}
