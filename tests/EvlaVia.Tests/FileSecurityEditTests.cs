/*
 * Switches a file that shares its folder's security id to custom rights through PropertyForm's
 * post-backs, edits one user's rights, removes a group and saves. Each post sends the page
 * returned by the one before. Every post after the switch repeats rdSecurity1, so the custom
 * choice holds until PerformSave.
 */
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A file on its folder's rights, in Properties, Security, set to Custom: one user's rights edited
    /// (Edit Security's answer) to list, preview and read, a group removed (Remove Security), saved as the file's own.</summary>
    [Collection("site")]
    public class FileSecurityEditTests : SitePage
    {
        public FileSecurityEditTests(SiteFixture site) : base(site, hidden: true)
        {
            // Keyed on the file row alone; the folder and the file both point at SE00021150, so
            // the file starts out on its folder's rights.
            if (Sql("SELECT COUNT(*) FROM CONTAINER WHERE FILEID = 'FL00021151'").ToString() == "0")
                foreach (string sql in new[] {
                    "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, SECURITYID, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00021151', 'Cabinet115', '0', GETDATE(), GETDATE(), 'SE00021150', 'UR0001', 1, 0, 'N')",
                    "INSERT INTO SECURITYTEMPLATE (SECURITYID, USERID, URIGHTS) VALUES ('SE00021150', 'GR0001', 'YYYYYYYYYYYY'), ('SE00021150', 'UR0002', 'YYYYYYYYYYYY'), ('SE00021150', 'GR0000', 'YNNNNNNNNNNN')",
                    "INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG, SECURITYID, DOCUMENTTYPE) VALUES ('FL00021151', 'ledger.txt', '', 'FD00021151', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x68656C6C6F, 'N', 'SE00021150', '0')" })
                    Sql(sql);
        }

        [Fact]
        public void EditedAndRemovedRightsAreSavedAsTheFilesOwn()
        {
            Login("ADMIN");
            const string url = "PropertyForm.aspx?FID=FL00021151";
            string form = Post(url, Get(url), "__EVENTARGUMENT", "Security");
            form = Post(url, form, "__EVENTARGUMENT", "SecuritySelectionChanged##1", "__Page$rdSecurity", "rdSecurity1");
            // E edits UR0002's existing row, setting the first three flags of twelve.
            form = Post(url, form, "__EVENTARGUMENT", "Update_GvSecurity##E##UR0002##UR0002##YYYNNNNNNNNN", "__Page$rdSecurity", "rdSecurity1");
            form = Post(url, form, "__EVENTARGUMENT", "remove_securityright##GR0000", "__Page$rdSecurity", "rdSecurity1");
            Post(url, form, "__EVENTARGUMENT", "PerformSave##0##0##0##0", "__Page$rdSecurity", "rdSecurity1", "txtName", "ledger.txt", "txtDesc", "");
            // Read afresh after the save. The GR0000 row must be gone under the file's id yet
            // still present under SE00021150, so the save has to give the file an id of its own
            // and leave the folder's rows as seeded.
            string own = "(SELECT SECURITYID FROM CONTAINER WHERE FILEID = 'FL00021151')";
            Assert.Equal("YYYNNNNNNNNN", Sql("SELECT URIGHTS FROM SECURITYTEMPLATE WHERE USERID = 'UR0002' AND SECURITYID = " + own));
            Assert.Equal("0", Sql("SELECT COUNT(*) FROM SECURITYTEMPLATE WHERE USERID = 'GR0000' AND SECURITYID = " + own).ToString());
            Assert.Equal("YNNNNNNNNNNN", Sql("SELECT URIGHTS FROM SECURITYTEMPLATE WHERE USERID = 'GR0000' AND SECURITYID = 'SE00021150'"));
        }
    }
}
