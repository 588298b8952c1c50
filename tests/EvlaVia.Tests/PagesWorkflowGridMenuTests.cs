/*
 * Runs every test signed in through the constructor. DocumentAndWorkflow uploads a document, sets
 * its profile, and writes a workflow for that profile directly in SQL. The tests then check
 * several things: that the document row menu offers the workflow only for that profile, and that
 * Main's page methods and callback prioritise, take over and cancel a started instance. They also
 * check that search results render their icons, and that a numeric index's format is stored as a
 * mask.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Text;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A workflow made in the Server Manager offered in a document's row menu, the workflow
    /// grid's menu (cancel, take ownership, priority), the search results' icons, a numeric index saved with its format.</summary>
    [Collection("site")]
    public class PagesWorkflowGridMenuTests : SitePage
    {
        /// <summary>
        /// Login runs in the constructor, so each test starts signed in.
        /// </summary>
        public PagesWorkflowGridMenuTests(SiteFixture site) : base(site, redirect: false, hidden: true, decode: true) { Login(); }

        /// <summary>A document of profile PROFILE, and a workflow for that profile (one step, one closing action) saved as
        /// the Server Manager's workflow dialog saves it: started by everyone (GR0000).</summary>
        string DocumentAndWorkflow(string n, string name, string profile)
        {
            // Upload returns the new file's id.
            string id = Upload("UploadFile.aspx?FolderID=FD00000001", name, "invoice " + n);
            Sql("UPDATE CONTAINER SET PROFID = '" + profile + "' WHERE FILEID = '" + id + "'");
            // n builds the ids, so "5601" gives WF00005601, SI00005601 and TI00005601, and
            // INITIATORS GR0000 lets everyone start the workflow.
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, AVAILABLEPROFILES, CREATEDBY, INITIATORS, MANAGERS, WATCHERS, ISVALID) VALUES ('WF0000" + n + "', 'Approval " + n + "', 'Approve', '" + profile + "', 'UR0001', 'GR0000', '', '', 1)");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('SI0000" + n + "', 'WF0000" + n + "', 1, 'Approve', 'Approve it', 'UR0001', 2, '')");
            // The only transition completes the workflow, so it has no MOVESTOSTEP.
            Sql("INSERT INTO WFSTEPTRANSITIONS (TRANSID, STEPID, ORDERNO, ACTIONNAME, COMPLETESWF, MOVESTOSTEP) VALUES ('TI0000" + n + "', 'SI0000" + n + "', 1, 'Approved', 1, '')");
            return id;
        }

        /// <summary>
        /// The row menu is requested through the WORKFLOW callback with the document's id, and main
        /// is the page posted back.
        /// </summary>
        string RowMenu(string main, string id) => Post("Main.aspx", main, "__EVENTTARGET", "callbackMain", "__EVENTARGUMENT", "WORKFLOW##" + id);

        [Fact]
        public void AWorkflowOfTheServerManagerIsOfferedForADocumentOfItsProfile()
        {
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME) VALUES ('PF5601', 'Invoices56')");
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME) VALUES ('PF5602', 'Contracts56')");
            string invoice = DocumentAndWorkflow("5601", "invoice5601.txt", "PF5601");
            string contract = Upload("UploadFile.aspx?FolderID=FD00000001", "contract5601.txt", "contract");
            Sql("UPDATE CONTAINER SET PROFID = 'PF5602' WHERE FILEID = '" + contract + "'");
            string main = Get("Main.aspx");
            string menu = RowMenu(main, invoice);
            // The invoice's profile PF5601 is among the workflow's available profiles, so the
            // workflow is offered by its id and name.
            Assert.Matches("data-item-name=\"WF00005601\"><a href=\"[^\"]+\">Approval 5601<", menu);
            Assert.Matches("data-item-name=\"WFDocsList\"><a href=\"[^\"]+\">Workflow documents<", menu);   // what the item opens
            // The contract has profile PF5602, which the workflow does not list, and the last menu
            // answer serves as the page here.
            Assert.DoesNotContain("data-item-name=\"WF00005601\"", RowMenu(menu, contract));
        }

        [Fact]
        public void TheWorkflowGridsMenuCancelsTakesOverAndPrioritises()
        {
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME) VALUES ('PF5603', 'Bills56')");
            string id = DocumentAndWorkflow("5603", "bill5603.txt", "PF5603");
            string start = "WFInitiate.aspx?WFID=WF00005603&DOCID=" + id;
            // The instance is started so the grid menu has one to act on.
            Post(start, Get(start), "__EVENTARGUMENT", "COMMIT", "txtComments", "Approve please");
            string instance = Sql("SELECT INSTANCEID FROM WFINSTANCEMASTER WHERE WFID = 'WF00005603'").ToString();

            // the menu's items reach Main's page methods and its callback, as the explorer's script sends them
            string js = Get("js/Main.js");
            // The explorer's script is checked for the exact calls, and the lines below send the
            // same requests by hand.
            Assert.Contains("mnuPage(name == 'Priority' ? 'SetWFPriority' : 'TakeOwnership', { InstanceID: id })", js);
            Assert.Contains("callbackMain.PerformCallback('CANCELFROMWFGRID##' + id + '##' + why)", js);
            Assert.Contains("if (window.callbackMain_result == 'CANCELFROMWFGRID') GrdWrkFlowMaster.PerformCallback('REFRESHGRID')", js);
            // Page methods are posted as JSON to Main.aspx/Method, the answers are ignored, and
            // the database is checked afterwards.
            foreach (string method in new[] { "SetWFPriority", "TakeOwnership" })
                http.PostAsync(site.Url + "Main.aspx/" + method, new StringContent("{\"InstanceID\":\"" + instance + "\"}", Encoding.UTF8, "application/json")).Wait();
            Assert.True((bool)Sql("SELECT PRIORITY FROM WFINSTANCEMASTER WHERE INSTANCEID = " + instance));
            // Trim drops any padding around the stored id of the locking user.
            Assert.Equal("UR0001", Sql("SELECT INSTANCELOCKBY FROM WFINSTANCEMASTER WHERE INSTANCEID = " + instance).ToString().Trim());
            string main = Get("Main.aspx");
            // Cancelling carries the instance id and a reason, and the callback answer names
            // CANCELFROMWFGRID, which is what the script checks for.
            Assert.Contains("\"CANCELFROMWFGRID\"", Post("Main.aspx", main, "__EVENTTARGET", "callbackMain", "__EVENTARGUMENT", "CANCELFROMWFGRID##" + instance + "##Paid twice"));
            Assert.True((bool)Sql("SELECT CANCELLED FROM WFINSTANCEMASTER WHERE INSTANCEID = " + instance));
        }

        [Fact]
        public void SearchResultsShowTheirIcons()
        {
            Upload("UploadFile.aspx?FolderID=FD00000001", "memo5604.txt", "memo");
            // The search argument names the search box, whose value is the file name.
            string found = Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "LoadSearchbtnSearchMain_new1", "btnSearchMain_new1", "memo5604");
            Assert.Matches("<td[^>]*>memo5604.txt</td>", found);
            Assert.Contains("src=\"images/Folder/Others.png\"", found);   // no txt.png on the site
            // The flag icon must carry a file name, -1 here, since an empty one would leave a bare
            // images/Flags/ path.
            Assert.Contains("src=\"images/Flags/-1.png\"", found);
            Assert.DoesNotContain("src=\"images/Flags/\"", found);
        }

        [Fact]
        public void ANumericIndexIsSavedWithItsFormat()
        {
            // ID=-1 opens the form for a new index.
            string form = Get("AddProperties.aspx?ID=-1");
            Assert.Contains("<option value=\"None\" selected=\"selected\">", form);   // a format is always chosen
            Assert.Contains("function DataTypeChanged(type) { ShowBlocks(['divUserNum'], type == 'Numeric');", form);   // Numeric shows the format
            // This is a user-input Numeric index with a Currency mask, 6 fixed digits, 2 decimals
            // and the symbol $.
            Post("AddProperties.aspx?ID=-1", form, "__EVENTARGUMENT", "SAVEPROP", "txtIndexName", "Amount56", "txtIndexDesc", "", "__Page$rdgKind", "rdgUserInput",
                "cmbDataType", "Numeric", "cmbNumericMask", "Currency", "spnfixed_digits", "6", "spndecimals", "2", "txtCrncySymb", "$");
            // The posted 2, $ and 6 reappear in the mask's sample.
            Assert.Equal("C2#$#M6", Sql("SELECT M.SAMPLE FROM PROPERTIES P INNER JOIN MASK M ON M.MASKID = P.MASKID WHERE P.PROPERTYNAME = 'Amount56'"));
            // The edit mask is the symbol, six digit places (five # and a 0) and two decimals:
            // $#####0.00.
            Assert.Equal("$#####0.00", Sql("SELECT M.EDITMASK FROM PROPERTIES P INNER JOIN MASK M ON M.MASKID = P.MASKID WHERE P.PROPERTYNAME = 'Amount56'"));
        }
    }
}
