/*
 * Builds a workflow step by step through its designer pages: a step, its participant and a
 * transition whose hidden hdnEmail carries the non-member list. The saves then climb from
 * transition to step to workflow before the stored column is read. Reopening the workflow, its
 * step and the transition then shows that the list returns both in hdnEmail and in
 * WFNonmemberEmail's textarea.
 */
using System.Collections.Generic;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A transition's Others opens WFNonmemberEmail with the addresses it holds (hdnEmail); the
    /// list its OK hands back is saved with the transition and shown again when the transition is reopened.</summary>
    [Collection("site")]
    public class NonmemberEmailTests : SitePage
    {
        public NonmemberEmailTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void TheNonmemberAddressesAreKeptAndShownAgain()
        {
            LoginToExplorer();
            const string wf = "WFNewWorkflow.aspx?MODE=N", mails = "ann@corp.test;bob@corp.test";
            // CREATESTEPS##Check105 adds the step Check105. Its generated id is then read from the
            // STEPID cell of the answered grid.
            string form = Post(wf, Get(wf), new Dictionary<string, string> { { "__EVENTARGUMENT", "CREATESTEPS##Check105" }, { "txtWFName", "Notice 105" } });
            string stepPage = "WFNewStep.aspx?MODE=E&STEPID=" + Regex.Match(form, "data-field=\"STEPID\">([^<]+)<").Groups[1].Value;
            // Adds UR0001 as the step's participant.
            string step = Post(stepPage, Get(stepPage), new Dictionary<string, string> { { "__EVENTARGUMENT", "AddUser::UR0001::Administrator::Administrator::STEPPARTICIPANTS" }, { "txtStepName", "Check105" } });
            string trans = Get("WFNewTransition.aspx?MODE=N");
            // Others passes hdnEmail to the window URL encoded, so characters such as ";" and "@"
            // survive the query string.
            Assert.Contains("WFNonmemberEmail.aspx?EMAIL=' + encodeURIComponent(document.getElementById('hdnEmail').value)", trans);
            Assert.Contains("window.parent.SetNonmemberEmail(v)", Get("WFNonmemberEmail.aspx?EMAIL="));   // its OK, into hdnEmail
            // hdnEmail is posted as the window's OK would leave it, with the addresses separated
            // by ";".
            Post("WFNewTransition.aspx?MODE=N", trans, new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVETRANS" }, { "txtActionName", "Notify" }, { "chkCompletesWF", "chkCompletesWF" }, { "__Page$When", "rdTransOccursWhen1" }, { "hdnEmail", mails } });
            // Saves are chained upward in this order: the transition into the step, the callback
            // panel refresh, SAVESTEP into the workflow, then SAVEWORKFLOW.
            step = Post(stepPage, step, new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVETRANS" }, { "txtStepName", "Check105" } });
            Post(stepPage, step, new Dictionary<string, string> { { "__EVENTTARGET", "ASPxCallbackPanel1" }, { "__EVENTARGUMENT", "" }, { "txtStepName", "Check105" } });
            form = Post(wf, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVESTEP" }, { "txtWFName", "Notice 105" } });
            Post(wf, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVEWORKFLOW" }, { "txtWFName", "Notice 105" } });
            // The transition is found by joining through its step to the workflow named "Notice
            // 105".
            string transId = (string)Sql("SELECT T.TRANSID FROM WFSTEPTRANSITIONS T INNER JOIN WFSTEPS S ON S.STEPID = T.STEPID INNER JOIN WFMASTER M ON M.WFID = S.WFID WHERE M.WFNAME = 'Notice 105'");
            Assert.Equal(mails, Sql("SELECT ADDNOTIFYTONONMEMBER FROM WFSTEPTRANSITIONS WHERE TRANSID = '" + transId + "'"));
            // reopened: the transition holds them, and Others shows them
            string reopened = Get("WFNewWorkflow.aspx?MODE=E&WFID=" + Sql("SELECT WFID FROM WFMASTER WHERE WFNAME = 'Notice 105'"));
            // The reopened step's page is requested before the transition's, as the designer opens
            // them; its answer is not checked.
            Get("WFNewStep.aspx?MODE=E&STEPID=" + Regex.Match(reopened, "data-field=\"STEPID\">([^<]+)<").Groups[1].Value);
            Assert.Equal(mails, Field(Get("WFNewTransition.aspx?MODE=E&TRANSID=" + transId), "hdnEmail"));
            // EscapeDataString encodes the list as encodeURIComponent does, and the textarea must
            // show it unchanged.
            Assert.Contains(">" + mails + "</textarea>", Get("WFNonmemberEmail.aspx?EMAIL=" + System.Uri.EscapeDataString(mails)));
        }
    }
}
