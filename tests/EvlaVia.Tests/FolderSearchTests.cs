using System.Collections.Generic;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The explorer's folder search (the box above the tree, posted as "FolderSearch"): "?" stands for any one
    /// character, as "*" stands for any run of them.</summary>
    [Collection("site")]
    public class FolderSearchTests : SitePage
    {
        public FolderSearchTests(SiteFixture site) : base(site) { }

        [Fact]
        public void AQuestionMarkInTheFolderSearchMatchesAnyOneCharacter()
        {
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERDESC, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD09461101', 'Quarterly9461101', 'Reports', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            string main = LoginToExplorer();
            string found = Post("Main.aspx", main, new Dictionary<string, string> { { "__EVENTARGUMENT", "FolderSearch" }, { "btnFolderSearch_1", "Qu?rterly9461101" } });
            // the folder search's tree lists the folder found (by its id), a folder of the cabinet Contracts
            Assert.Contains("data-key=\"FD09461101\"", Regex.Match(found, "<div id=\"FolderSearchTree\">.*?</div>", RegexOptions.Singleline).Value);
        }
    }
}
