/*
 * Drives Main.aspx's grids the way the explorer's script would, with the constructor logging in.
 * The workflow test builds a whole workflow in SQL (profile, master, one step, one transition) and
 * starts an instance through WFInitiate. It then asks for the grid's row menu before and after
 * TakeOwnership. Two tests post a links list and then a folder to see which grids stay hidden, and
 * the last checks that Refine search carries the main search into Advanced search. Several
 * assertions read the site's JavaScript to confirm that the client sends what these posts imitate.
 */
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Main's workflow grid menu made for the row right-clicked (Main's WorkflowGridMenu: take, then surrender
    /// ownership), the link and workflow grids hidden in the explorer after a reload, and Refine search.</summary>
    [Collection("site")]
    public class PagesMainGridsTests : SitePage
    {
        /// <summary>
        /// Unlike the sibling classes, this one logs in in the constructor and turns decode on.
        /// </summary>
        public PagesMainGridsTests(SiteFixture site) : base(site, redirect: false, hidden: true, decode: true) { Login(); }

        [Fact]
        public void TheWorkflowGridsMenuOffersToSurrenderTheOwnershipTaken()
        {
            string main = Get("Main.aspx");   // the explorer opened first (the libraries' connections)
            // Upload answers with the new file's id. The file is then given PF5801, the profile
            // the workflow lists in AVAILABLEPROFILES.
            string id = Upload("UploadFile.aspx?FolderID=FD00000001", "order5801.txt", "order");
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME) VALUES ('PF5801', 'Orders58')");
            Sql("UPDATE CONTAINER SET PROFID = 'PF5801' WHERE FILEID = '" + id + "'");
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, AVAILABLEPROFILES, CREATEDBY, INITIATORS, MANAGERS, WATCHERS, ISVALID) VALUES ('WF00005801', 'Order 5801', 'Order', 'PF5801', 'UR0001', 'GR0000', 'UR0001', '', 1)");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('SI00005801', 'WF00005801', 1, 'Order', 'Order it', 'UR0001', 2, '')");
            // This is the step's only transition. It is the action the menu later offers under
            // Next action.
            Sql("INSERT INTO WFSTEPTRANSITIONS (TRANSID, STEPID, ORDERNO, ACTIONNAME, COMPLETESWF, MOVESTOSTEP) VALUES ('TI00005801', 'SI00005801', 1, 'Ordered', 1, '')");
            string start = "WFInitiate.aspx?WFID=WF00005801&DOCID=" + id;
            string form = Get(start);   // the due date as the form shows it, as a browser posts it
            // The dtDueDate input tag is found first and its value read from inside it, so the
            // order of the tag's attributes doesn't matter.
            Post(start, form, "__EVENTARGUMENT", "COMMIT", "txtComments", "Order please", "dtDueDate", Regex.Match(Regex.Match(form, "<input[^>]*name=\"dtDueDate\"[^>]*>").Value, "value=\"([^\"]*)\"").Groups[1].Value);
            // The instance created by COMMIT. Its id is what the grid callback takes as its
            // argument below.
            string instance = Sql("SELECT INSTANCEID FROM WFINSTANCEMASTER WHERE WFID = 'WF00005801'").ToString();

            // a row right-clicked: the grid's callback with its instance (as the explorer's script sends it), in the list shown
            Assert.Contains("mnuWFGridMenu(wf.getAttribute('data-key'), x.clientX, x.clientY)", Get("js/MainMenus.js"));
            string list = Post("Main.aspx", main, "__EVENTARGUMENT", "FillGrid##", "TreeMain", "WFLOWATM|WORKFLOW");
            // menu posts GrdWrkFlowMaster's callback with the instance, from whichever page came
            // last, so each call builds on the state the previous one left.
            string menu(string page) => Post("Main.aspx", page, "__EVENTTARGET", "GrdWrkFlowMaster", "__EVENTARGUMENT", instance, "TreeMain", "WFLOWATM|WORKFLOW");
            string taken = menu(list);
            Assert.Matches("data-item-name=\"TI00005801\"><a href=\"[^\"]+\">Ordered<", taken);   // under Next action
            Assert.Contains("data-item-name=\"TAKEOWNERSHIP\"><a", taken);
            // TakeOwnership is called as a page method directly. Its answer is not read; only the
            // menu rebuilt after it is checked.
            http.PostAsync(site.Url + "Main.aspx/TakeOwnership", new StringContent("{\"InstanceID\":\"" + instance + "\"}", Encoding.UTF8, "application/json")).Wait();
            string surrender = menu(taken);
            Assert.Matches("data-item-name=\"SURRENDEROWNERSHIP\"><a href=\"[^\"]+\">Surrender", surrender);
            Assert.Contains("data-item-name=\"Cancel Workflow\"", menu(surrender));   // the menu made again keeps its items
            Assert.Contains("mnuPage('SurrenderOwnership', { InstanceID: id })", Get("js/Main.js"));
        }

        [Fact]
        public void AFolderListedAfterALinksListAndAReloadShowsNoOtherGrid()
        {
            // The links list is posted first. A fresh Main.aspx is then fetched for the folder
            // post, which stands for the reload.
            Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "FillGrid##", "TreeMain", "MWSL-SL|MWSL|MW");
            string listed = Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##", "TreeMain", "FD00000001|0");
            Assert.Matches("<td[^>]*>offer.txt</td>", listed);
            Assert.Matches("<div id=\"GrdShare\" style=\"display:none;\">", listed);
            // The workflow grid's style may hold other rules before display:none, unlike
            // GrdShare's exact style.
            Assert.Matches("<div id=\"GrdWrkFlowMaster\" style=\"[^\"]*display:none;", listed);
        }

        [Fact]
        public void AFolderChosenAfterALinksListShowsTheExplorersGridAgain()
        {
            // the tree posts FillGrid## for a node chosen while the explorer's grid is hidden (a links list shown)
            Assert.Contains("(grid && grid.offsetParent === null) ? 'FillGrid##'", Get("js/Main.js"));
            string links = Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "FillGrid##", "TreeMain", "MWSL-SL|MWSL|MW");
            // The folder is posted from the links page itself, not after a reload, and with
            // FillGrid## as the script sends it in that state.
            string listed = Post("Main.aspx", links, "__EVENTARGUMENT", "FillGrid##", "TreeMain", "FD00000001|0");
            Assert.Matches("<td[^>]*>offer.txt</td>", listed);
            Assert.Matches("<div id=\"GrdShare\" style=\"display:none;\">", listed);
        }

        [Fact]
        public void RefineSearchOpensAdvancedSearchWithTheSearchShown()
        {
            string main = Get("Main.aspx");
            // The button's client Click opens AdvancedSearch with SID=R.
            Assert.Contains("{\"id\":\"btnRefineSearchMain\",\"uid\":\"btnRefineSearchMain\",\"name\":\"\",\"kind\":\"ASPxButton\",\"events\":{\"Click\":\"function(s, e) { mnuOpen(\\u0027AdvancedSearch.aspx?SID=R\\u0027, \\u0027Advanced search\\u0027); }\"}", main);
            // Posts offer as the main search. The advanced page opened afterwards must show it in
            // txtAdvSearch.
            Post("Main.aspx", main, "__EVENTARGUMENT", "LoadSearchbtnSearchMain_new1", "btnSearchMain_new1", "offer");
            Assert.Matches("value=\"offer\" name=\"txtAdvSearch\"", Get("AdvancedSearch.aspx?SID=R"));
        }
    }
}
