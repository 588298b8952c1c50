/*
 * Drives the task pages as two signed-in users, ADMIN and MEMBER, and checks both the HTML they
 * get back and the rows left in TASKROUTING, TASKDOCUMENTS and TASKNOTES. TaskForm builds each
 * post's fields, and AddMember makes sure the assignee UR0009 exists. In the first test the admin
 * picks the member, saves a task with an attached document and adds a note, after which the
 * member's pages are checked. The second test posts three invalid saves and then checks that none
 * of them left a row.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The task pages over HTTP: a task given to a member through DocumentTask.aspx, a note added
    /// through TaskNotes.aspx, the task and its note seen by the member (TaskMain.aspx, DocumentTask.aspx), and the
    /// rules DocumentTask checks before it saves.</summary>
    [Collection("site")]
    public class PagesTasksTests : SitePage
    {
        public PagesTasksTests(SiteFixture site) : base(site, decode: true) { }

        /// <summary>The new task-out form's fields (title, due date, priority, all users listed).</summary>
        static Dictionary<string, string> TaskForm(string title, string due, params string[] more)
        {
            // RBPriority N and RBUserGroup A go with every post, while the title and due date
            // vary.
            var values = new Dictionary<string, string> { { "TxtTaskDetails", title }, { "DtDueDate", due }, { "RBPriority", "N" }, { "RBUserGroup", "A" } };
            // Extra arguments are read as name, value pairs: { "LstUsers", "UR0009", "BtnAddUser",
            // ">" } adds two fields. A trailing name without a value is dropped, because i + 1
            // must stay below the length.
            for (int i = 0; i + 1 < more.Length; i += 2) values[more[i]] = more[i + 1];
            return values;
        }

        /// <summary>
        /// The COUNT check lets each test call this without inserting the user twice.
        /// </summary>
        void AddMember()
        {
            // a user who may be given tasks, with the administrator's password
            if (Sql("SELECT COUNT(*) FROM USERMASTER WHERE USERID = 'UR0009'").ToString() == "0")
                Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR0009', 'MEMBER', PASSWARD, '1', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
        }

        [Fact]
        public void ATaskGivenToAMemberWithANoteIsSeenByTheMember()
        {
            AddMember();
            var admin = Session("ADMIN");
            // FID attaches document FL00000001 to the new task-out.
            const string page = "DocumentTask.aspx?TaskType=TO&TID=&FID=FL00000001";
            string form = admin.GetStringAsync(site.Url + page).Result;
            // The form names the attached file.
            Assert.Contains("offer.txt", form);
            // BtnAddUser moves UR0009 from LstUsers into the selected list. The returned page
            // keeps that choice, so the save below is posted from it without repeating LstUsers.
            form = Post(admin, page, form, TaskForm("Check the offer", "2031-03-01 10:00", "LstUsers", "UR0009", "BtnAddUser", ">"));
            Assert.Matches("<select name=\"LstSelectedUsers\"[^>]*>\\s*<option[^>]*value=\"UR0009\">MEMBER</option>", form);
            Assert.Contains("CloseDocumentTasks();", Post(admin, page, form, TaskForm("Check the offer", "2031-03-01 10:00", "BtnSave", "Save")));
            // The routing row ties owner UR0001 to assignee UR0009, and its id starts with TR.
            string task = (string)Sql("SELECT TASKID FROM TASKROUTING WHERE TASKTITLE = 'Check the offer' AND OWNERID = 'UR0001' AND USERID = 'UR0009'");
            Assert.StartsWith("TR", task);
            Assert.Equal("FL00000001", Sql("SELECT FILEID FROM TASKDOCUMENTS WHERE TASKID = '" + task + "'"));

            // UType=O opens the notes as the task's owner, and the note is stored with USERTYPE O.
            string notes = "TaskNotes.aspx?TID=" + task + "&UType=O";
            string answer = Post(admin, notes, admin.GetStringAsync(site.Url + notes).Result, new Dictionary<string, string> { { "TxtNewNotes", "Please answer by Friday" }, { "BtnSave", "Save" } });
            Assert.Matches("<td[^>]*>Please answer by Friday</td>", answer);
            Assert.Equal("UR0001", Sql("SELECT USERID FROM TASKNOTES WHERE TASKID = '" + task + "' AND NOTE = 'Please answer by Friday' AND USERTYPE = 'O'"));
            // the owner's list of tasks out
            string list = admin.GetStringAsync(site.Url + "TaskMain.aspx").Result;
            // ShowTasks with only btnTaskOut checked lists the tasks the admin sent, each with its
            // assignee.
            list = Post(admin, "TaskMain.aspx", list, new Dictionary<string, string> { { "__EVENTARGUMENT", "ShowTasks" }, { "btnTaskIn$Checked", "0" }, { "btnTaskOut$Checked", "1" }, { "btnPersonal$Checked", "0" } });
            Assert.Matches("<td[^>]*>Check the offer</td>\\s*<td[^>]*>MEMBER</td>", list);

            // the member: the task among his tasks in, with the note
            var member = Session("MEMBER");
            // The member's TaskMain shows the task with its owner's name, without any toolbar
            // post.
            Assert.Matches("<td[^>]*>Check the offer</td>\\s*<td[^>]*>ADMIN</td>", member.GetStringAsync(site.Url + "TaskMain.aspx").Result);
            string opened = member.GetStringAsync(site.Url + "DocumentTask.aspx?TaskType=TI&TID=" + task).Result;
            Assert.Matches("<td[^>]*>Please answer by Friday</td>", opened);
            Assert.Contains("offer.txt", opened);
            // NEWTASKFLAG is expected to read N once the member has opened the task.
            Assert.Equal("N", Sql("SELECT NEWTASKFLAG FROM TASKROUTING WHERE TASKID = '" + task + "'"));
        }

        [Fact]
        public void ATaskWithoutAMemberOrWithAPastDueDateIsRefused()
        {
            AddMember();
            var admin = Session("ADMIN");
            const string page = "DocumentTask.aspx?TaskType=TO&TID=";
            string form = admin.GetStringAsync(site.Url + page).Result;
            // This save is posted from the untouched form, where no user is selected yet.
            Assert.Contains("Please choose at least one user to assign the task to.", Post(admin, page, form, TaskForm("Nobody's task", "2031-03-01 10:00", "BtnSave", "Save")));
            // The member is added before the due date and the title are tested, so each of the
            // next refusals comes from one bad field.
            form = Post(admin, page, form, TaskForm("Late task", "2031-03-01 10:00", "LstUsers", "UR0009", "BtnAddUser", ">"));
            Assert.Contains("The due date must be later than now.", Post(admin, page, form, TaskForm("Late task", "2001-01-01 10:00", "BtnSave", "Save")));
            // A title of a single space counts as no task.
            Assert.Contains("Please enter the task.", Post(admin, page, form, TaskForm(" ", "2031-03-01 10:00", "BtnSave", "Save")));
            // The doubled quote escapes the apostrophe in the SQL literal, and none of the refused
            // titles may have a routing row.
            Assert.Equal(0, (int)Sql("SELECT COUNT(*) FROM TASKROUTING WHERE TASKTITLE IN ('Nobody''s task', 'Late task')"));
        }
    }
}
