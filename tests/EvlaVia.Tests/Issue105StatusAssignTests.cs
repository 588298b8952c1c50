using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Issue 105 item 3: a status that applies "these users and groups" (Everyone: List, Read), set on a
    /// document from the explorer's status menu, gives the document its security template.</summary>
    [Collection("site")]
    public class Issue105StatusAssignTests : SitePage
    {
        public Issue105StatusAssignTests(SiteFixture site) : base(site) { }

        [Fact]
        public void AStatusAssignedGivesTheDocumentItsSecurity()
        {
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00001053', 'Leases', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00001053', 'lease.txt', 'FD00001053', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x61626364, 'N')");
            LoginToExplorer();
            string entry = Get("FlagEntry.aspx");
            string icon = Regex.Matches(Regex.Match(entry, "name=\"cmbFlag\".*?</select>", RegexOptions.Singleline).Value, "value=\"([^\"]+)\"").Cast<Match>()
                .Select(m => m.Groups[1].Value).First(i => Sql("SELECT COUNT(*) FROM FLAGMASTER WHERE FLAGIMAGEID = " + i).ToString() == "0");   // an icon no status has
            Post("ConfigWorkflowSecurity.aspx", Get("ConfigWorkflowSecurity.aspx"), "__EVENTARGUMENT", "Update_GvSecurity##N##GR0000##Everyone##YNYNNNNNNNNN");
            Post("FlagEntry.aspx", entry, "__EVENTARGUMENT", "Save", "txtStatusName", "Leased105", "cmbFlag", icon, "chkDocSecurity", "chkDocSecurity", "rdSecurity", "0");
            object id = Sql("SELECT FLAGID FROM FLAGMASTER WHERE FLGNAME = 'Leased105'");
            string main = Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##", "TreeMain", "FD00001053|0");
            Post("Main.aspx", main, "__EVENTARGUMENT", "FLGDV##" + id + "##" + icon + "##FL00001053", "TreeMain", "FD00001053|0");
            Assert.Equal("YNYNNNNNNNNN", Sql("SELECT S.URIGHTS FROM SECURITYTEMPLATE S INNER JOIN CONTAINER C ON C.SECURITYID = S.SECURITYID WHERE C.FILEID = 'FL00001053' AND S.USERID = 'GR0000'"));
        }
    }
}
