/*
 * Saves a folder's security twice through PropertyForm. The first pass switches the folder to
 * custom rights and adds UR0002; the second reopens Security and saves with no change. Afterwards
 * the folder's own security id must hold exactly one GR0001 row and one UR0002 row, and reopening
 * Security must show rdSecurity1 checked.
 */
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A folder's Properties, Security, own rights saved twice keep one Administrators row (not the
    /// Administrator row the grid adds) and open again as the folder's own rights.</summary>
    [Collection("site")]
    public class FolderOwnRightsTests : SitePage
    {
        public FolderOwnRightsTests(SiteFixture site) : base(site, hidden: true)
        {
            // a cabinet and its folder on the cabinet's rights (the administrators' group with every right)
            if (Sql("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERID = 'FD00001121'").ToString() == "0")
                foreach (string sql in new[] {
                    "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, SECURITYID, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00001120', 'Cabinet112', NULL, GETDATE(), GETDATE(), 'SE00001120', 'UR0001', 1, 1, 'N'), ('FD00001121', 'Folder112', 'FD00001120', GETDATE(), GETDATE(), 'SE00001120', 'UR0001', 1, 0, 'N')",
                    "INSERT INTO SECURITYTEMPLATE (SECURITYID, USERID, URIGHTS) VALUES ('SE00001120', 'GR0001', 'YYYYYYYYYYYY')" })
                    Sql(sql);
        }

        [Fact]
        public void OwnRightsSavedTwiceKeepOneAdministratorsRowAndOpenAsOwn()
        {
            Login("ADMIN");
            const string url = "PropertyForm.aspx?FID=FD00001121";
            // Each pass starts from a fresh Get, so the second save works from what the first one
            // stored rather than from the first pass's form.
            for (int i = 0; i < 2; i++)
            {
                string form = Post(url, Get(url), "__EVENTARGUMENT", "Security");
                if (i == 0)
                {
                    form = Post(url, form, "__EVENTARGUMENT", "SecuritySelectionChanged##1", "__Page$rdSecurity", "rdSecurity1");
                    // N adds a new row for UR0002, shown as CLERK, with the first three of twelve
                    // flags.
                    form = Post(url, form, "__EVENTARGUMENT", "Update_GvSecurity##N##UR0002##CLERK##YYYNNNNNNNNN", "__Page$rdSecurity", "rdSecurity1");
                }
                Post(url, form, "__EVENTARGUMENT", "PerformSave##0##0##0##0", "__Page$rdSecurity", "rdSecurity1", "txtName", "Folder112", "txtDesc", "");
            }
            string own = "(SELECT SECURITYID FROM FOLDERSTRUCTURE WHERE FOLDERID = 'FD00001121')";
            // Sums one count per user id in a single query. "1|1" means the second save neither
            // doubled GR0001 nor dropped or doubled UR0002.
            Assert.Equal("1|1", Sql("SELECT CAST(SUM(CASE WHEN USERID = 'GR0001' THEN 1 ELSE 0 END) AS VARCHAR(5)) + '|' + CAST(SUM(CASE WHEN USERID = 'UR0002' THEN 1 ELSE 0 END) AS VARCHAR(5)) FROM SECURITYTEMPLATE WHERE SECURITYID = " + own));
            Assert.Contains("value=\"rdSecurity1\" checked", Post(url, Get(url), "__EVENTARGUMENT", "Security"));
        }
    }
}
