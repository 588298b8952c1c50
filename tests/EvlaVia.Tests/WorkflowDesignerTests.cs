/*
 * Draws a workflow through the designer's page methods, as the drawing would. It adds two steps, a
 * transition between them and a transition that completes the workflow. It hands over positions
 * with UpdateGraphicsProp, then saves through WFNewWorkflow's window, and checks the stored
 * positions and the reopened drawing. The transitions use ids returned by AddStep, so the steps
 * come first. The positions are handed over before the save.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The graphical designer's calls (Workflow_Designer's page methods, as its page's host
    /// object makes them for the drawing), the positions handed over on Save, and the save in its workflow window.</summary>
    [Collection("site")]
    public class WorkflowDesignerTests : SitePage
    {
        public WorkflowDesignerTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        /// <summary>
        /// Call returns the raw JSON reply, and Value extracts its string "d" member, or "" when
        /// "d" is not a quoted string.
        /// </summary>
        string Call(string method, string json) =>
            http.PostAsync(site.Url + "Workflow_Designer.aspx/" + method, new StringContent(json, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;
        string Value(string method, string json) => Regex.Match(Call(method, json), "\"d\":\"([^\"]*)\"").Groups[1].Value;

        [Fact]
        public void AWorkflowDrawnInTheDesignerIsSavedWithItsPositionsAndOpensThereAgain()
        {
            LoginToExplorer();
            // The new-mode designer hosts the drawing in an htmworkflow.html frame.
            Assert.Contains("src=\"htmworkflow.html\"", Get("Workflow_Designer.aspx?MODE=N"));
            string review = Value("AddStep", "{\"StepName\":\"Review\",\"PositionSize\":\"\"}");
            // With a Review step added, the next suggested name is Review_1.
            Assert.Equal("Review_1", Value("GetNextStepName", "{\"StepName\":\"Review\"}"));
            string approve = Value("AddStep", "{\"StepName\":\"Approve\",\"PositionSize\":\"\"}");
            // AddTransition answers with an object, and its TRANSID is taken by regex.
            string sendOn = Regex.Match(Call("AddTransition", "{\"OrgStep\":\"" + review + "\",\"DstStep\":\"" + approve + "\",\"completesWF\":false,\"TransName\":\"Send on\"}"), "\"TRANSID\":\"([^\"]+)\"").Groups[1].Value;
            // An empty destination and completesWF true make this the transition that ends the
            // workflow.
            string done = Regex.Match(Call("AddTransition", "{\"OrgStep\":\"" + approve + "\",\"DstStep\":\"\",\"completesWF\":true,\"TransName\":\"Done\"}"), "\"TRANSID\":\"([^\"]+)\"").Groups[1].Value;
            // Save: the drawing's positions (GetGraphicsProp), then the workflow's window
            string flow = "{{\"TRANSID\":\"{0}\",\"TRANSLOCATIONSIZE\":\"{1}\",\"ORGID\":\"{2}\",\"ORGSTEPLOCATIONSIZE\":\"{3}\",\"STEPTOTRANSPINS\":\"\",\"STEPTOTRANSPOINTS\":\"1,2,3,4\",\"DSTID\":\"{4}\",\"DSTSTEPLOCATIONSIZE\":\"{5}\",\"TRANSTOSTEPPINS\":\"\",\"TRANSTOSTEPPOINTS\":\"3,4,5,6\"}}";
            // Doubled braces in flow are literal braces under string.Format. For the Done entry
            // the destination id is empty, and its size is stored as the workflow end's position;
            // the reply must be "N" before saving.
            Assert.Equal("N", Value("UpdateGraphicsProp", "{\"Trans\":[" + string.Format(flow, sendOn, "200,170,100,24", review, "40,160,120,50", approve, "360,180,120,50")
                + "," + string.Format(flow, done, "520,200,100,24", approve, "360,180,120,50", "", "640,300,80,40") + "]}"));
            const string wf = "WFNewWorkflow.aspx?MODE=N&OPFROM=D";
            // OPFROM=D opens the save window from the designer; SAVEWORKFLOW with a name stores
            // what the designer calls built up.
            string saved = Post(wf, Get(wf), new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVEWORKFLOW" }, { "txtWFName", "Claims 101G" } });
            Assert.Contains("parent.LoadGraphicsProp(", saved);
            // The same method answered "N" before the save and must answer "E" after it.
            Assert.Equal("E", Value("WorkflowCreatedSuccess", "{}"));
            string wfId = (string)Sql("SELECT WFID FROM WFMASTER WHERE WFNAME = 'Claims 101G' AND USEDESIGNER = 1");
            Assert.Equal("360,180,120,50", Sql("SELECT STEPLOCATIONSIZE FROM WFSTEPS WHERE WFID = '" + wfId + "' AND STEPNAME = 'Approve'"));
            Assert.Equal("640,300,80,40", Sql("SELECT WFENDLOCATIONSIZE FROM WFSTEPTRANSITIONS WHERE TRANSID = '" + done + "' AND COMPLETESWF = 1"));
            // opened again (Edit > Designer): the drawing gets the workflow with its positions
            Get("Workflow_Designer.aspx?MODE=E&WFID=" + wfId);
            string drawn = Call("LoadGraphicsProp", "{}");
            Assert.Contains("\"STEPLOCATIONSIZE\":\"40,160,120,50\"", drawn);
            Assert.Contains("\"TRANSLOCATIONSIZE\":\"200,170,100,24\"", drawn);
        }
    }
}
