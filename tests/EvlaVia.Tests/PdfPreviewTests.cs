using System;
using System.IO;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A PDF's preview. pdfblob sends the PDF as an attachment, which a frame set to its address
    /// downloads; ViewPdf's showFile frames the browser's copy (a blob typed application/pdf). A check of the page's
    /// served script, as the browser is not run here. A file named by its path (FPATH) is sent from the site's Upload
    /// folder only.</summary>
    [Collection("site")]
    public class PdfPreviewTests : SitePage
    {
        public PdfPreviewTests(SiteFixture site) : base(site) { }

        [Fact]
        public void ViewPdfFramesTheBrowsersCopyOfWhatPdfblobSends()
        {
            LoginToExplorer();
            string id = Upload("UploadFile.aspx?FolderID=FD00000001", "view112.pdf", "%PDF-1.4 view112"), blob = "pdfblob.aspx?FID=" + id + "&FNAME=view112.pdf";
            Assert.Equal("%PDF-1.4 view112", Get(blob));
            string page = Get("ViewPdf.aspx?file=" + Uri.EscapeDataString(blob));
            Assert.Contains("showFile('pdfblob.aspx?FID=" + id, page);
            Assert.Matches(@"function showFile\(file\) {[^}]*fetch\(file\)[^\n]*f\.src = URL\.createObjectURL\(new Blob\(\[b\], { type: 'application/pdf' }\)\)", page);
        }

        [Fact]
        public void PdfblobSendsAFileByItsPathFromTheUploadFolderOnly()
        {
            LoginToExplorer();
            // a file kept in the site's Upload folder (FileUpload.ashx answers "name|saved path|guid") is sent ...
            string kept = Upload("FileUpload.ashx", "g4-scan.pdf", "%PDF-1.4 g4 scan").Split('|')[1];
            Assert.Equal("%PDF-1.4 g4 scan", Get("pdfblob.aspx?FPATH=" + Uri.EscapeDataString(kept)));
            // ... one elsewhere on the server is not
            string elsewhere = Path.Combine(Path.GetTempPath(), "g4-minutes-" + Guid.NewGuid().ToString("N") + ".txt");
            File.WriteAllText(elsewhere, "G4 board minutes");
            try
            {
                Assert.DoesNotContain("G4 board minutes", Get("pdfblob.aspx?FPATH=" + Uri.EscapeDataString(elsewhere)));
            }
            finally
            {
                File.Delete(elsewhere);
            }
        }
    }
}
