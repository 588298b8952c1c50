using System.Collections.Generic;
using System.Net.Http;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A search lists only what the explorer would list for the user: a user without the List
    /// right on a cabinet finds none of its files; a user whose group holds it, and the owner of a file that only
    /// Administrators may list, still find them (the search box and the search page).</summary>
    [Collection("site")]
    public class SearchRightsTests : SitePage
    {
        public SearchRightsTests(SiteFixture site) : base(site, hidden: true) { }

        /// <summary>The files named "hidden118..." that USER finds with the search box and with the search page.</summary>
        string Found(string user)
        {
            HttpClient c = Session(user);
            string box = Post(c, "Main.aspx", c.GetStringAsync(site.Url + "Main.aspx").Result, new Dictionary<string, string> { { "__EVENTARGUMENT", "LoadSearchbtnSearchMain_new1" }, { "btnSearchMain_new1", "hidden118" } });
            Post(c, "Search.aspx", c.GetStringAsync(site.Url + "Search.aspx").Result, new Dictionary<string, string> { { "txtFreeSearch", "hidden118" }, { "chkNameDesc", "chkNameDesc" }, { "btnFreeSearch", "Search" } });
            string page = Post(c, "Main.aspx", c.GetStringAsync(site.Url + "Main.aspx").Result, new Dictionary<string, string> { { "__EVENTARGUMENT", "LoadSearch" } });
            string found = "";
            foreach (string grid in new[] { box, page })
                foreach (string name in new[] { "hidden118a.txt", "hidden118b.txt", "hidden118c.txt" })
                    if (System.Text.RegularExpressions.Regex.IsMatch(grid, "<td[^>]*>" + name + "</td>")) found += name[9];
            return found;
        }

        [Fact]
        public void ASearchListsOnlyWhatTheUserMayList()
        {
            // users as the user pages add them (UPDATEUSER), READER118 in a group with the List right on the cabinet
            Sql("INSERT INTO GROUPMASTER (GROUPID, GROUPNAME) VALUES ('GR1181', 'Readers118'); " +
                "DECLARE @P NVARCHAR(MAX) = (SELECT PASSWARD FROM USERMASTER WHERE USERID = 'UR0001'); DECLARE @U CHAR(6); " +
                "EXEC UPDATEUSER 1, 0, 'NORIGHT118', @P, 'No right', 'n@example.com', '', '', 'Y', NULL, 1, @U OUTPUT, 0, 1, 0; " +
                "EXEC UPDATEUSER 1, 0, 'READER118', @P, 'Reader', 'r@example.com', '', 'GR1181,', 'Y', NULL, 1, @U OUTPUT, 0, 1, 0; " +
                "EXEC UPDATEUSER 1, 0, 'OWNER118', @P, 'Owner', 'o@example.com', '', '', 'Y', NULL, 1, @U OUTPUT, 0, 1, 0");
            string owner = Sql("SELECT USERID FROM USERMASTER WHERE USERNAME = 'OWNER118'").ToString();
            // cabinet "Hidden118" and two of its files for Administrators and the group; a third file only Administrators may list
            Sql("INSERT INTO SECURITYTEMPLATE (SECURITYID, USERID, URIGHTS) VALUES ('SE00011181', 'GR0001', 'YYYYYYYYYYYY'), ('SE00011181', 'GR1181', 'YYYNNNNNNNNN'), ('SE00011182', 'GR0001', 'YYYYYYYYYYYY')");
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERDESC, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG, SECURITYID) VALUES ('FD00011181', 'Hidden118', 'Cabinet', '0', GETDATE(), GETDATE(), 'UR0001', 1, 1, 'N', 'SE00011181')");
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG, SECURITYID) VALUES " +
                "('FL00011181', 'hidden118a.txt', 'Plan', 'FD00011181', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x68656C6C6F, 'N', 'SE00011181'), " +
                "('FL00011182', 'hidden118b.txt', 'Budget', 'FD00011181', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x68656C6C6F, 'N', 'SE00011181'), " +
                "('FL00011183', 'hidden118c.txt', 'Secret', 'FD00011181', GETDATE(), GETDATE(), '" + owner + "', 5, 1, 1, 0x68656C6C6F, 'N', 'SE00011182')");
            Assert.Equal("", Found("NORIGHT118"));
            Assert.Equal("abab", Found("READER118"));
            Assert.Equal("cc", Found("OWNER118"));
            Assert.Equal("abcabc", Found("ADMIN"));
        }
    }
}
