using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A folder set back to its parent's rights takes the files and subfolders below it that were on
    /// its id; a file with an id of its own keeps it. A folder made in a folder is on its parent's id.</summary>
    [Collection("site")]
    public class InheritedFolderRightsTests : SitePage
    {
        public InheritedFolderRightsTests(SiteFixture site) : base(site, hidden: true)
        {
            // a cabinet; its folder on its own rights with a file, a subfolder (with a file) on the folder's id and a file of its own
            if (Sql("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERID = 'FD00011151'").ToString() == "0")
                foreach (string sql in new[] {
                    "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, SECURITYID, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00011150', 'Cabinet115', NULL, GETDATE(), GETDATE(), 'SE00011150', 'UR0001', 1, 1, 'N'), ('FD00011151', 'Locked115', 'FD00011150', GETDATE(), GETDATE(), 'SE00011151', 'UR0001', 1, 1, 'N'), ('FD00011152', 'Sub115', 'FD00011151', GETDATE(), GETDATE(), 'SE00011151', 'UR0001', 1, 0, 'N')",
                    "INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, SECURITYID, OWNERID, FILEDELETEFLAG) VALUES ('FL00011151', 'a.txt', 'FD00011151', GETDATE(), GETDATE(), 'SE00011151', 'UR0001', 'N'), ('FL00011152', 'b.txt', 'FD00011152', GETDATE(), GETDATE(), 'SE00011151', 'UR0001', 'N'), ('FL00011153', 'c.txt', 'FD00011151', GETDATE(), GETDATE(), 'SE00011153', 'UR0001', 'N')",
                    "INSERT INTO TEMPLATEMASTER (TEMPLATEID, TEMPNAME, TEMPDESC, TEMPTYPE, USERTEMPLATE) VALUES ('SE00011151', 'FD00011151', 'Locked115', 'SE', 0)",
                    "INSERT INTO SECURITYTEMPLATE (SECURITYID, USERID, URIGHTS) VALUES ('SE00011150', 'GR0001', 'YYYYYYYYYYYY'), ('SE00011151', 'GR0001', 'YYYYYYYYYYYY'), ('SE00011153', 'GR0001', 'YYYYYYYYYYYY')" })
                    Sql(sql);
        }

        [Fact]
        public void FolderSetToInheritTakesItsContent()
        {
            Login("ADMIN");
            const string url = "PropertyForm.aspx?FID=FD00011151";
            string form = Post(url, Get(url), "__EVENTARGUMENT", "Security");
            form = Post(url, form, "__EVENTARGUMENT", "SecuritySelectionChanged##0", "__Page$rdSecurity", "rdSecurity0");
            Post(url, form, "__EVENTARGUMENT", "PerformSave##0##0##0##0", "__Page$rdSecurity", "rdSecurity0", "txtName", "Locked115", "txtDesc", "");
            string ids = "";
            foreach (string item in new[] { "FOLDERSTRUCTURE WHERE FOLDERID = 'FD00011151'", "CONTAINER WHERE FILEID = 'FL00011151'", "FOLDERSTRUCTURE WHERE FOLDERID = 'FD00011152'", "CONTAINER WHERE FILEID = 'FL00011152'", "CONTAINER WHERE FILEID = 'FL00011153'" })
                ids += Sql("SELECT SECURITYID FROM " + item) + " ";
            Assert.Equal("SE00011150 SE00011150 SE00011150 SE00011150 SE00011153 ", ids);
        }

        [Fact]
        public void NewFolderTakesItsParentsRights()
        {
            LoginToExplorer();
            const string url = "NewFolder.aspx?PID=FD00011150";
            Post(url, Get(url), "__EVENTARGUMENT", "PerformSave##1", "txtName", "Made115", "txtDesc", "", "txtNotes", "", "rdType", "0");
            Assert.Equal("SE00011150", Sql("SELECT SECURITYID FROM FOLDERSTRUCTURE WHERE FOLDERNAME = 'Made115' AND FOLDERHEADER = 'FD00011150'"));
        }
    }
}
