/*
 * Checks two pages reached from Main's menus against the shared test site and its database. A user
 * created in SQL files a personal task through TaskMain's toolbar callback. With Active Directory
 * enabled in ADSETTINGS, the Users and groups page and the directory listing it opens must render
 * without errors. The directory test turns the setting back off in a finally block, because the
 * other tests of the "site" collection share the same site.
 */
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>From Main's menus: the last current task filed from TaskMain's toolbar, and the Active Directory
    /// listing that Users and groups' Add opens once the Active Directory settings are on.</summary>
    [Collection("site")]
    public class PagesTaskMainAndDirectoryTests : SitePage
    {
        public PagesTaskMainAndDirectoryTests(SiteFixture site) : base(site, redirect: false, hidden: true, decode: true) { }

        [Fact]
        public void TheLastCurrentTaskIsFiledWithoutAnError()
        {
            // The filer copies the stored password of UR0001, so it can sign in the way that user
            // does.
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR0043', 'FILER', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            var filer = Session("FILER");
            const string page = "DocumentTask.aspx?TaskType=P&TID=";
            // TaskType=P with an empty TID asks DocumentTask for a new personal task, and the
            // fetched form is posted back with the task's fields.
            Post(filer, page, filer.GetStringAsync(site.Url + page).Result, new System.Collections.Generic.Dictionary<string, string> { { "TxtTaskDetails", "Sort the mail" }, { "DtDueDate", "2031-06-01 10:00" }, { "RBPriority", "N" }, { "BtnSave", "Save" } });
            // The new task's id is found through its owner, the filer.
            string id = (string)Sql("SELECT TASKID FROM TASK WHERE OWNERID = 'UR0043'");
            // These toolbar check states select the personal list, and they are sent with the
            // ShowTasks callback.
            var personal = new System.Collections.Generic.Dictionary<string, string> { { "btnTaskIn$Checked", "0" }, { "btnPersonal$Checked", "1" }, { "__EVENTARGUMENT", "ShowTasks" } };
            string list = Post(filer, "TaskMain.aspx", filer.GetStringAsync(site.Url + "TaskMain.aspx").Result, personal);
            Assert.Contains("Sort the mail", list);
            // The same field set is reused to file the task, with the id found above carried in
            // the argument.
            personal["__EVENTARGUMENT"] = "FileTask##" + id + "##C##P";
            personal["GrdMain$FocusedRow"] = "0";   // its row, clicked
            // Filing must not bring back a null-argument message in the page.
            Assert.DoesNotContain("Value cannot be null", Post(filer, "TaskMain.aspx", list, personal));
            // A filed task has STATUS F.
            Assert.Equal("F", Sql("SELECT STATUS FROM TASK WHERE TASKID = '" + id + "'"));
        }

        [Fact]
        public void TheActiveDirectoryListingOpensFromUsersAndGroups()
        {
            LoginToExplorer();
            Sql("UPDATE ADSETTINGS SET ADENABLED = 1");
            try
            {
                // AllowCreate(' in VALIDATION's answer shows that the page lets the add go ahead
                // while AD is on.
                Assert.Contains("AllowCreate('", Post("Users_Groups.aspx", Get("Users_Groups.aspx"), "__EVENTARGUMENT", "VALIDATION"));
                string listing = Get("AddADUsers.aspx?UserType=NormalUser&READONLYFORADD=T");
                Assert.Contains("Organisational unit", listing);
                Assert.DoesNotContain("Exception", listing);
            }
            finally { Sql("UPDATE ADSETTINGS SET ADENABLED = 0"); }
        }
    }
}
