using System;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Reminders: the personal tasks due this minute that the explorer's script asks Main for on its
    /// timer (ShowPersonalTaskReminder), each opened in Task_Reminder: "Remind me in 5 minutes" moves it on (the other
    /// reminders of the minute are still given), "Mark done" sets the task done; a task with no reminder gives none.</summary>
    [Collection("site")]
    public class TaskRemindersTests : SitePage
    {
        public TaskRemindersTests(SiteFixture site) : base(site, hidden: true) { }

        string Due() => http.PostAsync(site.Url + "Main.aspx/ShowPersonalTaskReminder", new StringContent("{}", Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;

        string Answer(string task, string title, params string[] pairs)
        {
            string page = "Task_Reminder.aspx?TASKID=" + task + "&TASKTITLE=" + Uri.EscapeDataString(title) + "&DUEDATE=03/01/2031&MEMBERID=-1&MEMBERNAME=";
            string html = Get(page);
            Assert.Contains(title, html);
            var values = new System.Collections.Generic.Dictionary<string, string> { { "btnCancel", "OK" } };
            for (int i = 0; i < pairs.Length; i += 2) values[Regex.Match(html, "id=\"" + pairs[i] + "_I\" name=\"([^\"]*)\"").Groups[1].Value] = pairs[i];
            if (pairs.Length > 1) values["hdnSelectedIndex"] = pairs[1];
            return Post(page, html, values);
        }

        [Fact]
        public void AReminderComesInItsMinuteAndIsMovedOnOrMarkedDone()
        {
            if (DateTime.Now.Second > 40) Thread.Sleep((62 - DateTime.Now.Second) * 1000);
            DateTime now = DateTime.Now;
            string at = "'" + now.ToString("yyyy-MM-dd") + "', '" + now.ToString("HH:mm") + "'";
            Sql("INSERT INTO TASK (TASKID, TASKTYPE, TASKTITLE, DUEDATE, PRIORITY, REMINDERDATE, REMINDERTIME, OWNERID, STATUS) VALUES ('TK00001020', 'Personal', 'Call the bank', '2031-03-01', 'N', " + at + ", 'UR0001', 'C'), "
                + "('TK00001021', 'Personal', 'Pay the rent', '2031-03-01', 'N', " + at + ", 'UR0001', 'C'), ('TK00001022', 'Personal', 'Water the plants', '2031-03-01', 'N', NULL, NULL, 'UR0001', 'C')");
            LoginToExplorer();   // Main's load reads the user's reminders
            string due = Due();
            Assert.Contains(",TK00001020,Call the bank,", due);
            Assert.Contains(",TK00001021,Pay the rent,", due);
            Assert.DoesNotContain("Water the plants", due);

            // Remind me in 5 minutes: the reminder's copy (RD) comes 5 minutes on; the other one of the minute still comes
            Assert.Contains("OnCloseClick();", Answer("TK00001020", "Call the bank", "optRemindMe", "1"));
            Assert.Equal(now.AddMinutes(5).ToString("HH:mm"), Sql("SELECT REMINDERTIME FROM TASK WHERE TASKID = 'RD00001020'"));
            due = Due();
            Assert.DoesNotContain("TK00001020", due);
            Assert.Contains(",TK00001021,Pay the rent,", due);

            // Mark done on the reminder moved on: the task is done, its copy gone
            Assert.Contains("OnCloseClick();", Answer("RD00001020", "Call the bank", "optMarkDone"));
            Assert.Equal("D", Sql("SELECT STATUS FROM TASK WHERE TASKID = 'TK00001020'"));
            Assert.Equal(0, Convert.ToInt32(Sql("SELECT COUNT(*) FROM TASK WHERE TASKID = 'RD00001020'")));
            Sql("DELETE FROM TASK WHERE TASKID IN ('TK00001020', 'TK00001021', 'TK00001022')");
        }

        [Fact]
        public void MarkDoneOnARoutedTasksReminderSetsTheRoutedTaskDone()
        {
            // a task routed to the user by CLERK, and its reminder moved on (RS, the routed task's copy)
            Sql("INSERT INTO TASKROUTING (TASKID, TASKTYPE, TASKTITLE, DUEDATE, PRIORITY, OWNERID, USERID, STATUS) VALUES ('TR00001322', 'TASK OUT', 'Review the deed', '2031-03-01', 'N', 'UR0002', 'UR0001', 'C'), "
                + "('RS00001322', 'TASK OUT', 'Review the deed', '2031-03-01', 'N', 'UR0001', 'UR0001', 'C')");
            LoginToExplorer();
            Assert.Contains("OnCloseClick();", Answer("RS00001322", "Review the deed", "optMarkDone"));
            Assert.Equal("D", Sql("SELECT STATUS FROM TASKROUTING WHERE TASKID = 'TR00001322'"));
            Assert.Equal(0, Convert.ToInt32(Sql("SELECT COUNT(*) FROM TASKROUTING WHERE TASKID = 'RS00001322'")));
            Sql("DELETE FROM TASKROUTING WHERE TASKID IN ('TR00001322', 'RS00001322')");
        }

        [Fact]
        public void MarkDoneWithoutALoginLeavesTheTaskAsItWas()
        {
            Sql("INSERT INTO TASK (TASKID, TASKTYPE, TASKTITLE, DUEDATE, PRIORITY, OWNERID, STATUS) VALUES ('TK00001023', 'Personal', 'Feed the cat', '2031-03-01', 'N', 'UR0001', 'C')");
            LoginToExplorer();
            string page = "Task_Reminder.aspx?TASKID=TK00001023&TASKTITLE=Feed%20the%20cat&DUEDATE=03/01/2031&MEMBERID=-1&MEMBERNAME=";
            string html = Get(page);
            // the reminder's Mark done posted back by a client with no session: the task stays as it was
            var values = new System.Collections.Generic.Dictionary<string, string> { { "btnCancel", "OK" }, { Regex.Match(html, "id=\"optMarkDone_I\" name=\"([^\"]*)\"").Groups[1].Value, "optMarkDone" } };
            Send(Client(new System.Net.CookieContainer()), page, html, values);
            Assert.Equal("C", Sql("SELECT STATUS FROM TASK WHERE TASKID = 'TK00001023'"));
            Sql("DELETE FROM TASK WHERE TASKID = 'TK00001023'");
        }
    }
}
