/*
 * Checks two pages whose server code uses schema functions by making them produce output and
 * reading that output back. Both tests first call AddRows for a shared set of users, folders and
 * files. The task test drives DocumentTask.aspx from the tasker's own session and reads the queued
 * alert mail. The signing test creates and completes a signature request through stored
 * procedures, then downloads its folder from the signer's end page. Clients are built with
 * redirect off, so each post returns the page's own answer.
 */
using System.Collections.Generic;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The schema's functions that the web client's pages call: DBO.SPLIT and DBO.GETKEYTAG in a task's
    /// alert mail (DocumentTask.aspx), DBO.GETSUBFILEFOLDERDATA in a signed folder's download (SignRequest/Success.aspx).</summary>
    [Collection("site")]
    public class SchemaFunctionTests : SitePage
    {
        public SchemaFunctionTests(SiteFixture site) : base(site, redirect: false) { }

        void AddRows()
        {
            // The fixture is shared across the collection, so the rows may already exist from the
            // other test. TASKER stands for the whole set: a count other than "0" skips every
            // insert.
            if (Sql("SELECT COUNT(*) FROM USERMASTER WHERE USERID = 'UR0075'").ToString() != "0") return;
            foreach (string sql in new[] {
                "INSERT INTO USERMASTER (USERID, USERNAME, FULLNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS, EMAIL) SELECT 'UR0075', 'TASKER', 'Tom Tasker', PASSWARD, '1', 1, 0, 0, 0, 1, 'tasker@example.test' FROM USERMASTER WHERE USERID = 'UR0001'",
                "INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS, EMAIL) SELECT 'UR0076', 'HELPER', PASSWARD, '1', 1, 0, 0, 0, 1, 'helper@example.test' FROM USERMASTER WHERE USERID = 'UR0001'",
                "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00000751', 'Deals', '0', GETDATE(), GETDATE(), 'UR0001', 1, 1, 'N'), ('FD00000752', 'Leases', 'FD00000751', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')",
                "INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000751', 'bid.txt', 'The bid', 'FD00000751', GETDATE(), GETDATE(), 'UR0001', 3, 1, 1, 0x626964, 'N'), " +
                "('FL00000752', 'terms.txt', NULL, 'FD00000751', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x7465726D73, 'N'), ('FL00000753', 'lease.pdf', NULL, 'FD00000752', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x6C65617365, 'N')" })
                Sql(sql);
        }

        [Fact]
        public void ATaskGivenWithTwoDocumentsQueuesItsAlertMailListingBoth()
        {
            AddRows();
            var tasker = Session("TASKER");
            const string page = "DocumentTask.aspx?TaskType=TO&TID=&FID=FL00000751";
            // Each post gets a fresh copy of these fields, because Send adds the view state and
            // event fields to the dictionary it is given. Each answer then becomes the form for
            // the next post, so the view state carries forward.
            var values = new Dictionary<string, string> { { "TxtTaskDetails", "Read both" }, { "DtDueDate", "2031-03-01 10:00" }, { "RBPriority", "N" }, { "RBUserGroup", "A" } };
            string form = tasker.GetStringAsync(site.Url + page).Result;
            // the second document as the document browser hands it over, the helper added, Save
            form = Post(tasker, page, form, new Dictionary<string, string>(values) { { "__EVENTARGUMENT", "AddDocs::FL00000752::terms.txt::txt.png" } });
            form = Post(tasker, page, form, new Dictionary<string, string>(values) { { "LstUsers", "UR0076" }, { "BtnAddUser", ">" } });
            Post(tasker, page, form, new Dictionary<string, string>(values) { { "BtnSave", "Save" } });
            string body = (string)Sql("SELECT EMAILBODY FROM EMAILALERTQUEUE WHERE EMAILFROM = 'tasker@example.test' AND EMAILTO = 'helper@example.test'");
            Assert.Contains("By: Tom Tasker<BR/>Task: Read both", body);
            // The doubled backslashes match one literal backslash, so the mail must list
            // "Deals\bid.txt" with its description before "Deals\terms.txt".
            Assert.Matches("Deals\\\\bid.txt.*The bid.*Deals\\\\terms.txt", body);
        }

        [Fact]
        public void ASignedFolderIsDownloadedAsItsFile()
        {
            AddRows();
            const string token = "ISSUE75TOKEN00000000000000000001", sub = "ISSUE75SUB0000000000000000000001";
            // The request's file info names the Leases folder FD00000752, whose only file is
            // lease.pdf. SIGNREQUEST_COMPLETED runs in the same batch, right after the request is
            // created.
            Sql("EXEC SIGNREQUEST_CREATENEWSIGNREQUEST @TOKENID = '" + token + "', @USERID = 'UR0001', @REQPSWD = 0, @PASSWORD = NULL, @EXPIRY = 0, @EXPIRYDATE = NULL, @NOTIFY = '', @MESSAGE = ''," +
                " @CREATEDDATE = NULL, @STATUS = 0, @RECIPIENT_SUBTOKENID = '" + sub + "', @RECIPIENT_ORDER = '0', @RECIPIENT_EMAIL = N'erin@example.org', @RECIPIENT_NAME = N'Erin Signer'," +
                " @RECIPIENT_STATUS = '3', @FILEINFO_FILEID = 'FD00000752', @FILENAME_PATH = N'Deals\\Leases', @SIGNINFO_FIELDTYPE = NULL, @SIGNINFO_SIGNLOCATION = NULL, @SIGNINFO_SIGNSIZE = NULL," +
                " @SIGNINFO_SUBTOKENID = NULL, @SIGNINFO_FILEIDS = NULL, @SIGNINFO_PAGENUM = NULL; EXEC SIGNREQUEST_COMPLETED @TOKENID = '" + token + "'");
            // the signer's end page: its Download writes the folder's file under the site's Temp to be fetched
            string end = "SignRequest/Success.aspx?nextrecp=-1&tokenid=" + token + "&subtokenid=" + sub, page = Get(end);
            // The callback answer is script that assigns cbMain_result. The capture keeps only the
            // part from SignRequest/Temp/ on, which is relative to the site's root.
            string path = Regex.Match(Post(end, page, "__EVENTTARGET", "cbMain", "__EVENTARGUMENT", "DownloadZipFile##1##Mozilla"), "cbMain_result'\\] = \"[^\"]*(SignRequest/Temp/[^\"]+)\"").Groups[1].Value;
            // The download is the folder's single file under its own name, and its content is what
            // AddRows stored for lease.pdf.
            Assert.EndsWith("/lease.pdf", path);
            Assert.Equal("lease", http.GetStringAsync(site.Url + path).Result);
        }
    }
}
