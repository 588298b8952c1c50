/*
 * Seeds two documents and a workflow with one step and one transition, then edits them in one
 * logged-in session. The step page is posted the AddDocs argument as the document picker would
 * post it. After that come the callback panel's post, then the workflow's SAVESTEP and
 * SAVEWORKFLOW. The final assertion checks that only this chain leaves the picked ids in the
 * step's REFDOCIDS.
 */
using System.Collections.Generic;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A step's Reference documents Add opens the document picker, and the documents it
    /// posts are stored with the step when the workflow is saved.</summary>
    [Collection("site")]
    public class StepReferenceDocumentsTests : SitePage
    {
        public StepReferenceDocumentsTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void AddUnderReferenceDocumentsKeepsThePickedDocumentsWithTheStep()
        {
            // Both documents go into FD00000001 in a single multi-row INSERT.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00010111', 'guide111.txt', '', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x74657874, 'N'), ('FL00010112', 'rules112.txt', '', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x74657874, 'N')");
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, MANAGERS, WATCHERS, INITIATORS) VALUES ('WF00010111', 'Claims 111', '', 'UR0001', 'UR0001', '', 'GR0000')");
            // REFDOCIDS starts empty, so the value asserted at the end can only come from the
            // save.
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('ST00010111', 'WF00010111', 1, 'Review', '', 'UR0001', 2, '')");
            Sql("INSERT INTO WFSTEPTRANSITIONS (TRANSID, STEPID, ORDERNO, ACTIONNAME, COMPLETESWF, MOVESTOSTEP) VALUES ('TR00010111', 'ST00010111', 1, 'Done', 1, '')");
            LoginToExplorer();
            const string wf = "WFNewWorkflow.aspx?MODE=E&WFID=WF00010111", stepPage = "WFNewStep.aspx?MODE=E&STEPID=ST00010111";
            // The workflow page is fetched before the step page, and each is then posted back from
            // its own last answer.
            string form = Get(wf), step = Get(stepPage);
            Assert.Contains("if (list == 'AttachRefDocs') { _WinDocBrowser.SetContentUrl('DocumentBrowser.aspx?openmode=3')", step);
            // what the picker's Select posts
            step = Post(stepPage, step, new Dictionary<string, string> { { "__EVENTARGUMENT", @"AddDocs::FL00010111,FL00010112::guide111.txt,rules112.txt::images\Folder\txt.png,images\Folder\txt.png" }, { "txtStepName", "Review" } });
            Assert.Contains("\"cp_ALERT\":\"SUCCESS\"", Post(stepPage, step, new Dictionary<string, string> { { "__EVENTTARGET", "ASPxCallbackPanel1" }, { "txtStepName", "Review" } }));
            form = Post(wf, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVESTEP" }, { "txtWFName", "Claims 111" } });
            // The workflow page answers CloseWorkflowPage('T') once the workflow is saved.
            Assert.Contains("CloseWorkflowPage('T')", Post(wf, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVEWORKFLOW" }, { "txtWFName", "Claims 111" } }));
            // The stored ids are the posted list in the order it was posted.
            Assert.Equal("FL00010111,FL00010112", Sql("SELECT REFDOCIDS FROM WFSTEPS WHERE STEPID = 'ST00010111'"));
        }
    }
}
