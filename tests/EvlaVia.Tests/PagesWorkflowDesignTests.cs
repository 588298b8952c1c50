/*
 * Walks the workflow designer as the explorer user. WFNewWorkflow creates steps from a comma list,
 * and WFNewStep and WFNewTransition fill in a step. SAVESTEP and SAVEWORKFLOW then carry that work
 * back to the workflow and into WFMASTER, WFSTEPS and WFSTEPTRANSITIONS. The first test goes on to
 * start the workflow with WFInitiate and take its transition in WFProcess until the instance is
 * completed. The other tests check the designer's refusals, the renumbering after a step is
 * deleted, the profile names shown on edit, and copying from WFList.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The workflow design pages over HTTP: a new workflow with a step and a transition, started on a document
    /// and acted on; then the rules the design pages check.</summary>
    [Collection("site")]
    public class PagesWorkflowDesignTests : SitePage
    {
        public PagesWorkflowDesignTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void AUserDesignsAWorkflowWithAStepAndATransitionAndStartsItOnADocument()
        {
            LoginToExplorer();
            // The participant's full name is what both the AddUser argument and the later grid
            // text use.
            Sql("UPDATE USERMASTER SET FULLNAME = 'Site Administrator' WHERE USERID = 'UR0001'");
            const string wf = "WFNewWorkflow.aspx?MODE=N";
            string form = Get(wf);
            // CREATESTEPS## takes the step names, and the new step's id is read from the grid's
            // STEPID cell.
            form = Post(wf, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "CREATESTEPS##Review" }, { "txtWFName", "Contract review" } });
            string stepId = Regex.Match(form, "data-field=\"STEPID\">([^<]+)<").Groups[1].Value;
            Assert.Contains(">Review<", form);
            // the step: its participant and a transition that completes the workflow
            string stepPage = "WFNewStep.aspx?MODE=E&STEPID=" + stepId;
            string step = Get(stepPage);
            // without a participant the step's check refuses it: its answer reaches the page's client script (cp_ALERT)
            string refusedStep = Post(stepPage, step, new Dictionary<string, string> { { "__EVENTTARGET", "ASPxCallbackPanel1" }, { "__EVENTARGUMENT", "" }, { "txtStepName", "Review" } });
            Assert.Contains("\"cp_ALERT\":\"Choose the participants of the step.\"", refusedStep);
            // the participant, picked in the user picker as the page opens it
            string picker = Get("AddWFUser.aspx?OPENFOR=STEPPARTICIPANTS&SHOWUSER=true&ONLYUSERS=true&ITEMLIST=");
            Assert.Contains("data-key=\"UR0001\"", picker);
            // AddUser's fields are separated by :: and end with the list being filled,
            // STEPPARTICIPANTS.
            step = Post(stepPage, step, new Dictionary<string, string> { { "__EVENTARGUMENT", "AddUser::UR0001::Site Administrator::Site Administrator::STEPPARTICIPANTS" }, { "txtStepName", "Review" } });
            string trans = Get("WFNewTransition.aspx?MODE=N");
            // chkCompletesWF is sent with its own name so it is ticked, and the transition occurs
            // under the first When option.
            string saved = Post("WFNewTransition.aspx?MODE=N", trans, new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVETRANS" }, { "txtActionName", "Approve" }, { "chkCompletesWF", "chkCompletesWF" }, { "__Page$When", "rdTransOccursWhen1" } });
            // The 'T' passed to CloseTransPage tells the opener the transition was saved.
            Assert.Contains("CloseTransPage('T')", saved);
            // SAVETRANS on the step page takes in the transition just saved, whose action name
            // then shows in the step.
            step = Post(stepPage, step, new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVETRANS" }, { "txtStepName", "Review" } });
            Assert.Contains(">Approve<", step);
            // The same empty callback that refused the step now passes, because the step has a
            // participant and a transition.
            string kept = Post(stepPage, step, new Dictionary<string, string> { { "__EVENTTARGET", "ASPxCallbackPanel1" }, { "__EVENTARGUMENT", "" }, { "txtStepName", "Review" }, { "txtInstructions", "Read the contract" } });
            Assert.Contains("\"cp_ALERT\":\"SUCCESS\"", kept);
            // SAVESTEP brings the saved step back into the workflow's grid.
            form = Post(wf, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVESTEP" }, { "txtWFName", "Contract review" } });
            Assert.Contains(">Site Administrator<", form);   // the step's participant
            string done = Post(wf, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVEWORKFLOW" }, { "txtWFName", "Contract review" }, { "txtWFDesc1", "Review of a contract" } });
            Assert.Contains("CloseWorkflowPage('T')", done);
            string wfId = (string)Sql("SELECT WFID FROM WFMASTER WHERE WFNAME = 'Contract review'");
            // PARTICIPANTS holds the id of the picked user.
            Assert.Equal("UR0001", Sql("SELECT PARTICIPANTS FROM WFSTEPS WHERE WFID = '" + wfId + "' AND STEPNAME = 'Review'"));
            Assert.Equal("Approve", Sql("SELECT T.ACTIONNAME FROM WFSTEPTRANSITIONS T INNER JOIN WFSTEPS S ON S.STEPID = T.STEPID WHERE S.WFID = '" + wfId + "' AND T.COMPLETESWF = 1"));
            // started on a document, its participant takes the transition and the workflow is completed
            string start = "WFInitiate.aspx?WFID=" + wfId + "&DOCID=FL00000001";
            // COMMIT starts the workflow on FL00000001, and the answer asks the parent to refresh
            // its cabinet.
            string started = Post(start, Get(start), new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT" }, { "txtComments", "Please review" } });
            Assert.Contains("parent.update_cabinet();", started);
            // INSTANCEID is used unquoted below, as a number.
            string instance = Sql("SELECT INSTANCEID FROM WFINSTANCEMASTER WHERE WFID = '" + wfId + "'").ToString();
            string transId = (string)Sql("SELECT T.TRANSID FROM WFSTEPTRANSITIONS T INNER JOIN WFSTEPS S ON S.STEPID = T.STEPID WHERE S.WFID = '" + wfId + "'");
            // WFProcess takes the instance id in its WFID parameter.
            string process = "WFProcess.aspx?WFID=" + instance + "&TREETAG=WFLOWATM";
            // COMMIT## names the transition to take; because that transition completes the
            // workflow, this one action ends the instance.
            Post(process, Get(process), new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT##" + transId + "##" }, { "txtComment", "Approved" } });
            Assert.Equal(true, Sql("SELECT COMPLETED FROM WFINSTANCEMASTER WHERE INSTANCEID = " + instance));
        }

        [Fact]
        public void TheDesignPagesRefuseDuplicateStepNamesAndAWorkflowWithoutAWayToItsEnd()
        {
            LoginToExplorer();
            const string wf = "WFNewWorkflow.aspx?MODE=N";
            string form = Get(wf);
            // This is posted from the first form, so the refusal leaves the form used next
            // unchanged.
            string dup = Post(wf, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "CREATESTEPS##Check,check" }, { "txtWFName", "Twice" } });
            Assert.Contains("alert('Each step needs a name of its own.')", dup);   // step names are compared without case
            Assert.DoesNotContain("data-field=\"STEPNAME\">Check<", dup);
            // a step without a transition: the design check names it and nothing is saved
            form = Post(wf, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "CREATESTEPS##Check,Spare" }, { "txtWFName", "Untidy" } });
            // the step the user clicked in the grid (its focused row comes back with the post-back) is deleted
            form = Post(wf, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "DELETESTEP" }, { "GrdStep$FocusedRow", "1" }, { "txtWFName", "Untidy" } });
            // FocusedRow counts from 0, so row 1 of "Check,Spare" is Spare, the deleted step.
            Assert.DoesNotContain("data-field=\"STEPNAME\">Spare<", form);
            Assert.Contains("data-field=\"STEPNAME\">Check<", form);
            string refused = Post(wf, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVEWORKFLOW" }, { "txtWFName", "Untidy" } });
            // The refusal names the step that has no way on, and the COUNT(*) then shows no
            // WFMASTER row.
            Assert.Contains("ConfirmValidate('SI♠Check')", refused);
            Assert.Equal(0, Sql("SELECT COUNT(*) FROM WFMASTER WHERE WFNAME = 'Untidy'"));
        }

        [Fact]
        public void DeletingAMiddleStepMovesTheStepsAfterItUpByOne()
        {
            LoginToExplorer();
            const string wf = "WFNewWorkflow.aspx?MODE=N";
            string form = Post(wf, Get(wf), new Dictionary<string, string> { { "__EVENTARGUMENT", "CREATESTEPS##Draft,Check,Sign" }, { "txtWFName", "Three steps" } });
            // Row 1 here is Check, the middle of the three steps.
            form = Post(wf, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "DELETESTEP" }, { "GrdStep$FocusedRow", "1" }, { "txtWFName", "Three steps" } });
            Assert.DoesNotContain("data-field=\"STEPNAME\">Check<", form);
            // Sign was third, so after the deletion its ORDERNO must read 2. The tempered match
            // stops at </tr>, which keeps the order and the name in the same row, and Singleline
            // lets it run over line breaks.
            Assert.Equal("2", Regex.Match(form, "data-field=\"ORDERNO\"[^>]*>(\\d+)<(?:(?!</tr>).)*data-field=\"STEPNAME\"[^>]*>Sign<", RegexOptions.Singleline).Groups[1].Value);
        }

        [Fact]
        public void AWorkflowOpenedForEditShowsAllItsAvailableProfiles()
        {
            // These two profiles are the ones whose ids the workflow's AVAILABLEPROFILES lists.
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF0971', 'Invoices971', ''), ('PF0972', 'Orders972', '')");
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, MANAGERS, WATCHERS, AVAILABLEPROFILES) VALUES ('WF00000971', 'Purchase 971', '', 'UR0001', 'UR0001', '', 'PF0971,PF0972')");
            LoginToExplorer();
            // Editing shows the names behind the listed ids, joined by a comma in the same order.
            Assert.Contains("Invoices971,Orders972", Get("WFNewWorkflow.aspx?MODE=E&WFID=WF00000971"));
        }

        [Fact]
        public void TheWorkflowListCopiesTheFocusedWorkflow()
        {
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY) VALUES ('WF00000951', 'Abstract review', 'One step', 'UR0001')");
            LoginToExplorer();
            // CreateCopy on callbackMain with focused row 0 copies the workflow under the same
            // name, so the count becomes 2.
            Post("WFList.aspx", Get("WFList.aspx"), new Dictionary<string, string> { { "__EVENTTARGET", "callbackMain" }, { "__EVENTARGUMENT", "CreateCopy" }, { "GrdMain$FocusedRow", "0" } });
            Assert.Equal(2, Sql("SELECT COUNT(*) FROM WFMASTER WHERE WFNAME = 'Abstract review'"));   // WFList sends the WFID alone
        }
    }
}
