using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Advanced search by a date or a number index, a saved search run from Main's tree and refined, a version
    /// note typed in the "Items already there" window, and the workflow grid after a step's action.</summary>
    [Collection("site")]
    public class PagesAdvancedSearchRefineTests : SitePage
    {
        public PagesAdvancedSearchRefineTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        string File61(string name, string index, string value)
        {
            string id = Upload("UploadFile.aspx?FolderID=FD00000001", name, "bill");
            Sql("INSERT INTO FILEPROPERTIES (FILEID, PROPERTYID, PROPERTYVALUE) VALUES ('" + id + "', '" + index + "', '" + value + "')");
            return id;
        }

        const string page = "AdvancedSearch.aspx";
        string post(string html, params string[] more) => Post(page, html, new[] { "rdgAdvSearch", "0", "rdgVersions", "0", "cmbfilefolder", "0", "rdgProfileProp", "0", "chkProfileSearch", "chkProfileSearch" }.Concat(more).ToArray());

        /// <summary>Advanced search with one condition on INDEX (any profile) as its edit form posts it; the files of
        /// this class (*61.txt) Main then lists.</summary>
        string[] Search(string index, string criteria, string box, string value) => Found(Condition(post(Get(page)), index, criteria, box, value));

        /// <summary>Add condition, and the row it opens saved with a condition on INDEX.</summary>
        string Condition(string form, string index, string criteria, string box, string value)
        {
            form = post(form, "btnProfCond", "");
            // the Field chosen: its handler keeps the index in hf and asks for the edit form again
            form = post(form, "hf", "{\"PROFILENAME\":\"-99\",\"PROPERTYNAME\":\"" + index + "\"}", "__EVENTTARGET", "gvprofile", "__EVENTARGUMENT", "STARTEDIT");
            return post(form, "__EVENTTARGET", "gvprofile", "__EVENTARGUMENT", "UPDATEEDIT", "editform$ProfileEditor", "-99", "editform$PropertyEditor", index, "editform$CriteriaEditor", criteria, box, value);
        }

        string[] Found(string form)
        {
            post(form, "btnSearch", "");
            string grid = Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "LoadSearch");
            return Regex.Matches(grid, "data-field=\"NAME\"[^>]*>([^<]*61\\.txt)<").Cast<Match>().Select(m => m.Groups[1].Value).OrderBy(n => n).ToArray();
        }

        [Fact]
        public void AnAdvancedSearchOnADateOrANumberIndexComparesTheValuesAsDatesOrNumbers()
        {
            string main = LoginToExplorer();
            // a combo's choice runs its page's handler once: its own onchange, not the client object's change listener too
            Assert.Contains("if (ev[n] && (e.getAttribute('onchange') || '').indexOf(ev[n]) < 0) e.addEventListener('change'", main);
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR6101', 'Paid61', 'Date')");
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR6102', 'Sum61', 'Numeric')");
            File61("march61.txt", "PR6101", "3/15/2024");
            File61("april61.txt", "PR6101", "4/1/2024");
            File61("undated61.txt", "PR6101", "");   // an item with no date
            File61("small61.txt", "PR6102", "90");
            File61("large61.txt", "PR6102", "500");
            Assert.Equal(new[] { "march61.txt" }, Search("PR6101", "=", "editform$PropertyValueDateEdit", "03/15/2024"));
            Assert.Equal(new[] { "march61.txt" }, Search("PR6101", "<", "editform$PropertyValueDateEdit", "04/01/2024"));
            Assert.Equal(new[] { "large61.txt" }, Search("PR6102", ">", "editform$PropertyValueCombo", "90"));
        }

        [Fact]
        public void ASecondAddConditionOpensANewRowAndTheSearchMeetsBothConditions()
        {
            LoginToExplorer();
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR6111', 'Sent61', 'Date')");
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR6112', 'Total61', 'Numeric')");
            foreach (var f in new[] { new[] { "both61.txt", "6/3/2024", "500" }, new[] { "cheap61.txt", "6/3/2024", "90" }, new[] { "later61.txt", "6/4/2024", "500" } })
                Sql("INSERT INTO FILEPROPERTIES (FILEID, PROPERTYID, PROPERTYVALUE) VALUES ('" + File61(f[0], "PR6111", f[1]) + "', 'PR6112', '" + f[2] + "')");
            // the second Add condition opens the row it adds (the grid follows its table), not the first one again
            string form = Condition(Condition(post(Get(page)), "PR6111", "=", "editform$PropertyValueDateEdit", "06/03/2024"), "PR6112", ">", "editform$PropertyValueCombo", "90");
            Assert.Equal(new[] { "both61.txt" }, Found(form));
        }

        [Fact]
        public void ASavedSearchRunFromMainsTreeIsTheOneRefineSearchOpensAndSaves()
        {
            LoginToExplorer();
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR6103', 'Due61', 'Date')");
            File61("due61.txt", "PR6103", "5/20/2024");
            File61("late61.txt", "PR6103", "5/21/2024");
            Assert.Equal(new[] { "due61.txt" }, Search("PR6103", "=", "editform$PropertyValueDateEdit", "05/20/2024"));
            Post("SaveSearch.aspx", Get("SaveSearch.aspx"), "txtSSName", "Due61", "btnOk", "OK");
            string id = Sql("SELECT SSNO FROM SAVESEARCH WHERE SSNAME = 'Due61'").ToString().Trim();

            // another search, then the saved one run from the tree (ExecuteSearch): its result, and Refine search opens it
            Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "LoadSearchbtnSearchMain_new1", "btnSearchMain_new1", "offer");
            http.PostAsync(site.Url + "Main.aspx/ExecuteSearch", new StringContent("{\"SID\":\"" + id + "\"}", System.Text.Encoding.UTF8, "application/json")).Wait();
            Assert.Matches("data-field=\"NAME\"[^>]*>due61.txt<", Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "LoadSearch"));
            const string refine = "AdvancedSearch.aspx?SID=R";
            string form = Get(refine);
            Assert.Matches("<td[^>]*>Due61</td>\\s*<td[^>]*>Is equal to</td>\\s*<td[^>]*>05/20/2024</td>", form);
            // its Save search saves the criteria shown, each once
            Post(refine, form, "rdgAdvSearch", "0", "rdgVersions", "0", "cmbfilefolder", "0", "rdgProfileProp", "0", "chkProfileSearch", "chkProfileSearch", "btnSaveSearch", "");
            Post("SaveSearch.aspx", Get("SaveSearch.aspx"), "txtSSName", "Due61 refined", "btnOk", "OK");
            Assert.Equal("1", Sql("SELECT COUNT(*) FROM SAVESEARCHPROFILE P INNER JOIN SAVESEARCH S ON S.SSNO = P.SSNO WHERE S.SSNAME = 'Due61 refined'").ToString());
        }

        [Fact]
        public void AVersionNoteTypedInTheItemsAlreadyThereWindowIsStoredWithTheNewVersion()
        {
            LoginToExplorer();
            const string url = "ImportFileEx.aspx?FDID=FD00000001";
            void import(string text) => Post(url, Post(url, Get(url), "__EVENTARGUMENT", "AttachFiles##" + Upload("FileUpload.ashx", "minutes61.txt", text)), "__EVENTARGUMENT", "ValidateProfileProperties");
            import("first minutes");
            import("second minutes");
            const string list = "unprocessedlist.aspx?DEST=FD00000001&OPERATION=UPLOAD";
            string window = Get(list);
            // a click into the row's note box is the box's: the row posts its selection only for a click outside its controls
            Assert.Matches("<tr data-key=\"[^\"]*\" onclick=\"if \\(!event.target.closest\\(&#39;input,select,textarea,a,label,button&#39;\\)\\) __doPostBack", window);
            string field(string name) => Regex.Match(window, "name=\"([^\"]*" + name + ")\"").Groups[1].Value;
            Post(list, window, "__EVENTARGUMENT", "Performoverwrite", field("chkTick"), field("chkTick"), field("rdVersionTick"), "0", field("txtVerNotes"), "Typed note");
            Assert.Equal("Typed note", Sql("SELECT VERSIONNOTE FROM CONTAINER WHERE FILENAME = 'minutes61.txt'"));
            Assert.Equal(2, System.Convert.ToInt32(Sql("SELECT VERSIONS FROM CONTAINER WHERE FILENAME = 'minutes61.txt'")));
        }

        [Fact]
        public void AfterAStepsActionTheWorkflowGridIsFilledAgainWithTheNewStep()
        {
            // the step's page, its action taken, asks the explorer for update_cabinet, which fills the focused node's grid
            // again (FillGrid## for a workflow list: the instance with its new step)
            Assert.Contains("function update_cabinet() { HideGeneralWindow(); TreeMain_FocusedNodeChanged(); }", Get("js/MainMenus.js"));
            LoginToExplorer();
            string id = Upload("UploadFile.aspx?FolderID=FD00000001", "order61.txt", "order");
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, INITIATORS, MANAGERS, WATCHERS, ISVALID) VALUES ('WF00006101', 'Order 61', 'Order', 'UR0001', 'GR0000', 'UR0001', '', 1)");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('SI00006101', 'WF00006101', 1, 'Check61', 'Check it', 'UR0001', 2, '')");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('SI00006102', 'WF00006101', 2, 'Ship61', 'Ship it', 'UR0001', 2, '')");
            Sql("INSERT INTO WFSTEPTRANSITIONS (TRANSID, STEPID, ORDERNO, ACTIONNAME, COMPLETESWF, MOVESTOSTEP) VALUES ('TI00006101', 'SI00006101', 1, 'Checked', 0, 'SI00006102')");
            string start = "WFInitiate.aspx?WFID=WF00006101&DOCID=" + id, form = Get(start);   // the due date as the form shows it
            Post(start, form, "__EVENTARGUMENT", "COMMIT", "txtComments", "Check please", "dtDueDate", Regex.Match(Regex.Match(form, "<input[^>]*name=\"dtDueDate\"[^>]*>").Value, "value=\"([^\"]*)\"").Groups[1].Value);
            string process = "WFProcess.aspx?WFID=" + Sql("SELECT INSTANCEID FROM WFINSTANCEMASTER WHERE WFID = 'WF00006101'") + "&TREETAG=WFLOWATM";
            Assert.Contains("parent.update_cabinet();", Post(process, Get(process), "__EVENTARGUMENT", "COMMIT##TI00006101##", "txtComment", "Checked"));
            Assert.Equal("SI00006102", Sql("SELECT CURRENTSTEP FROM WFINSTANCEMASTER WHERE WFID = 'WF00006101'"));
        }
    }
}
