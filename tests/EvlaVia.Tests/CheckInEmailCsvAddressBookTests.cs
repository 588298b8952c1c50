/*
 * Exercises four pop-up pages: a task's check-in request for a document checked out by another
 * user, the e-mail sender's job window with its separate body page, the PropFromFile upload that
 * lists a CSV file's columns for a static list index, and the address book's New and Edit windows.
 * Rows are seeded with Sql and results are read back from the database. Page state carries forward
 * because each returned form is passed to the next Post. The CSV upload is built as multipart
 * content by hand, and ColumnsOf repeats that upload for any file name and content.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The windows that first-commit pages give a place: a task's check-in request, the
    /// e-mail sender's body, index values from a file, the address book's entries.</summary>
    [Collection("site")]
    public class CheckInEmailCsvAddressBookTests : SitePage
    {
        public CheckInEmailCsvAddressBookTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void ATaskAsksTheHolderOfItsCheckedOutDocumentToCheckItIn()
        {
            // The document is inserted with CHECKOUTFLG 1 and CHECKOUTBY UR0002, so the task page
            // should offer a check-in request to that holder.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG, CHECKOUTFLG, CHECKOUTBY) VALUES ('FL00010591', 'lease.txt', '', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x74657874, 'N', 1, 'UR0002')");
            LoginToExplorer();
            // EscapeDataString encodes the backslash in the folder path so that FNAME reaches the
            // page intact.
            string task = Get("DocumentTask.aspx?TaskType=TO&TID=&FID=FL00010591&FNAME=" + System.Uri.EscapeDataString(@"Contracts\lease.txt"));
            Assert.Contains("data-id='FL00010591' data-name='lease.txt' onclick=\"RequestCheckIn(", task);   // CLERK holds it
            const string page = "RequestCheckIn.aspx?FFID=FL00010591&FILENAME=lease.txt";
            // The due date is today's date in yyyy-MM-dd form.
            Post(page, Get(page), "__EVENTARGUMENT", "Add", "txtTask", "Please check it in.", "dtDueDate", System.DateTime.Today.ToString("yyyy-MM-dd"));   // Send
            // Joining the routing row to the task's document row, and finding UR0002 there, shows
            // the request went to the user named in CHECKOUTBY.
            Assert.Equal("UR0002", Sql("SELECT R.USERID FROM TASKROUTING R JOIN TASKDOCUMENTS D ON D.TASKID = R.TASKID WHERE D.FILEID = 'FL00010591'"));
        }

        [Fact]
        public void TheBodySetInTheEmailSendersWindowIsSavedWithTheJobAndShownWhenItIsReopened()
        {
            LoginToExplorer();
            const string page = "EmailSender.aspx?MODE=ADD&ID=0";
            string job = Get(page);
            Assert.Contains("AddFolder();", job);
            // Each of the next post-back arguments is what the picking window posts back on OK: a
            // folder, a profile, then a user.
            job = Post(page, job, "__EVENTARGUMENT", "NewFolder##FD00000001#Contracts");   // the folder picked in DocumentBrowser
            job = Post(page, job, "__EVENTARGUMENT", "FILLINDEX##PF0004", "cmbRuleProfile", "PF0004");   // a profile picked
            job = Post(page, job, "__EVENTARGUMENT", "AddUser::UR0001::Administrator::Administrator::STEPPARTICIPANTS");   // the users' Add (AddWFUser's OK)
            // The body is saved on its own page between the job's post-backs, and the job's later
            // Save is expected to pick it up, as the reopened job shows.
            Post("EmailSenderBodyTemplate.aspx", Get("EmailSenderBodyTemplate.aspx"), "__EVENTARGUMENT", "SAVE", "HTMLMessage", "<p>Due soon</p>");   // Edit message, Save
            Post(page, job, new Dictionary<string, string> { { "__EVENTARGUMENT", "Save##" }, { "txtJobName", "Reminders 105" }, { "txtFromEmail", "admin@corp.test" }, { "txtTo", "boss@corp.test" }, { "cmbRuleProfile", "PF0004" }, { "cmbRuleBaseDate", "PR0043" }, { "tmTime", "10:30" }, { "cmbInterval", "1" } });
            string id = Sql("SELECT JOBID FROM EMAILJOBCONFIGURATION WHERE JOBNAME = 'Reminders 105'").ToString();
            // SENDEMAILINTERVAL is cast to text so it can be joined with USERGROUPIDS; "1|UR0001"
            // means interval value 1 and UR0001 as the only user listed.
            Assert.Equal("1|UR0001", Sql("SELECT CAST(SENDEMAILINTERVAL AS VARCHAR(5)) + '|' + USERGROUPIDS FROM EMAILJOBCONFIGURATION WHERE JOBID = " + id).ToString());   // Weeks, as the list reads; the user added
            // The saved body appears HTML-encoded inside the textarea, so its tags read as
            // &lt;p&gt;.
            Assert.Contains("&lt;p&gt;Due soon&lt;/p&gt;</textarea>", Get("EmailSender.aspx?MODE=EDIT&ID=" + id));   // the job list's Edit
        }

        [Fact]
        public void AFileAttachedToAJobIsKeptWhenAUserIsTakenOffItsList()
        {
            // A file row is seeded so that it can be picked as the job's attachment.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00011301', 'agenda130.txt', '', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x74657874, 'N')");
            LoginToExplorer();
            const string page = "EmailSender.aspx?MODE=ADD&ID=0";
            string job = Post(page, Get(page), "__EVENTARGUMENT", "NewFolder##FD00000001#Contracts");
            job = Post(page, job, "__EVENTARGUMENT", "FILLINDEX##PF0004", "cmbRuleProfile", "PF0004");
            job = Post(page, job, "__EVENTARGUMENT", "NewFile::FL00011301::agenda130.txt");   // the file picked to attach
            job = Post(page, job, "__EVENTARGUMENT", "AddUser::UR0001::Administrator::Administrator::STEPPARTICIPANTS");
            job = Post(page, job, "__EVENTARGUMENT", "AddUser::UR0002::Clerk::Clerk::STEPPARTICIPANTS");
            // After two users are added and UR0002 is removed, the check below is only that the
            // attachment picked earlier survives the removal.
            job = Post(page, job, "__EVENTARGUMENT", "RemoveItem##STEPPARTICIPANTS##UR0002");   // the user's remove button
            Post(page, job, new Dictionary<string, string> { { "__EVENTARGUMENT", "Save##" }, { "txtJobName", "Reminders 130" }, { "txtFromEmail", "admin@corp.test" }, { "txtTo", "boss@corp.test" }, { "cmbRuleProfile", "PF0004" }, { "cmbRuleBaseDate", "PR0043" }, { "tmTime", "10:30" }, { "cmbInterval", "1" } });
            // The attachment is found by joining on JOBID to the job saved under its name.
            Assert.Equal("FL00011301", Sql("SELECT A.ATTACHMENTID FROM EMAILJOBATTACHMENTS A JOIN EMAILJOBCONFIGURATION C ON C.JOBID = A.JOBID WHERE C.JOBNAME = 'Reminders 130'"));
        }

        [Fact]
        public void AListIndexTakesItsValuesFromAColumnOfACsvFile()
        {
            LoginToExplorer();
            // PropFromFile: the file chosen is uploaded with the form, and its columns are listed
            string from = Get("PropFromFile.aspx");
            // The upload is a multipart post, so the page's four state fields are copied from the
            // fetched form one by one through Field.
            var form = new MultipartFormDataContent();
            foreach (var f in new[] { "__VIEWSTATE", "HiddenField", "__EVENTTARGET", "__EVENTARGUMENT" }) form.Add(new StringContent(Field(from, f)), f);
            // The CSV text goes as the file part named DocumentsUploadControl, with countries.csv
            // as its file name.
            form.Add(new ByteArrayContent(Encoding.UTF8.GetBytes("Code,Country\nNL,Netherlands\nBE,Belgium\n")), "DocumentsUploadControl", "countries.csv");
            string uploaded = http.PostAsync(site.Url + "PropFromFile.aspx", form).Result.Content.ReadAsStringAsync().Result;
            // The response carries callbackData as a JSON string; Regex.Unescape restores its
            // escaped characters and the value is split on the U+2660 separator, whose items 0 and
            // 2 are sent back in FILLCOLUMNS.
            string[] data = Regex.Unescape(Regex.Match(uploaded, "\"callbackData\":\"([^\"]*)\"").Groups[1].Value).Split('\u2660');
            // Country offered as an option shows that the columns were read from the uploaded
            // file's header row.
            Assert.Contains("<option value=\"Country\">", Post("PropFromFile.aspx", uploaded, "__EVENTARGUMENT", "FILLCOLUMNS\u2660" + data[0] + "\u2660" + data[2]));
            // a new index, Static values, Add from file's OK (the column Country), Save
            const string page = "AddProperties.aspx?ID=-1";
            // PROPVALTOST with rdgStatic chosen switches the new index to static values.
            string index = Post(page, Get(page), "__EVENTARGUMENT", "PROPVALTOST", "__Page$rdgKind", "rdgStatic");
            Assert.Contains("_GeneralWindowNoRefresh.SetContentUrl(&#39;PropFromFile.aspx&#39;)", index);   // Add from file
            // ADDFROMCSV names the column Country, followed by the flag FALSE as the page expects
            // it.
            index = Post(page, index, "__EVENTARGUMENT", "ADDFROMCSV\u2660Country\u2660FALSE", "__Page$rdgKind", "rdgStatic");
            Post(page, index, "__EVENTARGUMENT", "SAVEPROP", "txtIndexName", "Country105", "__Page$rdgKind", "rdgStatic", "cmbDataType", "Text");
            // MIN, MAX and COUNT in one string: "Belgium,Netherlands,2" shows exactly two values
            // were stored, the two data rows of the Country column.
            Assert.Equal("Belgium,Netherlands,2", Sql("SELECT MIN(V.PROPERTYVALUE) + ',' + MAX(V.PROPERTYVALUE) + ',' + CAST(COUNT(*) AS VARCHAR(5)) FROM PROPERTYVALUE V JOIN PROPERTIES P ON P.PROPERTYID = V.PROPERTYID WHERE P.PROPERTYNAME = 'Country105'"));
        }

        /// <summary>PropFromFile opened, the CSV file uploaded with the form and its columns listed; the page.</summary>
        string ColumnsOf(string name, string csv)
        {
            // Does the same upload as AListIndexTakesItsValuesFromAColumnOfACsvFile for any name
            // and content, and returns the page after FILLCOLUMNS.
            string from = Get("PropFromFile.aspx");
            var form = new MultipartFormDataContent();
            foreach (var f in new[] { "__VIEWSTATE", "HiddenField", "__EVENTTARGET", "__EVENTARGUMENT" }) form.Add(new StringContent(Field(from, f)), f);
            form.Add(new ByteArrayContent(Encoding.UTF8.GetBytes(csv)), "DocumentsUploadControl", name);
            string uploaded = http.PostAsync(site.Url + "PropFromFile.aspx", form).Result.Content.ReadAsStringAsync().Result;
            string[] data = Regex.Unescape(Regex.Match(uploaded, "\"callbackData\":\"([^\"]*)\"").Groups[1].Value).Split('\u2660');
            return Post("PropFromFile.aspx", uploaded, "__EVENTARGUMENT", "FILLCOLUMNS\u2660" + data[0] + "\u2660" + data[2]);
        }

        [Fact]
        public void PropFromFileOpenedAgainListsTheColumnsOfTheNewFile()
        {
            LoginToExplorer();
            Assert.Contains("<option value=\"Country\">", ColumnsOf("countries132.csv", "Code,Country\nNL,Netherlands\n"));
            // The second file is uploaded after the first; Colour being listed shows the page
            // lists the new file's columns and not the previous one's.
            Assert.Contains("<option value=\"Colour\">", ColumnsOf("colours132.csv", "Code,Colour\nR,Red\n"));
        }

        [Fact]
        public void TheAddressBooksNewAndEditKeepTheEntryAndListItAgain()
        {
            LoginToExplorer();
            string book = Get("frmaddressbook.aspx");
            // New and Edit open EmailCollection.aspx in a window, with the mode passed in the
            // query string.
            Assert.Contains("window.open('EmailCollection.aspx?MODE=' + mode", book);   // New, Edit
            const string add = "EmailCollection.aspx?MODE=NEW&ID=-1&FROMMAIN=false";
            // A successful SAVE_EMAIL answers with the script that closes the entry's window.
            Assert.Contains("window.Win_Close()", Post(add, Get(add), "__EVENTARGUMENT", "SAVE_EMAIL", "txtName", "Jane Roe", "txtEmail", "jane105@corp.test", "rgdVisibility", "0"));
            // The new entry's ID is looked up by its address, which the edit keeps unchanged.
            string id = Sql("SELECT ID FROM EMAILCOLLECTION WHERE EMAILID = 'jane105@corp.test'").ToString(), edit = "EmailCollection.aspx?MODE=EDIT&ID=" + id + "&FROMMAIN=false";
            // After this edit the list's REFRESH must show the new name; the regex's dot does not
            // cross line breaks, so the name and ADMIN must be on one line of the response.
            Post(edit, Get(edit), "__EVENTARGUMENT", "SAVE_EMAIL", "txtName", "Jane Smith", "txtEmail", "jane105@corp.test", "rgdVisibility", "0");
            // the entry's window closed: the list's REFRESH (ADMIN sees who made it)
            Assert.Matches(">Jane Smith</td>.*>ADMIN</td>", Post("frmaddressbook.aspx", book, "__EVENTTARGET", "gdEmailList", "__EVENTARGUMENT", "REFRESH"));
        }
    }
}
