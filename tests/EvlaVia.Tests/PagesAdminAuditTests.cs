/*
 * Logs in and drives admin pages through their posts, checking rows in the database afterwards.
 * The pages covered are the user and group editors, the audit trail search and a file's trail,
 * explorer upload and delete, a sign request and the workflow designer. Tests that change shared
 * rows put them back in finally blocks, because other tests read them.
 */
using System.Collections.Generic;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The administration pages Main's Admin menu opens: the user editor (NewUser) editing ADMIN, a group with a
    /// member (NewGroup), the audit trail's search (AuditTrail, Mode 1) and the workflow designer's first page.</summary>
    [Collection("site")]
    public class PagesAdminAuditTests : SitePage
    {
        public PagesAdminAuditTests(SiteFixture site) : base(site, hidden: true) { }

        [Fact]
        public void TheUserEditorSavesAdminsFullNameAndKeepsHisGroup()
        {
            Login();
            // ADMIN's current name and email are read first, so the finally block can put them
            // back.
            object name = Sql("SELECT FULLNAME FROM USERMASTER WHERE USERID = 'UR0001'"), mail = Sql("SELECT EMAIL FROM USERMASTER WHERE USERID = 'UR0001'");
            const string page = "NewUser.aspx?ACTIONTYPE=2&UserType=NormalUser&USERID=UR0001";
            string form = Get(page);
            Assert.DoesNotContain("valid Boolean", form);
            // The finally block restores both columns. A DBNull email is written back as NULL, not
            // as a quoted string.
            try
            {
                // as the browser posts it: his ticked group and options, the boxes typed in
                Post(page, form, "__EVENTARGUMENT", "SAVE", "cmbAuth", "0", "txtUser", "ADMIN", "txtFullName", "Site Administrator", "txtEmail", "admin@example.org", "clbxGroups", "GR0001",
                    "mnuUserOptions$ITC0$chkUserOptions1", "mnuUserOptions$ITC0$chkUserOptions1", "mnuUserOptions$ITC0$chkUserOptions2", "mnuUserOptions$ITC0$chkUserOptions2");
                Assert.Equal("Site Administrator", Sql("SELECT FULLNAME FROM USERMASTER WHERE USERID = 'UR0001'"));
                // Exactly one GR0001 membership row shows that saving kept his group without
                // duplicating it.
                Assert.Equal("1", Sql("SELECT COUNT(*) FROM USERGROUP WHERE USERID = 'UR0001' AND GROUPID = 'GR0001'").ToString());
            }
            finally { Sql("UPDATE USERMASTER SET FULLNAME = '" + name + "', EMAIL = " + (mail is System.DBNull ? "NULL" : "'" + mail + "'") + " WHERE USERID = 'UR0001'"); }
        }

        [Fact]
        public void AGroupIsStoredWithTheMemberTicked()
        {
            Login();
            const string page = "NewGroup.aspx?ACTIONTYPE=1&GROUPID=0";
            // ACTIONTYPE=1 with GROUPID=0 creates a new group. ClbxUser carries the ticked member.
            Post(page, Get(page), "__EVENTARGUMENT", "SAVE", "txtName", "Reviewers", "ClbxUser", "UR0001", "mnuDefaultSecurity$ITC0$chkGroup0", "mnuDefaultSecurity$ITC0$chkGroup0");
            Assert.Equal("1", Sql("SELECT COUNT(*) FROM USERGROUP U, GROUPMASTER G WHERE U.GROUPID = G.GROUPID AND G.GROUPNAME = 'Reviewers' AND U.USERID = 'UR0001'").ToString());
        }

        [Fact]
        public void ANewGroupKeepsItsRightsWhenTheFirstListedUserIsReadOnly()
        {
            // the next user id, as the user pages number their users (a fixed one can be one they already gave another test's user)
            object user = Sql("SELECT 'UR' + RIGHT('0000' + CAST(MAX(CAST(SUBSTRING(USERID, 3, 4) AS INT)) + 1 AS VARCHAR(4)), 4) FROM USERMASTER");
            // The id derives from the highest existing one, e.g. with UR0007 highest, SUBSTRING
            // gives 0007, plus one is 8, padded to 0008, giving UR0008. The user copies ADMIN's
            // password and is read-only (READONLYUSER 1).
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT '" + user + "', 'AAREADER', PASSWARD, '1', 1, 1, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            // The finally block deletes the inserted user even when an assertion fails.
            try
            {
                Login();
                const string page = "NewGroup.aspx?ACTIONTYPE=1&GROUPID=0";
                Post(page, Get(page), "__EVENTARGUMENT", "SAVE", "txtName", "Editors132", "mnuDefaultSecurity$ITC0$chkGroup0", "mnuDefaultSecurity$ITC0$chkGroup0");
                // The group must not inherit the read-only flag. Its rights must start with Y, as
                // the ticked default security option gives.
                Assert.Equal("False", Sql("SELECT READONLYGROUP FROM GROUPMASTER WHERE GROUPNAME = 'Editors132'")?.ToString());
                Assert.StartsWith("Y", Sql("SELECT GROUPRIGHT FROM GROUPMASTER WHERE GROUPNAME = 'Editors132'").ToString());
            }
            finally { Sql("DELETE FROM USERMASTER WHERE USERID = '" + user + "'"); }
        }

        [Fact]
        public void TheAuditTrailListsItsUsersAndShowsARecordedEventUnderItsFolder()
        {
            // A fresh event 6 row on FL00000001 gives the search something to list.
            Sql("INSERT INTO AUDITEVENT (FILEID, USERID, EVENT, EVENTTIME, REMARKS) VALUES ('FL00000001', 'UR0001', 6, GETDATE(), 'renamed for the audit test')");
            Login();
            const string page = "AuditTrail.aspx?FID=&Mode=1";
            string form = Get(page);
            Assert.Matches("<option value=\"UR0001\">\\s*ADMIN\\s*</option>", form);   // lstUser inside chkUser, as FillUsers reads it
            // Posting gvEvent as the event target asks the search to fill its grid.
            string shown = Post(page, form, "__EVENTTARGET", "gvEvent");
            Assert.Matches("<td[^>]*>offer.txt</td>", shown);
            // The doubled backslash in the C# text becomes an escaped backslash in the pattern,
            // matching the path Contracts\offer.txt.
            Assert.Matches("<td[^>]*>Contracts\\\\offer.txt</td>", shown);
            Assert.Matches("<td[^>]*>Renamed</td>", shown);   // event 6 under its own name
        }

        [Fact]
        public void AFilesAuditTrailListsTheEventsOfAnExternalUser()
        {
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000925', 'shared.txt', 'Shared', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x61626364, 'N')");
            // The actor lives in EXTERNALUSER, not USERMASTER, so the trail must resolve the name
            // there.
            Sql("INSERT INTO EXTERNALUSER (USERID, USERNAME, DELFLAG) VALUES ('EU0925', 'visitor925', '1')");
            Sql("INSERT INTO AUDITEVENT (FILEID, USERID, EVENT, EVENTTIME, REMARKS) VALUES ('FL00000925', 'EU0925', 6, GETDATE(), 'renamed by a guest')");
            Login();
            // Mode=0 with FID shows that one file's trail.
            Assert.Matches("<td[^>]*>visitor925</td>", Get("AuditTrail.aspx?FID=FL00000925&Mode=0"));
        }

        [Fact]
        public void AnUploadAndADeleteFromTheExplorerReachTheAuditTrail()
        {
            Login();
            // Upload returns the new file's id, which both the delete and the queries use.
            string id = Upload("UploadFile.aspx?FolderID=FD00000001", "audited.txt", "kept for the audit");
            Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "DeleteFileFolderList##" + id + "##true");
            // The lowest and highest event codes recorded for the file must be 3 and 15, joined
            // with a comma.
            Assert.Equal("3,15", string.Join(",", new[] { Sql("SELECT MIN(EVENT) FROM AUDITEVENT WHERE FILEID = '" + id + "'"), Sql("SELECT MAX(EVENT) FROM AUDITEVENT WHERE FILEID = '" + id + "'") }));
        }

        [Fact]
        public void ASignRequestWithARecipientAndNoFieldsIsSentAndStored()
        {
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000911', 'deed.pdf', 'Deed', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x25504446, 'N')");
            Login();
            Get("Main.aspx");   // the explorer opens the library's connection
            const string page = "CreateSignRequest.aspx?LOC=FL00000911&MODE=N";
            // INSERTROW adds one recipient row; "+" stands for the space in the form-encoded name.
            string added = Post(page, Get(page), "__EVENTTARGET", "GRDRecep", "__EVENTARGUMENT", "INSERTROW|RecptName=Erin+Signer&RecptEmail=erin@example.org");
            Post(page, added, "__EVENTARGUMENT", "SEND");
            // The stored recipient is found through the token its file row shares.
            Assert.Equal("erin@example.org", Sql("SELECT R.RECIPIENTEMAILID FROM SIGNREQUEST_RECIPIENTS R, SIGNREQUEST_FILEINFO F WHERE R.TOKENID = F.TOKENID AND F.FILEID = 'FL00000911'"));
        }

        [Fact]
        public void TheWorkflowDesignerOpensWithItsProfileList()
        {
            Login();
            string page = Get("WFNewWorkflow.aspx?MODE=N");
            // The designer page must render without a null reference message.
            Assert.DoesNotContain("Object reference", page);
        }
    }
}
