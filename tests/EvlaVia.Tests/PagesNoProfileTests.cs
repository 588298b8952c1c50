using System.Collections.Generic;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A folder made in a cabinet without a default profile, a text index typed on a document of that
    /// cabinet in Properties, and a new user's search box (the search options row UPDATEUSER gives a new user).</summary>
    [Collection("site")]
    public class PagesNoProfileTests : SitePage
    {
        public PagesNoProfileTests(SiteFixture site) : base(site, hidden: true)
        {
            // a cabinet without a profile, a document in it, and a profile "Quote" with the text index Reference
            if (Sql("SELECT COUNT(*) FROM PROFILE WHERE PROFILEID = 'PF0372'").ToString() == "0")
                foreach (string sql in new[] {
                    "INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF0372', 'Quote', 'Quotes')",
                    "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYDESC) VALUES ('PR0372', 'Reference', 'Text', 'Reference')",
                    "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, REQUIREDFIELD, SEQUENCE) VALUES ('PF0372', 'PR0372', 1, 0, 1)",
                    "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERDESC, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00000371', 'Loose', 'No profile', '0', GETDATE(), GETDATE(), 'UR0001', 1, 1, 'N')",
                    "INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000371', 'quote37.txt', 'Quote', 'FD00000371', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x68656C6C6F, 'N')" })
                    Sql(sql);
        }

        [Fact]
        public void AFolderIsMadeInACabinetWithoutADefaultProfile()
        {
            LoginToExplorer();
            const string url = "NewFolder.aspx?PID=FD00000371";
            string form = Get(url);
            Assert.DoesNotContain("There is no row at position 0.", form);
            string saved = Post(url, form, "__EVENTARGUMENT", "PerformSave##1", "txtName", "Unsorted", "txtDesc", "Unsorted", "txtNotes", "", "rdType", "0");
            Assert.Contains("update_folder();", saved);
            Assert.Equal("1", Sql("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME = 'Unsorted' AND FOLDERHEADER = 'FD00000371'").ToString());
        }

        [Fact]
        public void ATextIndexTakesTypedTextInProperties()
        {
            LoginToExplorer();
            const string url = "PropertyForm.aspx?FID=FL00000371";
            string form = Post(url, Get(url), "__EVENTARGUMENT", "Indexes");
            Assert.DoesNotContain("There is no row at position 0.", form);
            form = Post(url, form, "__EVENTARGUMENT", "Fill_ProfileProperty##PF0372", "cmbProfile", "PF0372");
            // the editor is a box to type into (offering the index's listed values), not an empty list
            Assert.Matches("<input type=\"text\"[^>]*name=\"[^\"]*TxtPropValue\"", form);
            Post(url, form, "__EVENTARGUMENT", "PerformSave##0##0##1##0", "cmbProfile", "PF0372", "GrdProfileProps$ctl01$TxtPropValue", "Q-37-0042", "txtName", "quote37.txt", "txtDesc", "Quote");
            Assert.Equal("Q-37-0042", Sql("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID = 'FL00000371' AND PROPERTYID = 'PR0372'"));
        }

        [Fact]
        public void ANewUsersSearchBoxFindsAFile()
        {
            // a user added as the user pages add one (UPDATEUSER), with the administrator's password
            if (Sql("SELECT COUNT(*) FROM USERMASTER WHERE USERNAME = 'SEEKER37'").ToString() == "0")
                Sql("DECLARE @P NVARCHAR(MAX) = (SELECT PASSWARD FROM USERMASTER WHERE USERID = 'UR0001'); DECLARE @U CHAR(6); " +
                    "EXEC UPDATEUSER 1, 0, 'SEEKER37', @P, 'Seeker', 'seeker@example.com', '', '', 'Y', NULL, 1, @U OUTPUT, 0, 1, 0; " +
                    // with the List right on the file: a search lists only what the user may list
                    "INSERT INTO SECURITYTEMPLATE (SECURITYID, USERID, URIGHTS) VALUES ('SE00000371', @U, 'YYYNNNNNNNNN'); UPDATE CONTAINER SET SECURITYID = 'SE00000371' WHERE FILEID = 'FL00000371'");
            var seeker = Session("SEEKER37");
            string main = seeker.GetStringAsync(site.Url + "Main.aspx").Result;
            string grid = Post(seeker, "Main.aspx", main, new Dictionary<string, string> { { "__EVENTARGUMENT", "LoadSearchbtnSearchMain_new1" }, { "btnSearchMain_new1", "quote37" } });
            Assert.DoesNotContain("There is no row at position 0.", grid);
            Assert.Matches("<td[^>]*>quote37.txt</td>", grid);
        }
    }
}
