using System.Collections.Generic;
using System.Net;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A task's multi-line box posts back the text it shows, so a task opened and saved
    /// as it stands raises no "title changed" alert, and a real change still does.</summary>
    [Collection("site")]
    public class TaskTextTests : SitePage
    {
        public TaskTextTests(SiteFixture site) : base(site) { }

        /// <summary>The box's text as the browser takes it (the line break right after &lt;textarea&gt; is not part of it).</summary>
        static string Box(string html) => WebUtility.HtmlDecode(Regex.Match(html, "<textarea[^>]*name=\"TxtTaskDetails\"[^>]*>(?:\r?\n)?([^<]*)</textarea>").Groups[1].Value);

        int Alerts(string user, string task) => (int)Sql("SELECT COUNT(*) FROM EVENTNOTIFICATION WHERE EVENTTYPE = 'TASKEVENT' AND USERID = '" + user + "' AND REFID = '" + task + "'");

        [Fact]
        public void ATaskOpenedAndSavedTwiceKeepsItsTextAndOnlyARealChangeIsAlerted()
        {
            Sql("IF NOT EXISTS (SELECT 1 FROM USERMASTER WHERE USERID = 'UR0009') INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR0009', 'MEMBER', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            var admin = Session("ADMIN");
            const string create = "DocumentTask.aspx?TaskType=TO&TID=";
            var values = new Dictionary<string, string> { { "TxtTaskDetails", "Sign the lease" }, { "DtDueDate", "2031-03-01 10:00" }, { "RBPriority", "N" }, { "RBUserGroup", "A" }, { "LstUsers", "UR0009" }, { "BtnAddUser", ">" } };
            string html = Post(admin, create, admin.GetStringAsync(site.Url + create).Result, values);
            values.Remove("BtnAddUser"); values["BtnSave"] = "Save";
            Post(admin, create, html, values);
            string task = (string)Sql("SELECT TASKID FROM TASKROUTING WHERE TASKTITLE = 'Sign the lease'");

            // the member opens it and saves it twice as it stands, the second time from the page the first save answered
            var member = Session("MEMBER");
            string page = "DocumentTask.aspx?TaskType=TI&TID=" + task;
            html = member.GetStringAsync(site.Url + page).Result;
            for (int i = 0; i < 2; i++)
            {
                Assert.Equal("Sign the lease", Box(html));
                html = Post(member, page, html, new Dictionary<string, string> { { "TxtTaskDetails", Box(html) }, { "BtnSave", "Save" } });
            }
            Assert.Equal(0, Alerts("UR0001", task));

            // the owner changes the text: the member is alerted
            page = "DocumentTask.aspx?TaskType=TO&TID=" + task;
            html = admin.GetStringAsync(site.Url + page).Result;
            Post(admin, page, html, new Dictionary<string, string> { { "TxtTaskDetails", Box(html) + " by Friday" }, { "DtDueDate", "2031-03-01 10:00" }, { "RBPriority", "N" }, { "BtnSave", "Save" } });
            Assert.Equal("Sign the lease by Friday", Sql("SELECT TASKTITLE FROM TASKROUTING WHERE TASKID = '" + task + "'"));
            Assert.Equal(1, Alerts("UR0009", task));
        }
    }
}
