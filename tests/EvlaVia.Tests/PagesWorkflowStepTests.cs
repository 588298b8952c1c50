/*
 * Runs a one-step workflow end to end over HTTP as ADMIN and checks the database after each page
 * post. The test seeds a workflow and its step by SQL and starts it through WFInitiate on document
 * FL00000001. It then reads back the instance's current step and next participant. Next it adds a
 * transition that completes the workflow, opens WFProcess on the instance and commits that
 * transition. Finally it expects a user-action row carrying the comment and the instance flagged
 * completed.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The site's workflow pages over HTTP: starting a workflow on a document and acting on its step.</summary>
    [Collection("site")]
    public class PagesWorkflowStepTests : SitePage
    {
        public PagesWorkflowStepTests(SiteFixture site) : base(site, redirect: false, hidden: true, decode: true) { }

        [Fact]
        public void AUserStartsAWorkflowOnADocumentAndActsOnItsStep()
        {
            string page0 = http.GetStringAsync(site.Url + "Default.aspx").Result;
            Post("Default.aspx", page0, new Dictionary<string, string> { { "txtUserName", "ADMIN" }, { "txtPassword", SiteFixture.AdminPassword }, { "btnLogin", "Login" } });
            http.GetStringAsync(site.Url + "Main.aspx").Wait();   // the explorer opens the workflow library's connection; it starts workflows
            Sql("UPDATE USERMASTER SET FULLNAME = 'Site Administrator' WHERE USERID = 'UR0001'");
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, MANAGERS, WATCHERS) VALUES ('WF00000902', 'Review', 'One-step review', 'UR0001', 'UR0001', '')");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('ST00000902', 'WF00000902', 1, 'Read it', 'Read the offer', 'UR0001', 2, '')");
            // The same address serves as both the GET target and the POST target, so the commit
            // goes back to the page that rendered the form.
            const string page = "WFInitiate.aspx?WFID=WF00000902&DOCID=FL00000001";
            string form = http.GetStringAsync(site.Url + page).Result;
            Assert.Contains(">Read it<", form);      // the first step
            Assert.Contains(">offer.txt<", form);    // the document
            // COMMIT travels in __EVENTARGUMENT and the comment in txtComments. The reply carries
            // script that refreshes the parent cabinet.
            string started = Post(page, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT" }, { "txtComments", "Please read" } });
            Assert.Contains("parent.update_cabinet();", started);
            // The document is identified by DOCIDS holding the single id, which is the value
            // passed as DOCID in the query.
            Assert.Equal("ST00000902", Sql("SELECT CURRENTSTEP FROM WFINSTANCEMASTER WHERE WFID = 'WF00000902' AND DOCIDS = 'FL00000001'"));
            Assert.Equal("UR0001", Sql("SELECT D.NEXTPARTICIPANT FROM WFINSTANCEDETAILS D INNER JOIN WFINSTANCEMASTER I ON I.INSTANCEID = D.INSTANCEID WHERE I.WFID = 'WF00000902'"));
            // the participant takes the step's one transition, which completes the workflow
            Sql("INSERT INTO WFSTEPTRANSITIONS (TRANSID, STEPID, ORDERNO, ACTIONNAME, COMPLETESWF, MOVESTOSTEP) VALUES ('TR00000902', 'ST00000902', 1, 'Approve', 1, '')");
            // The instance id is read as text because it goes into WFProcess's WFID parameter and,
            // unquoted, into the later SQL statements.
            string instance = Sql("SELECT INSTANCEID FROM WFINSTANCEMASTER WHERE WFID = 'WF00000902'").ToString();
            string process = "WFProcess.aspx?WFID=" + instance + "&TREETAG=WFLOWATM";
            string step = http.GetStringAsync(site.Url + process).Result;
            Assert.Contains(">offer.txt<", step);
            // The argument is COMMIT, then the transition id, then an empty trailing field, as in
            // COMMIT##TR00000902##. Here the comment field is txtComment, unlike WFInitiate's
            // txtComments.
            string acted = Post(process, step, new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT##TR00000902##" }, { "txtComment", "Approved" } });
            // The join runs through PROCESSID, and the comment text singles out the row written by
            // this action.
            Assert.Equal("TR00000902", Sql("SELECT A.TRANSID FROM WFUSERACTIONS A INNER JOIN WFINSTANCEDETAILS D ON D.PROCESSID = A.PROCESSID WHERE D.INSTANCEID = " + instance + " AND A.COMMENTS = 'Approved'"));
            // The expected value is the boolean true, so Sql hands back the bit column as a bool
            // rather than as text.
            Assert.Equal(true, Sql("SELECT COMPLETED FROM WFINSTANCEMASTER WHERE INSTANCEID = " + instance));   // the transition completes the workflow
        }
    }
}
