/*
 * Tests the index picker WFSelectIndex and the transition that stores what it hands back. The
 * picker's generated control names are found in each property's row with regexes. Its Save
 * callback answers with the ids, the values and the display text as cp properties. One test
 * carries those values through the transition, step and workflow saves into WFSTEPTRANSITIONS,
 * then reopens the pages. The others check what UserGroup properties hand back, with a user picked
 * or none, and that a picked user is shown again.
 */
using System.Collections.Generic;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A transition's Set indexes, picked in its picker (WFSelectIndex), is saved with the transition
    /// in the Server Manager's form and shown again when the transition is reopened.</summary>
    [Collection("site")]
    public class TransitionIndexPickerTests : SitePage
    {
        public TransitionIndexPickerTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void SetIndexesPickedInThePickerAreSavedWithTheTransitionAndShownWhenItIsReopened()
        {
            // A Text-type property with its own id, so its row can be found by data-key PR0860.
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYDESC) VALUES ('PR0860', 'Client85', 'Text', 'Client')");
            LoginToExplorer();
            const string wf = "WFNewWorkflow.aspx?MODE=N";
            // CREATESTEPS##Sort85 makes a new workflow with a step named Sort85. The step's
            // generated STEPID is read from the grid cell marked data-field="STEPID".
            string form = Post(wf, Get(wf), new Dictionary<string, string> { { "__EVENTARGUMENT", "CREATESTEPS##Sort85" }, { "txtWFName", "Filing 85" } });
            string stepPage = "WFNewStep.aspx?MODE=E&STEPID=" + Regex.Match(form, "data-field=\"STEPID\">([^<]+)<").Groups[1].Value;
            // The step gets UR0001 as a participant before its transition is added.
            string step = Post(stepPage, Get(stepPage), new Dictionary<string, string> { { "__EVENTARGUMENT", "AddUser::UR0001::Administrator::Administrator::STEPPARTICIPANTS" }, { "txtStepName", "Sort85" } });
            // the picker as the actions control opens it: Client85 ticked, "Acme" typed, OK (its callback "Save")
            const string picker = "WFSelectIndex.aspx?UNIKEY=k85&PROPID=&PROPVAL=";
            string page = Get(picker);
            string row = Regex.Match(page, "<tr data-key=\"PR0860\".*?</tr>", RegexOptions.Singleline).Value;
            // Control names carry generated prefixes and numbers, so the names are matched by
            // their endings: chkAdd for the tick and btnTextEdit_ with digits for the text box.
            string tick = Regex.Match(row, "name=\"([^\"]*chkAdd)\"").Groups[1].Value, text = Regex.Match(row, "name=\"([^\"]*btnTextEdit_\\d+)\"").Groups[1].Value;
            // A ticked box is posted with its own name as its value.
            string picked = Post(picker, page, new Dictionary<string, string> { { "__EVENTTARGET", "cbPnlMenu" }, { "__EVENTARGUMENT", "Save" }, { tick, tick }, { text, "Acme" } });
            Assert.Contains("\"cpPropertyIDs\":\"PR0860\",\"cpPropertyValues\":\"Acme\",\"cpDisplayValue\":\"Client85 = Acme\"", picked);
            // what the picker handed back goes into the control's hidden fields, saved with the transition
            string trans = Get("WFNewTransition.aspx?MODE=N");
            // The two hidden fields take exactly what the picker handed back: the ids go into
            // hdnSetIndexIDs and the values into hdnSetIndexValues.
            Post("WFNewTransition.aspx?MODE=N", trans, new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVETRANS" }, { "txtActionName", "File" }, { "chkCompletesWF", "chkCompletesWF" }, { "__Page$When", "rdTransOccursWhen1" }, { "dvTransAction$hdnSetIndexIDs", "PR0860" }, { "dvTransAction$hdnSetIndexValues", "Acme" } });
            // The order matters: SAVETRANS on the step, then the step's callback panel, then
            // SAVESTEP and SAVEWORKFLOW on the workflow. Only after the last save are the rows in
            // the tables.
            step = Post(stepPage, step, new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVETRANS" }, { "txtStepName", "Sort85" } });
            Post(stepPage, step, new Dictionary<string, string> { { "__EVENTTARGET", "ASPxCallbackPanel1" }, { "__EVENTARGUMENT", "" }, { "txtStepName", "Sort85" } });
            form = Post(wf, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVESTEP" }, { "txtWFName", "Filing 85" } });
            Post(wf, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVEWORKFLOW" }, { "txtWFName", "Filing 85" } });
            // The joins find the transition through the workflow's name, which this test alone
            // uses.
            string transId = (string)Sql("SELECT T.TRANSID FROM WFSTEPTRANSITIONS T INNER JOIN WFSTEPS S ON S.STEPID = T.STEPID INNER JOIN WFMASTER M ON M.WFID = S.WFID WHERE M.WFNAME = 'Filing 85'");
            Assert.Equal("PR0860", Sql("SELECT TRANSINDEXIDS FROM WFSTEPTRANSITIONS WHERE TRANSID = '" + transId + "'"));
            Assert.Equal("Acme", Sql("SELECT TRANSINDEXVALUES FROM WFSTEPTRANSITIONS WHERE TRANSID = '" + transId + "'"));
            // reopened: the workflow, its step, the transition shows the indexes in its box
            string wfId = (string)Sql("SELECT WFID FROM WFMASTER WHERE WFNAME = 'Filing 85'");
            // The pages are reopened in order (workflow, then its step, then the transition), and
            // the transition's box shows the display text "Client85 = Acme".
            string reopened = Get("WFNewWorkflow.aspx?MODE=E&WFID=" + wfId);
            Get("WFNewStep.aspx?MODE=E&STEPID=" + Regex.Match(reopened, "data-field=\"STEPID\">([^<]+)<").Groups[1].Value);
            Assert.Contains("value=\"Client85 = Acme\"", Get("WFNewTransition.aspx?MODE=E&TRANSID=" + transId));
        }

        [Fact]
        public void UserIndexesTickedInThePickerAreHandedBackWithAndWithoutAUserPicked()
        {
            // Two UserGroup properties with the same DYNAMIC_TAGS text, so each row has a user
            // list (cmbDyUser_ with a number) instead of a text box.
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYDESC, DYNAMIC_TAGS) VALUES ('PR0861', 'Approver85', 'UserGroup', 'Approver', N'True♠False♠False'), ('PR0862', 'Checker85', 'UserGroup', 'Checker', N'True♠False♠False')");
            LoginToExplorer();
            // Approver85 ticked with Administrator picked, Checker85 ticked with no one picked, OK
            const string picker = "WFSelectIndex.aspx?UNIKEY=u85&PROPID=&PROPVAL=";
            string page = Get(picker);
            var post = new Dictionary<string, string> { { "__EVENTTARGET", "cbPnlMenu" }, { "__EVENTARGUMENT", "Save" } };
            // Each entry is "id:user"; "PR0862:" splits into an empty user, so Checker85 is ticked
            // with no one picked.
            foreach (var p in new[] { "PR0861:UR0001", "PR0862:" })
            {
                string row = Regex.Match(page, "<tr data-key=\"" + p.Split(':')[0] + "\".*?</tr>", RegexOptions.Singleline).Value;
                string tick = Regex.Match(row, "name=\"([^\"]*chkAdd)\"").Groups[1].Value, user = Regex.Match(row, "name=\"([^\"]*cmbDyUser_\\d+)\"").Groups[1].Value;
                post[tick] = tick;
                post[user] = p.Split(':')[1];
            }
            string picked = Post(picker, page, post);
            // The ids come back comma-joined, in the order of the ticked rows.
            Assert.Contains("\"cpPropertyIDs\":\"PR0861,PR0862\"", picked);
            // The display text joins its parts with "; ". A picked user is shown by the FULLNAME
            // stored for UR0001, and Checker85 with no user ends in "= ".
            Assert.Contains("\"cpDisplayValue\":\"Approver85 = " + Sql("SELECT FULLNAME FROM USERMASTER WHERE USERID = 'UR0001'") + "; Checker85 = \"", picked);
        }

        [Fact]
        public void AUserPickedForTheFirstTickedIndexIsHandedBackAsHisIdAndShownWhenThePickerReopens()
        {
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYDESC, DYNAMIC_TAGS) VALUES ('PR9461', 'Reviewer9461', 'UserGroup', 'Reviewer', N'True♠False♠False')");
            LoginToExplorer();
            // Reviewer9461 ticked with Administrator picked, OK: the values hand back his id, the text his name
            const string picker = "WFSelectIndex.aspx?UNIKEY=r9461&PROPID=&PROPVAL=";
            string page = Get(picker);
            string row = Regex.Match(page, "<tr data-key=\"PR9461\".*?</tr>", RegexOptions.Singleline).Value;
            string tick = Regex.Match(row, "name=\"([^\"]*chkAdd)\"").Groups[1].Value, user = Regex.Match(row, "name=\"([^\"]*cmbDyUser_\\d+)\"").Groups[1].Value;
            string picked = Post(picker, page, new Dictionary<string, string> { { "__EVENTTARGET", "cbPnlMenu" }, { "__EVENTARGUMENT", "Save" }, { tick, tick }, { user, "UR0001" } });
            // The values hand back the user's id, UR0001, while the display text uses his
            // FULLNAME.
            Assert.Contains("\"cpPropertyIDs\":\"PR9461\",\"cpPropertyValues\":\"UR0001\",\"cpDisplayValue\":\"Reviewer9461 = " + Sql("SELECT FULLNAME FROM USERMASTER WHERE USERID = 'UR0001'") + "\"", picked);
            // reopened with what it handed back, the row's list shows Administrator picked
            string reopened = Get("WFSelectIndex.aspx?UNIKEY=r9461&PROPID=PR9461&PROPVAL=UR0001");
            row = Regex.Match(reopened, "<tr data-key=\"PR9461\".*?</tr>", RegexOptions.Singleline).Value;
            // Either attribute order of value and selected on the option is accepted.
            Assert.Matches("<option[^>]*value=\"UR0001\"[^>]*selected|<option[^>]*selected[^>]*value=\"UR0001\"", row);
        }
    }
}
