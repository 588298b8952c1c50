using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The web e-forms (eForms/eFormHome, Reports, Themes) over the WEBEFORM_* procedures: a form made and
    /// listed, a report of it, a theme; the names and rights the pages check.</summary>
    [Collection("site")]
    public class PagesEFormsTests : SitePage
    {
        /// <summary>
        /// Nothing logs in here: each test calls Login with the user it needs. The count check lets
        /// the constructor run once per test while adding DESIGNER only once.
        /// </summary>
        public PagesEFormsTests(SiteFixture site) : base(site, redirect: false, hidden: true, decode: true)
        {
            // DESIGNER may make forms (the CREATEFORM right, 11th) but owns none of ADMIN's
            if (Sql("SELECT COUNT(*) FROM USERMASTER WHERE USERID = 'UR0024'").ToString() == "0")
                Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS, APPRIGHT) SELECT 'UR0024', 'DESIGNER', PASSWARD, 'N', 1, 0, 0, 0, 1, 'NNNNNNNNNNYN' FROM USERMASTER WHERE USERID = 'UR0001'");
        }

        /// <summary>
        /// The posted name of the category drop-down inside the master page's content placeholder.
        /// Its value is a numeric category id, or "-1", which the tests post for a form with no
        /// category.
        /// </summary>
        const string Cat = "ctl00$ContentPlaceHolder1$idCat_DropDown";

        /// <summary>
        /// Makes a category and then a form in it, opens the designer through the redirect, and
        /// finally deletes the category. The form must then remain, with its CATEGORYID set to
        /// NULL.
        /// </summary>
        [Fact]
        public void AFormIsMadeInItsCategoryAndListed()
        {
            Login("ADMIN");
            string home = Post("eForms/eFormHome.aspx", Get("eForms/eFormHome.aspx"), "__EVENTARGUMENT", "CATEGORY\u2660\u2660Leave forms\u26600");
            string category = Regex.Match(home, "<option[^>]*value=\"(\\d+)\">Leave forms").Groups[1].Value;
            // An empty capture means the option was not rendered, and without this check an empty
            // category would be passed on to the next post.
            Assert.NotEqual("", category);
            // Send is used instead of Post because the answer is a redirect and its Location is
            // needed. NAMEDESC carries the form's name and description, and Cat carries the
            // scraped category.
            HttpResponseMessage made = Send("eForms/eFormHome.aspx", home, "__EVENTARGUMENT", "NAMEDESC\u2660Leave request\u2660Days off", Cat, category);
            // on to the designer with the form's id encrypted; the designer's page (WebForm2) reads it back
            string eid = Regex.Match(made.Headers.Location.OriginalString, "/eForms/WebForm2.aspx\\?eid=(.+)$").Groups[1].Value;
            string id = (string)Sql("SELECT EFORMID FROM WEBEFORM_MASTER WHERE NAME = 'Leave request'");
            Assert.Matches("^WE\\d{8}$", id);
            // The form's id matches WE followed by eight digits, and that plain text must not
            // appear in the eid that WebForm2 receives.
            Assert.DoesNotContain(id, eid);
            // FORMDATA is written directly, so the designer opened with eid can be shown to load
            // this exact form.
            Sql("UPDATE WEBEFORM_MASTER SET FORMDATA = 'leave-request-layout' WHERE EFORMID = '" + id + "'");
            Assert.Contains("leave-request-layout", Get("eForms/WebForm2.aspx?eid=" + eid));
            Assert.Equal(category, Sql("SELECT CATEGORYID FROM WEBEFORM_MASTER WHERE EFORMID = '" + id + "'").ToString());
            string list = WebUtility.HtmlDecode(Get("eForms/eFormHome.aspx"));
            Assert.Contains("data-key=\"" + id + "\"", list);
            Assert.Contains("Leave request", list);
            // its category deleted, the form stays without one
            Assert.DoesNotContain(">Leave forms<", Post("eForms/eFormHome.aspx", list, "__EVENTARGUMENT", "DELETECAT\u2660\u2660Leave forms\u2660" + category));
            // Sql returns DBNull.Value for a NULL column, so this equality proves that the
            // category link was cleared and the form itself was not deleted.
            Assert.Equal(System.DBNull.Value, Sql("SELECT CATEGORYID FROM WEBEFORM_MASTER WHERE EFORMID = '" + id + "'"));
        }

        /// <summary>
        /// Uses a form inserted straight into WEBEFORM_MASTER. A report is made for it with
        /// NEWREPORT, opened in ReportDesigner by its encrypted id and listed, and a second report
        /// of the same name for that form is refused.
        /// </summary>
        [Fact]
        public void AReportIsMadeForAFormAndListed()
        {
            Login("ADMIN");
            Sql("INSERT INTO WEBEFORM_MASTER (EFORMID, NAME, DESCRIPTION, OWNER, FORMDATA) VALUES ('WE00000241', 'Expense claim', '', 'UR0001', '')");
            Get("eForms/eFormHome.aspx");   // the e-form pages' frame wants the list in the session
            string reports = Get("eForms/Reports.aspx");
            Assert.Contains("<option value=\"WE00000241\">Expense claim</option>", reports);
            // The form the report belongs to travels in the idFormName field, apart from the name
            // and description in the NEWREPORT argument.
            HttpResponseMessage made = Send("eForms/Reports.aspx", reports, "__EVENTARGUMENT", "NEWREPORT\u2660\u2660Claims by month\u2660All claims",
                "ctl00$ContentPlaceHolder1$idFormName", "WE00000241");
            // The Location is relative to the eForms folder, so the test keeps only the part from
            // ReportDesigner.aspx on and prefixes it with "eForms/" to open the designer.
            Assert.Contains("ReportDesigner.aspx?id=", made.Headers.Location.OriginalString);
            string rid = (string)Sql("SELECT REPORTID FROM WEBEFORM_REPORTS WHERE EFORMID = 'WE00000241'");
            Assert.Matches("^RP\\d{8}$", rid);
            // the designer reads the report's encrypted id back
            Assert.Contains("value=\"Claims by month\"", Get("eForms/" + made.Headers.Location.OriginalString.Substring(made.Headers.Location.OriginalString.IndexOf("ReportDesigner.aspx"))));
            string list = WebUtility.HtmlDecode(Get("eForms/Reports.aspx"));
            Assert.Contains("data-key=\"" + rid + "\"", list);
            Assert.Contains("Claims by month", list);
            // a second report of that name for the form is refused
            Assert.Contains("A report with this name already exists.", Post("eForms/Reports.aspx", list, "__EVENTARGUMENT", "NEWREPORT\u2660\u2660Claims by month\u2660again",
                "ctl00$ContentPlaceHolder1$idFormName", "WE00000241"));
            // The refusal is checked in the table too: the form still has exactly one report.
            Assert.Equal(1, (int)Sql("SELECT COUNT(*) FROM WEBEFORM_REPORTS WHERE EFORMID = 'WE00000241'"));
        }

        /// <summary>
        /// Adds one text field through the designer's Save command, then checks that it is stored
        /// in FORMDATA and rendered again when the designer is reopened.
        /// </summary>
        [Fact]
        public void AFieldAddedInTheDesignerIsSavedWithTheForm()
        {
            Login("ADMIN");
            // Category "-1" makes the form with no category. The designer's URL is built by
            // cutting the Location at WebForm2.aspx.
            HttpResponseMessage made = Send("eForms/eFormHome.aspx", Get("eForms/eFormHome.aspx"), "__EVENTARGUMENT", "NAMEDESC\u2660Trip form\u2660Trips", Cat, "-1");
            string designer = "eForms/" + made.Headers.Location.OriginalString.Substring(made.Headers.Location.OriginalString.IndexOf("WebForm2.aspx"));
            string page = Get(designer);
            // the designer's Save as its script posts it: types, captions, ids, values, names, texts, the form's markup, name, description
            string field = "<p><label>Destination</label> <input type=\"text\" data-control=\"Textbox\" id=\"idFormField_1\" name=\"idFormField_1\" data-header=\"Destination\"></p>";
            string saved = Post(designer, page, "__EVENTARGUMENT", string.Join("\u2660\u2660", "Controls", "Textbox", "Destination", "idFormField_1", "", "idFormField_1", "", field, Field(page, "hdnInfo").Split('\u2660')[0], "Trips"));
            // DisplaySuccessMessage('true') is the script call the page sends back after a
            // successful save.
            Assert.Contains("DisplaySuccessMessage('true')", saved);
            Assert.Contains("Destination", (string)Sql("SELECT FORMDATA FROM WEBEFORM_MASTER WHERE NAME = 'Trip form'"));
            Assert.Contains("data-header=\"Destination\"", WebUtility.HtmlDecode(Get(designer)));
        }

        /// <summary>
        /// Creates "Travel claim", then posts the same name again from a freshly loaded page and
        /// checks where the refusal script sits in the answer.
        /// </summary>
        [Fact]
        public void ATakenFormNameIsRefusedInAScriptThatRuns()
        {
            Login("ADMIN");
            string home = Get("eForms/eFormHome.aspx");
            // The answer to this first post is not checked. The post only makes the name taken.
            Send("eForms/eFormHome.aspx", home, "__EVENTARGUMENT", "NAMEDESC\u2660Travel claim\u2660Trips");
            string refused = Post("eForms/eFormHome.aspx", Get("eForms/eFormHome.aspx"), "__EVENTARGUMENT", "NAMEDESC\u2660Travel claim\u2660again");
            // the code's script has no closing ";": it must end its line before the framework's start, else the block fails
            Assert.Matches("showValidationMessage\\('An e-form with this name already exists.'\\)\\s*\\n\\s*Sys\\.Application\\.initialize\\(\\);", refused);
        }

        [Fact]
        public void AThemeIsSavedAndASecondOfTheSameNameRefused()
        {
            Login("ADMIN");
            Get("eForms/eFormHome.aspx");
            string themes = Post("eForms/Themes.aspx", Get("eForms/Themes.aspx"), "__EVENTARGUMENT", "SAVETHEME\u2666\u2666Harbour\u2666body { color: navy }");
            string id = (string)Sql("SELECT THEMEID FROM WEBEFORM_THEMES WHERE THEMENAME = 'Harbour'");
            Assert.Matches("^TH\\d{8}$", id);
            // The saved theme comes back selected in the list. The later DELETETHEME post is made
            // from this same response.
            Assert.Contains("<option selected=\"selected\" value=\"" + id + "\">Harbour</option>", themes);
            Assert.Contains("Theme with same name already exists.", Post("eForms/Themes.aspx", themes, "__EVENTARGUMENT", "SAVETHEME\u2666\u2666harbour\u2666p { }"));
            Assert.Equal(1, (int)Sql("SELECT COUNT(*) FROM WEBEFORM_THEMES WHERE THEMENAME LIKE 'harbour'"));
            // the theme chosen deleted, with its message
            Assert.Contains("DisplayMessages('Deleted successfully')", Post("eForms/Themes.aspx", themes, "__EVENTARGUMENT", "DELETETHEME", "ctl00$ContentPlaceHolder1$idThemesList", id));
            // DELETETHEME takes the theme to remove from the list's posted value, not from the
            // event argument.
            Assert.Equal(0, (int)Sql("SELECT COUNT(*) FROM WEBEFORM_THEMES WHERE THEMEID = '" + id + "'"));
        }

        /// <summary>
        /// Uses a form of UR0001's inserted directly. ADMIN is refused a second form with its name,
        /// and DESIGNER can neither see nor delete it until EDITORLIST names him.
        /// </summary>
        [Fact]
        public void AFormsNameIsTakenOnceAndOnlyItsOwnerOrEditorsListOrDeleteIt()
        {
            Sql("INSERT INTO WEBEFORM_MASTER (EFORMID, NAME, DESCRIPTION, OWNER, FORMDATA) VALUES ('WE00000242', 'Site visit', '', 'UR0001', '')");
            Login("ADMIN");
            string home = Get("eForms/eFormHome.aspx");
            Assert.Contains("An e-form with this name already exists.", Post("eForms/eFormHome.aspx", home, "__EVENTARGUMENT", "NAMEDESC\u2660Site visit\u2660again", Cat, "-1"));
            Assert.Equal(1, (int)Sql("SELECT COUNT(*) FROM WEBEFORM_MASTER WHERE NAME = 'Site visit'"));

            Login("DESIGNER");
            home = Get("eForms/eFormHome.aspx");
            // The id must not appear anywhere on DESIGNER's page, not only in a data-key
            // attribute.
            Assert.DoesNotContain("WE00000242", home);
            // The delete is refused with a message, and the row count that follows shows the form
            // is still there.
            Assert.Contains("You do not have the rights to change this e-form.", Post("eForms/eFormHome.aspx", home, "__EVENTARGUMENT", "Delete##WE00000242"));
            Assert.Equal(1, (int)Sql("SELECT COUNT(*) FROM WEBEFORM_MASTER WHERE EFORMID = 'WE00000242'"));

            // named an editor (as Options' Security tab stores it), he sees the form and may delete it
            Sql("UPDATE WEBEFORM_MASTER SET EDITORLIST = 'UR0024,' WHERE EFORMID = 'WE00000242'");
            // EDITORLIST holds user ids, each followed by a comma. With "UR0024," in it, the same
            // page for DESIGNER now carries the form's row.
            home = Get("eForms/eFormHome.aspx");
            Assert.Contains("data-key=\"WE00000242\"", home);
            // A delete the user has the right to make answers with a redirect back to
            // eFormHome.aspx and removes the row.
            Assert.Contains("eFormHome.aspx", Send("eForms/eFormHome.aspx", home, "__EVENTARGUMENT", "Delete##WE00000242").Headers.Location.OriginalString);
            Assert.Equal(0, (int)Sql("SELECT COUNT(*) FROM WEBEFORM_MASTER WHERE EFORMID = 'WE00000242'"));
        }
    }
}
