using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The preview's Full screen opens previewdoc with the document previewed (MODE its height):
    /// a text document and a spreadsheet are shown in full.</summary>
    [Collection("site")]
    public class FullScreenPreviewTests : SitePage
    {
        public FullScreenPreviewTests(SiteFixture site) : base(site) { }

        [Fact]
        public void FullScreenShowsTheDocumentPreviewed()
        {
            Assert.Contains("ShowFullScreen();", LoginToExplorer());
            string rtf = Upload("UploadFile.aspx?FolderID=FD00000001", "memo104.rtf", "{\\rtf1 Full screen}"), csv = Upload("UploadFile.aspx?FolderID=FD00000001", "sheet104.csv", "A,B\n1,2");
            Assert.Contains(">{\\rtf1 Full screen}</textarea>", Get("previewdoc.aspx?MODE=900&DOCTYPE=RTF&FILEID=" + rtf + "&FILENAME=memo104.rtf"));
            Assert.Contains(">A,B\n1,2</textarea>", Get("previewdoc.aspx?MODE=900&DOCTYPE=SpreadSheet&FILEID=" + csv + "&FILENAME=sheet104.csv"));
        }
    }
}
