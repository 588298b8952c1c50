using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The profile, security, flag and relation pages over HTTP: a profile made with a new index
    /// (AddProperties.aspx, AddProfile.aspx), a group given rights on a folder (PropertyForm's security tab with
    /// AddSecurity.aspx, checked with the rights procedure the pages read), a flag set on a document (the explorer's
    /// status menu), two documents related (RelationForm.aspx); then the names they refuse twice and the rights they
    /// ask for.</summary>
    [Collection("site")]
    public class PagesSecurityTests : SitePage
    {
        public PagesSecurityTests(SiteFixture site) : base(site, hidden: true)
        {
            // a cabinet "Audits" with two documents, the group "Inspectors" (its member INSPECTOR) and the flag "Checked";
            // VISITOR has no rights on the cabinet (the users sign in as the administrator does)
            if (Sql("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERID = 'FD00000931'").ToString() == "0")
                foreach (string sql in new[] {
                    "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00000931', 'Audits', NULL, GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')",
                    "INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000931', 'report.txt', 'Report', 'FD00000931', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x61626364, 'N')",
                    "INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000932', 'annex.txt', 'Annex', 'FD00000931', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x61626364, 'N')",
                    "INSERT INTO GROUPMASTER (GROUPID, GROUPNAME, GROUPRIGHT) VALUES ('GR0093', 'Inspectors', 'YYYNNNNNNNNN')",
                    "INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR0093', 'INSPECTOR', PASSWARD, 'N', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'",
                    "INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR0094', 'VISITOR', PASSWARD, 'N', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'",
                    "INSERT INTO USERGROUP (USERID, GROUPID) VALUES ('UR0093', 'GR0093')",
                    "INSERT INTO FLAGMASTER (FLAGID, FLGNAME, FLAGIMAGEID) VALUES (93, 'Checked', 4)" })
                    Sql(sql);
        }

        string NewIndex(string name)
        {
            string form = Get("AddProperties.aspx?ID=-1");
            return Post("AddProperties.aspx?ID=-1", form, "__EVENTARGUMENT", "SAVEPROP", "txtIndexName", name, "txtIndexDesc", name, "__Page$rdgKind", "rdgUserInput", "cmbDataType", "Text");
        }

        string NewProfile(string name, string index)
        {
            const string url = "AddProfile.aspx?ID=-1";
            string form = Get(url);
            // the index's row in the available list is clicked, then Add moves it to the profile
            string[] rows = Regex.Split(Regex.Match(form, "id=\"GVAvailIndex\".*?</table>", RegexOptions.Singleline).Value, "<tr data-key=").Skip(1).ToArray();
            int row = System.Array.FindIndex(rows, r => r.Contains(">" + index + "</td>"));
            form = Post(url, form, "__EVENTTARGET", "GVAvailIndex", "__EVENTARGUMENT", "SELECT|" + row, "txtprofname", name);
            form = Post(url, form, "__EVENTARGUMENT", "BTNADD_CLICK", "txtprofname", name);
            return Post(url, form, "__EVENTARGUMENT", "SAVE_PROFILE,ADDfalse", "txtprofname", name, "txtDesc", name, "cell0_2$chkrqd", "cell0_2$chkrqd", "cell0_3$txtVal", "North");
        }

        [Fact]
        public void AProfileIsMadeWithANewIndex()
        {
            Login("ADMIN");
            Assert.Contains("Win_Close_Refresh", NewIndex("Zone"));
            Assert.Contains("Win_Close_Refresh", NewProfile("Districts", "Zone"));
            string profile = Sql("SELECT PROFILEID FROM PROFILE WHERE PROFILENAME = 'Districts'").ToString();
            Assert.Equal("1|North", Sql("SELECT CAST(PP.REQUIREDFIELD AS VARCHAR(5)) + '|' + PP.DEFAULTVALUE FROM PROFILEPROPERTIES PP INNER JOIN PROPERTIES PR ON PR.PROPERTYID = PP.PROPERTYID WHERE PP.PROFILEID = '" + profile + "' AND PR.PROPERTYNAME = 'Zone'"));
            // the profile page lists its index again
            Assert.Matches("<td data-field=\"PROPERTYNAME\">Zone</td>", Get("AddProfile.aspx?ID=" + profile));
        }

        [Fact]
        public void AGroupIsGivenRightsOnAFolder()
        {
            Login("ADMIN");
            // the group is offered by the security window the property form opens
            Assert.Matches("<option value=\"GR0093\">\\s*Inspectors", Get("AddSecurity.aspx?MODE=N&FFID=FD00000931"));
            const string url = "PropertyForm.aspx?FID=FD00000931";
            string form = Post(url, Get(url), "__EVENTARGUMENT", "Security");
            form = Post(url, form, "__EVENTARGUMENT", "SecuritySelectionChanged##1", "__Page$rdSecurity", "rdSecurity1");
            // what AddSecurity hands back: the group with list, preview, read, new file and new version
            form = Post(url, form, "__EVENTARGUMENT", "Update_GvSecurity##N##GR0093##Inspectors##YYYYYNNNNNNN", "__Page$rdSecurity", "rdSecurity1");
            Post(url, form, "__EVENTARGUMENT", "PerformSave##0##0##1##0", "__Page$rdSecurity", "rdSecurity1", "txtName", "Audits", "txtDesc", "");
            // the rights the pages then read (procedure FILEFOLDERRIGHT) for the group's member
            Assert.Equal(1, Right("UR0093", 5));
            Assert.Equal(0, Right("UR0093", 7));
        }

        int Right(string user, int right)
        {
            return System.Convert.ToInt32(Sql("EXEC FILEFOLDERRIGHT @FLFDID = 'FD00000931', @UID = '" + user + "', @SETEMPID = NULL, @RIGHTID = " + right));
        }

        [Fact]
        public void AFlagIsSetOnADocument()
        {
            Login("ADMIN");
            string main = Get("Main.aspx");
            main = Post("Main.aspx", main, "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##", "TreeMain", "FD00000931|0");
            // the status menu's item of the flag, for the document chosen in the grid
            string marked = Post("Main.aspx", main, "__EVENTARGUMENT", "FLGDV##93##4##FL00000931", "TreeMain", "FD00000931|0");
            Assert.Equal("93", Sql("SELECT FLAGID FROM CONTAINER WHERE FILEID = 'FL00000931'").ToString());
            // the explorer's grid shows the flag's image at once, and its name when the folder is listed again
            Assert.Contains("<td data-field=\"FLAGICON\" title=\"\"><img src=\"images/Flags/4.png\"", Regex.Match(marked, "<td data-field=\"NAME\"[^>]*>report.txt</td>.*?</tr>", RegexOptions.Singleline).Value);
            string listing = Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##", "TreeMain", "FD00000931|0");
            string row = Regex.Match(listing, "<td data-field=\"NAME\"[^>]*>report.txt</td>.*?</tr>", RegexOptions.Singleline).Value;
            Assert.Contains("<td data-field=\"FLAGICON\" title=\"Checked\"><img src=\"images/Flags/4.png\"", row);
        }

        [Fact]
        public void TwoDocumentsAreRelatedAndTheRelationEnds()
        {
            Login("ADMIN");
            const string url = "RelationForm.aspx?FID=FL00000931";
            string page = Post(url, Get(url), "__EVENTARGUMENT", "NewRelationFL00000932");
            Assert.Contains("data-key=\"FL00000932\"", page);
            Assert.Contains("<td data-field=\"ICON\" title=\"Others.png\"><img src=\"images/Folder/Others.png\"", page);   // the icon column's template, given after DataBind
            // the relation is listed from the other document too
            Assert.Contains("data-key=\"FL00000931\"", Get("RelationForm.aspx?FID=FL00000932"));

            // a user without the new-version right on the document may not end it
            var visitor = new PagesSecurityTests(site);
            visitor.Login("VISITOR");
            Assert.Contains("You do not have the rights for this operation.", visitor.Post(url, visitor.Get(url), "__EVENTARGUMENT", "DeleteRelationFL00000932"));
            Assert.Contains("data-key=\"FL00000932\"", Get(url));

            Assert.DoesNotContain("data-key=\"FL00000932\"", Post(url, Get(url), "__EVENTARGUMENT", "DeleteRelationFL00000932"));
            Assert.DoesNotContain("data-key=\"FL00000931\"", Get("RelationForm.aspx?FID=FL00000932"));
        }

        [Fact]
        public void AProfileOrIndexNameIsNotTakenTwice()
        {
            Login("ADMIN");
            NewIndex("Branch");
            Assert.Contains("disp_Error_msg", NewIndex("branch"));
            Assert.Equal(1, System.Convert.ToInt32(Sql("SELECT COUNT(*) FROM PROPERTIES WHERE UPPER(PROPERTYNAME) = 'BRANCH'")));
            NewProfile("Branches", "Branch");
            Assert.Contains("A Profile with same name already exists.", NewProfile("BRANCHES", "Branch"));
            Assert.Equal(1, System.Convert.ToInt32(Sql("SELECT COUNT(*) FROM PROFILE WHERE UPPER(PROFILENAME) = 'BRANCHES'")));
        }

        [Fact]
        public void TheSignInLoadsTheUsersApplicationRights()
        {
            Login("ADMIN");
            // ProfileProperty enables its buttons by the user's right to create profiles and indexes (the administrators' group has every right)
            Assert.Equal("true", Regex.Match(Get("ProfileProperty.aspx"), "\"id\":\"btnProfAdd\".*?\"enabled\":(\\w+)").Groups[1].Value);
        }
    }
}
