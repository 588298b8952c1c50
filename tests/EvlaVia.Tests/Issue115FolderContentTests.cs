using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Issue 115, 3: a folder set back to its parent's rights takes the files and subfolders below it that were on
    /// its id; a file with an id of its own keeps it. A folder made in a folder is on its parent's id.</summary>
    [Collection("site")]
    public class Issue115FolderContentTests : SitePage
    {
        public Issue115FolderContentTests(SiteFixture site) : base(site, hidden: true)
        {
            // a cabinet; its folder on its own rights with a file, a subfolder (with a file) on the folder's id and a file of its own
            if (Sql("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERID = 'FD00001151'").ToString() == "0")
                foreach (string sql in new[] {
                    "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, SECURITYID, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00001150', 'Cabinet115', NULL, GETDATE(), GETDATE(), 'SE00001150', 'UR0001', 1, 1, 'N'), ('FD00001151', 'Locked115', 'FD00001150', GETDATE(), GETDATE(), 'SE00001151', 'UR0001', 1, 1, 'N'), ('FD00001152', 'Sub115', 'FD00001151', GETDATE(), GETDATE(), 'SE00001151', 'UR0001', 1, 0, 'N')",
                    "INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, SECURITYID, OWNERID, FILEDELETEFLAG) VALUES ('FL00001151', 'a.txt', 'FD00001151', GETDATE(), GETDATE(), 'SE00001151', 'UR0001', 'N'), ('FL00001152', 'b.txt', 'FD00001152', GETDATE(), GETDATE(), 'SE00001151', 'UR0001', 'N'), ('FL00001153', 'c.txt', 'FD00001151', GETDATE(), GETDATE(), 'SE00001153', 'UR0001', 'N')",
                    "INSERT INTO TEMPLATEMASTER (TEMPLATEID, TEMPNAME, TEMPDESC, TEMPTYPE, USERTEMPLATE) VALUES ('SE00001151', 'FD00001151', 'Locked115', 'SE', 0)",
                    "INSERT INTO SECURITYTEMPLATE (SECURITYID, USERID, URIGHTS) VALUES ('SE00001150', 'GR0001', 'YYYYYYYYYYYY'), ('SE00001151', 'GR0001', 'YYYYYYYYYYYY'), ('SE00001153', 'GR0001', 'YYYYYYYYYYYY')" })
                    Sql(sql);
        }

        [Fact]
        public void FolderSetToInheritTakesItsContent()
        {
            Login("ADMIN");
            const string url = "PropertyForm.aspx?FID=FD00001151";
            string form = Post(url, Get(url), "__EVENTARGUMENT", "Security");
            form = Post(url, form, "__EVENTARGUMENT", "SecuritySelectionChanged##0", "__Page$rdSecurity", "rdSecurity0");
            Post(url, form, "__EVENTARGUMENT", "PerformSave##0##0##0##0", "__Page$rdSecurity", "rdSecurity0", "txtName", "Locked115", "txtDesc", "");
            string ids = "";
            foreach (string item in new[] { "FOLDERSTRUCTURE WHERE FOLDERID = 'FD00001151'", "CONTAINER WHERE FILEID = 'FL00001151'", "FOLDERSTRUCTURE WHERE FOLDERID = 'FD00001152'", "CONTAINER WHERE FILEID = 'FL00001152'", "CONTAINER WHERE FILEID = 'FL00001153'" })
                ids += Sql("SELECT SECURITYID FROM " + item) + " ";
            Assert.Equal("SE00001150 SE00001150 SE00001150 SE00001150 SE00001153 ", ids);
        }

        [Fact]
        public void NewFolderTakesItsParentsRights()
        {
            LoginToExplorer();
            const string url = "NewFolder.aspx?PID=FD00001150";
            Post(url, Get(url), "__EVENTARGUMENT", "PerformSave##1", "txtName", "Made115", "txtDesc", "", "txtNotes", "", "rdType", "0");
            Assert.Equal("SE00001150", Sql("SELECT SECURITYID FROM FOLDERSTRUCTURE WHERE FOLDERNAME = 'Made115' AND FOLDERHEADER = 'FD00001150'"));
        }
    }
}
