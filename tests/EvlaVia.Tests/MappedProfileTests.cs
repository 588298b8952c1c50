/*
 * Seeds two profiles, Matter and Note, with a Client or Topic index each. Matter's mappings tie
 * its base location to the folders Matters\Clients and its dynamic location to Client. The tests
 * then drive ViewProfile's Edit, profile pick and Save through successive posts and read the
 * database afterwards. Each post carries the previous answer's form, so the steps must run in this
 * order.
 */
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Function GETID_BYNAMEPATH, through a document's Profile window (ViewProfile) with the profile
    /// Matter, whose base location (Matters\Clients) and dynamic location (its index Client) are mapped.</summary>
    [Collection("site")]
    public class MappedProfileTests : SitePage
    {
        public MappedProfileTests(SiteFixture site) : base(site, hidden: true)
        {
            // The rows have fixed ids and xUnit builds the class once per test, so the seed runs
            // only while PF0781 is absent.
            if (Sql("SELECT COUNT(*) FROM PROFILE WHERE PROFILEID = 'PF0781'").ToString() == "0")
                foreach (string sql in new[] {
                    "INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF0781', 'Matter', 'Matters'), ('PF0782', 'Note', 'Notes')",
                    "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR0781', 'Client', 'Text'), ('PR0782', 'Topic', 'Text')",
                    "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, SEQUENCE) VALUES ('PF0781', 'PR0781', 1, 1), ('PF0782', 'PR0782', 1, 1)",
                    "INSERT INTO PROFILEPROPMAPPING (MAPID, PROFILEID, MAPPEDTO, FORMAT, FORMATNAME, LOCKED) VALUES (781, 'PF0781', 'BASLOC', 'FD00000781\\FD00000782', 'Matters\\Clients', 1), (782, 'PF0781', 'DYNLOC', 'PR0781', '<<Client>>', 1)",
                    "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, OWNERID, ICONID, FOLDERDELETEFLAG) VALUES ('FD00000781', 'Matters', NULL, 'UR0001', 1, 'N'), ('FD00000782', 'Clients', 'FD00000781', 'UR0001', 1, 'N'), ('FD00000783', 'Acme', 'FD00000782', 'UR0001', 1, 'N')",
                    "INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, PROFID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000781', 'brief75.txt', 'FD00000781', 'PF0782', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x68656C6C6F, 'N')" })
                    Sql(sql);
        }

        // A document of the profile Note: Edit, the profile Matter picked, Client "Acme", Save: it is filed in the folder
        // Matters\Clients\Acme.
        [Fact]
        public void PropertiesFileTheDocumentUnderItsMappedFolder()
        {
            LoginToExplorer();
            const string url = "ViewProfile.aspx?FID=FL00000781";
            // The Edit image button is posted through its .x and .y coordinates, the way a browser
            // submits an image button.
            string form = Post(url, Get(url), "PnlProfile_BtnEditProfile.x", "1", "PnlProfile_BtnEditProfile.y", "1");
            // Naming DDLProfiles as the event target replays its auto post-back, which loads
            // Matter's index grid so that row ctl01 holds Client.
            form = Post(url, form, "__EVENTTARGET", "DDLProfiles", "DDLProfiles", "PF0781");
            // The chosen profile is sent again with the Save so the post still carries Matter.
            // Client "Acme" with base location Matters\Clients resolves to the seeded FD00000783.
            Post(url, form, "DDLProfiles", "PF0781", "GrdEditProfileProps$ctl01$TxtPropValue", "Acme", "PnlProfile_BtnSaveProfile.x", "1", "PnlProfile_BtnSaveProfile.y", "1");
            // The document started in FD00000781 under Note, so FD00000783 here shows the mapping
            // moved it.
            Assert.Equal("FD00000783", Sql("SELECT FOLDERID FROM CONTAINER WHERE FILEID = 'FL00000781'"));
            // A count of exactly one shows that the existing Acme folder was reused rather than a
            // second one created.
            Assert.Equal("1", Sql("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME = 'Acme'").ToString());
        }

        // a folder's profile whose mapping writes the notes, saved on a folder with notes: the new note is put
        // above the earlier ones, which are kept.
        [Fact]
        public void MappedNotesKeepAFoldersEarlierNotes()
        {
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF1321', 'Minutes', 'Minutes')");
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR1321', 'Topic1321', 'Text')");
            Sql("INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, SEQUENCE) VALUES ('PF1321', 'PR1321', 1, 1)");
            // The FLNOTE mapping writes the Topic1321 value, through the <<Topic1321>> format,
            // into the item's notes.
            Sql("INSERT INTO PROFILEPROPMAPPING (MAPID, PROFILEID, MAPPEDTO, FORMAT, FORMATNAME, LOCKED) VALUES (1321, 'PF1321', 'FLNOTE', 'PR1321', '<<Topic1321>>', 1)");
            // The folder already holds a note and the profile Note, so the save both changes its
            // profile and meets existing notes.
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, OWNERID, ICONID, FOLDERDELETEFLAG, NOTES, PROFID) VALUES ('FD00001321', 'Board', 'FD00000001', 'UR0001', 1, 'N', 'Earlier note', 'PF0782')");
            LoginToExplorer();
            const string url = "ViewProfile.aspx?FID=FD00001321";
            string form = Post(url, Get(url), "PnlProfile_BtnEditProfile.x", "1", "PnlProfile_BtnEditProfile.y", "1");
            form = Post(url, form, "__EVENTTARGET", "DDLProfiles", "DDLProfiles", "PF1321");
            // "Budget" fills Topic1321, the first grid row once Minutes is picked.
            Post(url, form, "DDLProfiles", "PF1321", "GrdEditProfileProps$ctl01$TxtPropValue", "Budget", "PnlProfile_BtnSaveProfile.x", "1", "PnlProfile_BtnSaveProfile.y", "1");
            string notes = (string)Sql("SELECT NOTES FROM FOLDERSTRUCTURE WHERE FOLDERID = 'FD00001321'");
            // Both texts must be present; their order is not checked.
            Assert.Contains("Budget", notes);
            Assert.Contains("Earlier note", notes);
        }
    }
}
