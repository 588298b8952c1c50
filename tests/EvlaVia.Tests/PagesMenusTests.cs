/*
 * Checks that pages open or save without an exception text appearing in the answer. Each test logs
 * in through LoginToExplorer, whose answer is Main's page, and then fetches or posts to the page
 * under test. It searches the HTML for the error text or the expected markup and, where something
 * is saved, reads the row back by SQL.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Text;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A grid row's right click on a document without a profile, Users and groups opened while the
    /// licence server refuses its counts, the new task's send button.</summary>
    [Collection("site")]
    public class PagesMenusTests : SitePage
    {
        /// <summary>
        /// No login here; each test logs in through LoginToExplorer.
        /// </summary>
        public PagesMenusTests(SiteFixture site) : base(site, redirect: false, hidden: true, decode: true) { }

        [Fact]
        public void ARightClickOnADocumentWithoutAProfileBuildsItsMenu()
        {
            string main = LoginToExplorer();
            var upload = new MultipartFormDataContent();
            upload.Add(new ByteArrayContent(Encoding.UTF8.GetBytes("memo")), "file", "memo41.txt");
            // UploadFile.aspx answers with the new file id as text, and Trim drops the surrounding
            // whitespace before the id is used in SQL.
            string id = http.PostAsync(site.Url + "UploadFile.aspx?FolderID=FD00000001", upload).Result.Content.ReadAsStringAsync().Result.Trim();
            // ISNULL turns a missing profile into the empty string, so the check holds whether
            // PROFID is null or empty.
            Assert.Equal("", Sql("SELECT ISNULL(PROFID, '') FROM CONTAINER WHERE FILEID = '" + id + "'"));
            // callbackMain with WORKFLOW## and the id is the right-click callback that builds the
            // menu. Its answer must not carry the invalid-cast text.
            string menu = Post("Main.aspx", main, new Dictionary<string, string> { { "__EVENTTARGET", "callbackMain" }, { "__EVENTARGUMENT", "WORKFLOW##" + id } });
            Assert.DoesNotContain("Specified cast is not valid", menu);
        }

        [Fact]
        public void UsersAndGroupsOpensWhileTheLicenceServerRefuses()
        {
            LoginToExplorer();
            string page = Get("Users_Groups.aspx");
            // The ADMIN row must render, and the page must contain no index error text.
            Assert.Contains(">ADMIN<", page);
            Assert.DoesNotContain("Index was outside the bounds", page);
            // Neither SaveTWOFASettings nor GrpNew may appear as item text or value.
            Assert.DoesNotContain(">SaveTWOFASettings<", page);
            Assert.DoesNotContain("value=\"SaveTWOFASettings\"", page);
            Assert.DoesNotContain("value=\"GrpNew\"", page);
        }

        [Fact]
        public void ANewTasksButtonSends()
        {
            LoginToExplorer();
            // Opened with TaskType=TO and a folder id, the task form's BtnSave must read Send.
            Assert.Matches("name=\"BtnSave\"[^>]*value=\"Send\"", Get("DocumentTask.aspx?TaskType=TO&TID=&FID=FD00000001"));
        }
    

        [Fact]
        public void AFileIsImportedIntoACabinetWithoutAProfile()
        {
            LoginToExplorer();
            // FileUpload.ashx's answer is passed into AttachFiles## unchanged.
            string dropped = Upload("FileUpload.ashx", "minutes41.txt", "minutes");
            const string url = "ImportFileEx.aspx?FDID=FD00000001";
            string form = Post(url, Get(url), "__EVENTARGUMENT", "AttachFiles##" + dropped);
            Assert.DoesNotContain("Object reference", Post(url, form, "__EVENTARGUMENT", "ValidateProfileProperties"));
            // The imported file lands in the cabinet FD00000001 itself.
            Assert.Equal("FD00000001", Sql("SELECT FOLDERID FROM CONTAINER WHERE FILENAME = 'minutes41.txt'"));
            // Import > Upload: the page offers a file field; the file posted to it is filed
            Assert.Contains("type=\"file\"", Get("UploadFile.aspx?FolderID=FD00000001"));
            // UploadFile answers with the new file's id, which begins with FL.
            Assert.StartsWith("FL", Upload("UploadFile.aspx?FolderID=FD00000001", "agenda41.txt", "agenda"));
        }

        [Fact]
        public void APersonalTaskMarkedDoneAndFiledIsAmongTheFiledTasks()
        {
            LoginToExplorer();
            const string page = "DocumentTask.aspx?TaskType=P&TID=";
            // DtDueDate is posted as year-month-day hour:minute.
            Post(page, Get(page), "TxtTaskDetails", "Renew the lease", "DtDueDate", "2031-05-01 10:00", "RBPriority", "N", "BtnSave", "Save");
            string id = (string)Sql("SELECT TASKID FROM TASK WHERE TASKTITLE = 'Renew the lease'");
            string list = Get("TaskMain.aspx");
            Assert.Contains("TaskToolbar(e.item.name)", list);
            // TaskStatus## with C, then FileTask## with D, each on the personal list (P). After
            // both, the STATUS column reads F.
            list = Post("TaskMain.aspx", list, "__EVENTARGUMENT", "TaskStatus##" + id + "##C##P");
            list = Post("TaskMain.aspx", list, "__EVENTARGUMENT", "FileTask##" + id + "##D##P");
            Assert.Equal("F", Sql("SELECT STATUS FROM TASK WHERE TASKID = '" + id + "'"));
            // Posting BtnSwitch as Filed, with only the personal toggle checked, switches the list
            // to filed personal tasks.
            list = Post("TaskMain.aspx", list, "BtnSwitch", "Filed", "btnTaskIn$Checked", "0", "btnPersonal$Checked", "1");
            Assert.Contains("Renew the lease", list);
            Assert.Contains("data-status=\"F\">Filed</td>", list);   // the status by its name, its code kept for the toolbar
        }
    

        [Fact]
        public void APersonalTaskWithoutADueDateTakesOne()
        {
            LoginToExplorer();
            const string page = "DocumentTask.aspx?TaskType=P&TID=";
            Post(page, Get(page), "TxtTaskDetails", "Water the plants", "DtDueDate", "2031-05-01 10:00", "RBPriority", "N", "BtnSave", "Save");
            string id = (string)Sql("SELECT TASKID FROM TASK WHERE TASKTITLE = 'Water the plants'");
            // Clears the due date in the database, so the edit below starts from a task that has
            // none.
            Sql("UPDATE TASK SET DUEDATE = NULL WHERE TASKID = '" + id + "'");
            // The task is reopened by its id, and only the date and priority are posted with Save.
            string saved = Post(page + id, Get(page + id), "DtDueDate", "2031-06-01 10:00", "RBPriority", "N", "BtnSave", "Save");
            Assert.DoesNotContain("Object reference not set", saved);
            // The stored value must equal the date just posted, read as local date and time.
            Assert.Equal(new System.DateTime(2031, 6, 1, 10, 0, 0), Sql("SELECT DUEDATE FROM TASK WHERE TASKID = '" + id + "'"));
        }

        [Fact]
        public void AStatusIsMadeFromTheAdminMenuAndOffered()
        {
            string main = LoginToExplorer();
            Assert.Contains("data-item-name=\"TINewStatus\"", main);
            Assert.DoesNotContain("Index was out of range", main);
            string entry = Get("FlagEntry.aspx");   // an icon no status has yet (the list offers them all, and other tests' statuses take icons too)
            string icon = FreeStatusIcon(entry);
            Post("FlagEntry.aspx", entry, "__EVENTARGUMENT", "Save", "txtStatusName", "Reviewed41", "cmbFlag", icon);
            object id = Sql("SELECT FLAGID FROM FLAGMASTER WHERE FLGNAME = 'Reviewed41'");
            // NotNull shows that the save wrote a FLAGMASTER row under the new name.
            Assert.NotNull(id);
            // A freshly loaded Main offers the new status as an FLGDV##id## item.
            Assert.Contains("data-item-name=\"FLGDV##" + id + "##", Get("Main.aspx"));
        }

        [Fact]
        public void ANewRecordFromTheToolbarIsSaved()
        {
            LoginToExplorer();
            const string page = "RTNNewRecord.aspx?FDID=FD00000001&CallFromRecord=1";
            // ValidateCustomFields saves the record and answers with the script that refreshes the
            // parent's folder.
            Assert.Contains("parent.update_folder();", Post(page, Get(page), "__EVENTARGUMENT", "ValidateCustomFields", "txtName", "Lease 41", "txtVolume", "2"));
            Assert.Equal("FD00000001", Sql("SELECT FOLDERID FROM CONTAINER WHERE FILENAME = 'Lease 41'"));
        }
    

        [Fact]
        public void TheOptionsFromTheAdminMenuOpenWithTheTwoFactorManage()
        {
            Assert.Contains("data-item-name=\"TIOptions\"", LoginToExplorer());
            string options = Get("Option.aspx");
            Assert.DoesNotContain("Specified cast is not valid", options);
            Assert.Contains("TwoFAAuthApp.aspx", options);
        }
    

        [Fact]
        public void ADocumentIdPatternIsSetFromItsParts()
        {
            LoginToExplorer();
            // the cabinet's properties: Document ID's Edit opens dvDocIDEdit with the cabinet and its pattern
            Assert.Contains("dvDocIDEdit.aspx?ffID=", Get("PropertyForm.aspx?FID=FD00000001"));
            const string page = "dvDocIDEdit.aspx?ffID=FD00000001&tokens=";
            string form = Get(page);
            Assert.Contains("Global counter", form);
            Post(page, form, "__EVENTARGUMENT", "confirmupdate##<<Cabinet Name>>\u2660<<Counter:7>>");
            // The saved DOCID keeps only the two tokens, without the counter's start of 7.
            Assert.Equal("<<CABNAME>><<COUNTER>>", Sql("SELECT DOCID FROM DOCIDSETTINGS WHERE CABINETID = 'FD00000001'"));
            // The properties page shows the pattern in its display form again, HTML-escaped, with
            // the counter's 7 included.
            Assert.Contains("value=\"&lt;&lt;Cabinet Name>>&lt;&lt;Counter: 7", Get("PropertyForm.aspx?FID=FD00000001"));
        }
    

        [Fact]
        public void AGlobalCounterTheProcedureRefusesIsReportedAsFailed()
        {
            LoginToExplorer();
            // "1,000" is no number for DOCID_GLOBALCOUNTER's cast: the page method must not answer as if it were saved
            var call = new StringContent("{\"globalcounter\":\"1,000\"}", Encoding.UTF8, "application/json");
            // The procedure's refusal must reach the client as a status code outside the success
            // range.
            Assert.False(http.PostAsync(site.Url + "dvDocIDEdit.aspx/globalCounterEntry", call).Result.IsSuccessStatusCode);
            // No row holding the refused text was written.
            Assert.Equal(0, (int)Sql("SELECT COUNT(*) FROM DOCIDSETTINGS WHERE CABINETID = 'FD99999999' AND STARTFROM = '1,000'"));
        }

        [Fact]
        public void ADocumentIsAddedToTheFavouritesFromItsRowMenu()
        {
            string main = LoginToExplorer();
            Assert.Contains("data-item-name=\"AddToFavourites\"", main);
            // ADDTOFAV## takes the file id. The check then counts the row with EVENTCODE 1 in
            // MYWORKSPACEDOCS.
            Post("Main.aspx", main, "__EVENTARGUMENT", "ADDTOFAV##FL00000001");
            Assert.Equal("1", Sql("SELECT COUNT(*) FROM MYWORKSPACEDOCS WHERE USERID = 'UR0001' AND FFID = 'FL00000001' AND EVENTCODE = 1").ToString());
        }
    }
}
