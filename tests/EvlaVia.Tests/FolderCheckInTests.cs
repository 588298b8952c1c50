/*
 * Checks a folder out and back in through FolderCheckInOut.ashx and reads CONTAINER directly to
 * see the effect on its two files. Out must set CHECKOUTFLG to 1 on both files and in must clear
 * it on both. Each file must keep the content asserted for it and move from version 1 to 2.
 */
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A folder checked out and then checked in (ClsCheckInOut, through the test hook FolderCheckInOut.ashx):
    /// each of its files is checked in from its own copy, as a new version with its own content.</summary>
    [Collection("site")]
    public class FolderCheckInTests : SitePage
    {
        public FolderCheckInTests(SiteFixture site) : base(site) { }

        [Fact]
        public void EachFileOfAFolderCheckedInKeepsItsOwnContentAsANewVersion()
        {
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERDESC, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD09461201', 'Drafts9461201', 'Drafts', '0', GETDATE(), GETDATE(), 'UR0001', 1, 1, 'N')");
            // The two files carry different DOCUMENT bytes and sizes, so a check-in that took one
            // file's copy for the other would fail the content asserts.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL09461201', 'memo9461201.txt', 'Memo', 'FD09461201', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x6D656D6F, 'N'), ('FL09461202', 'plan9461202.txt', 'Plan', 'FD09461201', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x706C616E73, 'N')");
            Login();
            Assert.Equal("True", Get("FolderCheckInOut.ashx?op=out&ID=FD09461201&Name=Drafts9461201"));
            // COUNT comes back boxed; Convert.ToInt64 lets it compare with the long literal.
            Assert.Equal(2L, System.Convert.ToInt64(Sql("SELECT COUNT(*) FROM CONTAINER WHERE FOLDERID = 'FD09461201' AND CHECKOUTFLG = 1")));
            Assert.Equal("True", Get("FolderCheckInOut.ashx?op=in&ID=FD09461201&Name=Drafts9461201"));
            Assert.Equal(0L, System.Convert.ToInt64(Sql("SELECT COUNT(*) FROM CONTAINER WHERE FOLDERID = 'FD09461201' AND CHECKOUTFLG = 1")));
            Assert.Equal("memo", System.Text.Encoding.ASCII.GetString((byte[])Sql("SELECT DOCUMENT FROM CONTAINER WHERE FILEID = 'FL09461201'")));
            Assert.Equal("plans", System.Text.Encoding.ASCII.GetString((byte[])Sql("SELECT DOCUMENT FROM CONTAINER WHERE FILEID = 'FL09461202'")));
            // One query joins both VERSIONS values and the first file's VERSIONNOTE. "2 2 checked
            // in" reads as version 2 for each file and the note "checked in".
            Assert.Equal("2 2 checked in", Sql("SELECT CAST(VERSIONS AS VARCHAR(5)) + ' ' + CAST((SELECT VERSIONS FROM CONTAINER WHERE FILEID = 'FL09461202') AS VARCHAR(5)) + ' ' + VERSIONNOTE FROM CONTAINER WHERE FILEID = 'FL09461201'"));
        }
    }
}
