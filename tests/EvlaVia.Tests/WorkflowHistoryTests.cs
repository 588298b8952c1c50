using System.Collections.Generic;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A step's attachment is opened from the workflow history, its icons stay icons after the
    /// post-back that lists the attachment; the task window's start row names the starter and shows its icon.</summary>
    [Collection("site")]
    public class WorkflowHistoryTests : SitePage
    {
        public WorkflowHistoryTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        /// <summary>ADMIN starts the one-step workflow WF000009nn on a new file FL000009nn (WFInitiate's "COMMIT"); the
        /// instance's id.</summary>
        string Start(string n)
        {
            LoginToExplorer();
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000" + n + "', 'claim" + n + ".txt', '', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x74657874, 'N')");
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, MANAGERS, WATCHERS) VALUES ('WF00000" + n + "', 'Claim " + n + "', '', 'UR0001', 'UR0001', '')");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('ST00000" + n + "', 'WF00000" + n + "', 1, 'Review', 'Review it', 'UR0001', 2, '')");
            Sql("INSERT INTO WFSTEPTRANSITIONS (TRANSID, STEPID, ORDERNO, ACTIONNAME, COMPLETESWF, MOVESTOSTEP) VALUES ('TR00000" + n + "', 'ST00000" + n + "', 1, 'Reviewed', 1, '')");
            string page = "WFInitiate.aspx?WFID=WF00000" + n + "&DOCID=FL00000" + n;
            Post(page, Get(page), new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT" }, { "txtComments", "Please review" } });
            return Sql("SELECT INSTANCEID FROM WFINSTANCEMASTER WHERE WFID = 'WF00000" + n + "'").ToString();
        }

        [Fact]
        public void TheHistorysAttachmentIconListsItsDocumentAndStaysAnIcon()
        {
            string instance = Start("985");
            // the step's action with the document FL00000986 attached
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000986', 'photo986.txt', '', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x70686F746F, 'N')");
            Sql("INSERT INTO WFUSERACTIONS (USERACTIONID, PROCESSID, ACTIONBY, ACTIONBY_LOG, ACTIONDATE, TRANSID, TRANSITIONNAME_LOG, COMMENTS, ATTACHDOCSID, ATTACHDOCSNAME_LOG) SELECT 985, PROCESSID, 'UR0001', 'ADMIN', GETDATE(), 'TR00000985', 'Reviewed', 'Photo', 'FL00000986', 'photo986.txt' FROM WFINSTANCEDETAILS WHERE INSTANCEID = " + instance);
            string page = "WF_WorkFlowHistory.aspx?INSTANCEID=" + instance + "&FILEID=FL00000985&FILENAME=claim985.txt";
            // the icon's click (DetailImageClick) asks cbPnlMenu for the action's documents
            string listed = Post(page, Get(page), "__EVENTTARGET", "cbPnlMenu", "__EVENTARGUMENT", "D_WFATTACHMENT##985");
            Assert.Matches("data-item-name=\"FL00000986\"[^>]*>.*photo986\\.txt", listed);   // its item downloads FL00000986
            Assert.Matches("<img src=\"images/WorkFlow/attachment.png\"[^>]*id=\"detail0_", listed);
            Assert.Matches("<img src=\"images/WorkFlow/-1.png\"[^>]*id=\"cell0_", listed);   // the step's own icon (no reference documents)
            Assert.DoesNotContain("♠", listed);
            Assert.True(http.GetAsync(site.Url + "images/WorkFlow/attachment.png").Result.IsSuccessStatusCode);
        }

        [Fact]
        public void TheTasksStartRowNamesTheStarterAndShowsItsIcon()
        {
            string instance = Start("987");
            string page = "WFProcess.aspx?WFID=" + instance + "&TREETAG=WFLOWMW&TRANSID=TR00000987";
            string again = Post(page, Get(page), "__EVENTARGUMENT", "");   // a post-back (as the attachment box's)
            string row = Regex.Match(again, "<div id=\"gvNotes\">.*?</div>", RegexOptions.Singleline).Value;
            Assert.Contains("<td data-field=\"ACTIONBY\">ADMIN</td>", row);
            Assert.Matches("<td data-field=\"IMAGE\"><img src=\"images/WorkFlow/-1.png\"", row);
        }
    }
}
