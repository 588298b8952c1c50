/*
 * Seeds a second user, two routed tasks and a workflow by SQL. It then checks from that user's own
 * HTTP client that Main's GetTaskIndicators returns one alert per event, and nothing more once
 * each has been opened. ADMIN, on the test's main client, adds a note to one task, forwards the
 * other to the new user and starts a workflow whose step is hers. The JSON reply is split by regex
 * into event id, title, content, type and task id, and each alert is opened in PopupAlert.aspx.
 * The seeded rows are deleted after the assertions.
 */
using System;
using System.Linq;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Alerts: what the explorer's script asks Main for on load and on its timer (GetTaskIndicators),
    /// a note, a forwarded task and a workflow step for another user, each shown once in PopupAlert.</summary>
    [Collection("site")]
    public class PopupAlertsTests : SitePage
    {
        public PopupAlertsTests(SiteFixture site) : base(site, hidden: true, decode: true) { }

        /// <summary>
        /// Posts an empty JSON body to the page method with the given client and returns the raw
        /// reply, so either session can be polled.
        /// </summary>
        string Alerts(HttpClient c) => c.PostAsync(site.Url + "Main.aspx/GetTaskIndicators", new StringContent("{}", Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;

        [Fact]
        public void ANoteAForwardedTaskAndAWorkflowStepAreEachShownOnce()
        {
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, FULLNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR0102', 'BRENNA', 'Brenna Lee', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            // The first task is owned by ADMIN and assigned to the new user, so ADMIN's note
            // reaches her. The second is owned by UR0002 and assigned to ADMIN, so ADMIN can
            // forward it.
            Sql("INSERT INTO TASKROUTING (TASKID, TASKTYPE, TASKTITLE, DUEDATE, PRIORITY, OWNERID, USERID, STATUS) VALUES ('TR00001020', 'TASK OUT', 'Check the offer', '2031-03-01', 'N', 'UR0001', 'UR0102', 'C'), ('TR00001021', 'TASK OUT', 'Sign the lease', '2031-03-01', 'N', 'UR0002', 'UR0001', 'C')");
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, MANAGERS, WATCHERS) VALUES ('WF00001020', 'Claim approval', '', 'UR0001', 'UR0001', '')");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('ST00001020', 'WF00001020', 1, 'Approve', '', 'UR0102', 2, '')");
            Sql("INSERT INTO WFSTEPTRANSITIONS (TRANSID, STEPID, ORDERNO, ACTIONNAME, COMPLETESWF, MOVESTOSTEP) VALUES ('TR00001020', 'ST00001020', 1, 'Approved', 1, '')");
            var brenna = Session("BRENNA");
            brenna.GetStringAsync(site.Url + "Main.aspx").Wait();
            // Before any event exists, the page method returns a null d.
            Assert.Contains("{\"d\":null}", Alerts(brenna));

            // ADMIN: a note on BRENNA's task, CARL's (CLERK's) task forwarded to her, a workflow started whose step is hers
            LoginToExplorer();
            string notes = "TaskNotes.aspx?TID=TR00001020&UType=O";
            Post(notes, Get(notes), "TxtNewNotes", "Please answer by Friday", "BtnSave", "Save");
            string task = "DocumentTask.aspx?TaskType=TI&TID=TR00001021";
            // The first post fires ChkForwardTo as the event target, and its reply is the form
            // that the second post saves with the chosen user.
            string html = Post(task, Get(task), "__EVENTTARGET", "ChkForwardTo", "ChkForwardTo", "ChkForwardTo");
            Post(task, html, "ChkForwardTo", "ChkForwardTo", "DDLForwardToUsers", "UR0102", "BtnSave", "Save");
            string start = "WFInitiate.aspx?WFID=WF00001020&DOCID=FL00000001";
            string r = Post(start, Get(start), "__EVENTARGUMENT", "COMMIT", "txtComments", "Please approve");
            // If no instance was created, WFInitiate's reply is thrown so the failure shows the
            // page.
            string instance = Sql("SELECT INSTANCEID FROM WFINSTANCEMASTER WHERE WFID = 'WF00001020'")?.ToString() ?? throw new Exception(r);

            // each as the script opens it: PopupAlert with the event's id, title, content, type and task (it marks it shown)
            var shown = Regex.Matches(Alerts(brenna), "\"(\\d+),([^,\"]*),([^\"]*),1,(\\w+),(\\w+)\"").Cast<Match>().ToList();
            // Each alert is reduced to its type and task id, as in NOTEIN TR00001020, and the list
            // is sorted, so the order of the reply does not matter.
            Assert.Equal(new[] { "NOTEIN TR00001020", "TASKIN TR00001021", "WFTASKS " + instance }, shown.Select(m => m.Groups[4].Value + " " + m.Groups[5].Value).OrderBy(t => t));
            foreach (Match m in shown)
            {
                // Regex.Unescape undoes the backslash escapes that the JSON string carries before
                // the values go back into the query.
                string title = Regex.Unescape(m.Groups[2].Value), content = Regex.Unescape(m.Groups[3].Value);
                Assert.Contains(content, System.Net.WebUtility.HtmlDecode(brenna.GetStringAsync(site.Url + "PopupAlert.aspx?EventId=" + m.Groups[1].Value + "&TaskTitle=" + Uri.EscapeDataString(title)
                    + "&TaskContent=" + Uri.EscapeDataString(content) + "&TaskId=" + m.Groups[5].Value + "&EventType=" + m.Groups[4].Value).Result));   // the text as shown
            }
            Assert.Contains("{\"d\":null}", Alerts(brenna));   // each once

            // Instance details are deleted before their master row, and transitions before their
            // step and workflow.
            Sql("DELETE FROM WFINSTANCEDETAILS WHERE INSTANCEID = " + instance);
            Sql("DELETE FROM WFINSTANCEMASTER WHERE INSTANCEID = " + instance);
            Sql("DELETE FROM WFSTEPTRANSITIONS WHERE TRANSID = 'TR00001020'");
            Sql("DELETE FROM WFSTEPS WHERE STEPID = 'ST00001020'");
            Sql("DELETE FROM WFMASTER WHERE WFID = 'WF00001020'");
            Sql("DELETE FROM TASKROUTING WHERE TASKID IN ('TR00001020', 'TR00001021')");
        }
    }
}
