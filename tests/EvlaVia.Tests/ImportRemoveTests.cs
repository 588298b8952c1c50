using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Import > Files, a file's Remove takes it from the list (a file with no profile, which has no
    /// table of index values), and Import files the others only.</summary>
    [Collection("site")]
    public class ImportRemoveTests : SitePage
    {
        public ImportRemoveTests(SiteFixture site) : base(site, hidden: true) { }

        [Fact]
        public void ARemovedFileLeavesTheListAndIsNotFiled()
        {
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00000840', 'Imports 84', '0', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            LoginToExplorer();
            const string url = "ImportFileEx.aspx?FDID=FD00000840";
            string form = Post(url, Get(url), "__EVENTARGUMENT", "AttachFiles##" + Upload("FileUpload.ashx", "one84.txt", "One") + "♠" + Upload("FileUpload.ashx", "two84.txt", "Two") + "♠" + Upload("FileUpload.ashx", "three84.txt", "Three"));
            // the second row's Remove, as the browser posts an image button
            form = Post(url, form, "cell1_1$BtnRemove.x", "4", "cell1_1$BtnRemove.y", "4");
            Assert.DoesNotContain(">two84.txt<", form);
            Assert.DoesNotContain("does not belong", form);
            Post(url, form, "__EVENTARGUMENT", "ValidateProfileProperties");
            Assert.Equal("2", Sql("SELECT COUNT(*) FROM CONTAINER WHERE FOLDERID = 'FD00000840'").ToString());
            Assert.Equal("2", Sql("SELECT COUNT(*) FROM CONTAINER WHERE FOLDERID = 'FD00000840' AND FILENAME IN ('one84.txt', 'three84.txt')").ToString());
        }
    }
}
