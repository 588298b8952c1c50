/*
 * Three explorer tests that write folders, files, users and statuses straight into the tables with
 * Sql, drive the site's pages through the SitePage helpers, and read the outcome back from the
 * tables. Each test lists its folder through Main.aspx's FillGrid_EXPLORERMODE post-back before
 * posting the status command, so that command runs on a page whose grid holds the file. The FLGDV
 * argument carries the status id, its icon and the file id. Each test uses its own folder, file,
 * user and status ids and names.
 */
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A status that applies "these users and groups" (Everyone: List, Read), set on a
    /// document from the explorer's status menu, gives the document its security template.</summary>
    [Collection("site")]
    public class StatusAssignTests : SitePage
    {
        public StatusAssignTests(SiteFixture site) : base(site) { }

        [Fact]
        public void AStatusAssignedGivesTheDocumentItsSecurity()
        {
            // Only the folder and its one file are written here; FLAGID and SECURITYID are not
            // set, so the security asserted at the end can only come from the status.
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00001053', 'Leases', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00001053', 'lease.txt', 'FD00001053', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x61626364, 'N')");
            LoginToExplorer();
            string entry = Get("FlagEntry.aspx");
            string icon = FreeStatusIcon(entry);   // an icon no status has
            // This must come before Save: the Everyone row posted here goes into the session's
            // list, and FlagEntry's Save stores that list as the status's template.
            Post("ConfigWorkflowSecurity.aspx", Get("ConfigWorkflowSecurity.aspx"), "__EVENTARGUMENT", "Update_GvSecurity##N##GR0000##Everyone##YNYNNNNNNNNN");
            Post("FlagEntry.aspx", entry, "__EVENTARGUMENT", "Save", "txtStatusName", "Leased105", "cmbFlag", icon, "chkDocSecurity", "chkDocSecurity", "rdSecurity", "0");
            // The status name is used only by this test, so its FLAGID can be found by name.
            object id = Sql("SELECT FLAGID FROM FLAGMASTER WHERE FLGNAME = 'Leased105'");
            // The page this returns, with the folder's grid filled, is the one the status command
            // posts back from.
            string main = Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##", "TreeMain", "FD00001053|0");
            // With, say, FLAGID 7, the argument is "FLGDV##7##" plus the icon plus "##FL00001053".
            Post("Main.aspx", main, "__EVENTARGUMENT", "FLGDV##" + id + "##" + icon + "##FL00001053", "TreeMain", "FD00001053|0");
            Assert.Equal("YNYNNNNNNNNN", Sql("SELECT S.URIGHTS FROM SECURITYTEMPLATE S INNER JOIN CONTAINER C ON C.SECURITYID = S.SECURITYID WHERE C.FILEID = 'FL00001053' AND S.USERID = 'GR0000'"));
        }

        [Fact]
        public void ClearingTheStatusOfALinkClearsItsDocumentsStatusToo()
        {
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00001301', 'Deeds', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00001301', 'deed.txt', 'FD00001301', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x61626364, 'N')");
            // LINKTO names FL00001301, so this second file is a link to deed.txt.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG, LINKTO) VALUES ('FL00001302', 'deed link.txt', 'FD00001301', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x61626364, 'N', 'FL00001301')");
            LoginToExplorer();
            string entry = Get("FlagEntry.aspx");
            string icon = FreeStatusIcon(entry);
            // Without chkDocSecurity, this status only tests where the status lands, not any
            // security.
            Post("FlagEntry.aspx", entry, "__EVENTARGUMENT", "Save", "txtStatusName", "Signed130", "cmbFlag", icon, "rdSecurity", "0");
            object id = Sql("SELECT FLAGID FROM FLAGMASTER WHERE FLGNAME = 'Signed130'");
            string main = Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##", "TreeMain", "FD00001301|0");
            // The status is set on the link, FL00001302, while the next assertion reads the
            // document it points to.
            Post("Main.aspx", main, "__EVENTARGUMENT", "FLGDV##" + id + "##" + icon + "##FL00001302", "TreeMain", "FD00001301|0");
            Assert.Equal(id, Sql("SELECT FLAGID FROM CONTAINER WHERE FILEID = 'FL00001301'"));   // the link's status goes to its document
            // Clearing is posted on the link as well, from the same listed page as before.
            Post("Main.aspx", main, "__EVENTARGUMENT", "ClearStatus##FL00001302", "TreeMain", "FD00001301|0");
            // The document's FLAGID is now NULL, which the query hands back as DBNull.Value.
            Assert.Equal(System.DBNull.Value, Sql("SELECT FLAGID FROM CONTAINER WHERE FILEID = 'FL00001301'"));
        }

        [Fact]
        public void AStatusRefusedForWantOfRightsIsToldAndNotShown()
        {
            // The new user takes UR0001's stored PASSWARD value, so its stored password is the
            // same as that account's.
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR0130', 'NOLAN130', PASSWARD, 'N', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'");
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG, SECURITYID) VALUES ('FD00001305', 'Sealed', '0', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N', 'SE00001305')");
            // The folder and the file share SE00001305, whose only row is UR0130's. Its rights
            // string is the one the test expects to be too few to set a status.
            Sql("INSERT INTO SECURITYTEMPLATE (SECURITYID, USERID, URIGHTS) VALUES ('SE00001305', 'UR0130', 'YYYNNNNNNNNN')");
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG, SECURITYID) VALUES ('FL00001305', 'sealed.txt', 'FD00001305', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x61626364, 'N', 'SE00001305')");
            // The status row is written directly with id 13051 and image 5, so the post below can
            // name both without reading them back.
            Sql("INSERT INTO FLAGMASTER (FLAGID, FLGNAME, FLAGIMAGEID) VALUES (13051, 'Sealed 130', 5)");
            var nolan = Session("NOLAN130");
            string main = Post(nolan, "Main.aspx", nolan.GetStringAsync(site.Url + "Main.aspx").Result, new Dictionary<string, string> { { "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##" }, { "TreeMain", "FD00001305|0" } });
            string answer = Post(nolan, "Main.aspx", main, new Dictionary<string, string> { { "__EVENTARGUMENT", "FLGDV##13051##5##FL00001305" }, { "TreeMain", "FD00001305|0" } });
            Assert.Contains("You do not have the rights for this on the selected items.", answer);
            // The lazy match takes only the file's row, from its data-key to the first </tr>, so
            // the check for 5.png cannot be met by another row.
            Assert.DoesNotContain("5.png", Regex.Match(answer, "<tr[^>]*data-key=\"FL00001305\"[\\s\\S]*?</tr>").Value);   // the row keeps its icon
        }
    }
}
