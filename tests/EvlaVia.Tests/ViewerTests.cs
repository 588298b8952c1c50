/*
 * Drives the document viewer over HTTP after logging in to the explorer, uploading small text
 * documents to folder FD00000001 and working with their returned ids. Preview posts a cbViewer
 * callback to Main.aspx. OpenPDFFile then asks Main's page method for the previewed PDF's address.
 * Text fetches raw bytes so PDF headers can be checked. The first test turns a text document into
 * a PDF through pdfblobconverted.aspx, uploads that PDF, and previews it to get a Temp address.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The viewer's buttons. Preview as PDF: Main's OpenPDFFile answers a PDF's address, nothing
    /// for a text document, which pdfblobconverted sends as a PDF; Download gives the document's bytes; Close hides the
    /// viewer.</summary>
    [Collection("site")]
    public class ViewerTests : SitePage
    {
        public ViewerTests(SiteFixture site) : base(site) { }

        /// <summary>
        /// The argument has the form "id||name||0" for a preview, or a command such as
        /// "RESIZERIGHTPANEL##400##false"; the extra fields put the tree on folder FD00000001 and
        /// give the viewer an 800 by 600 size.
        /// </summary>
        string Preview(string html, string arg) => Post("Main.aspx", html, new Dictionary<string, string> { { "__EVENTTARGET", "cbViewer" }, { "__EVENTARGUMENT", arg },
            { "TreeMain", "FD00000001|0" }, { "hdnAppMode", "Explorer" }, { "xlsSize", "{\"xlsHeight\":600,\"xlsWidth\":800}" } });

        /// <summary>
        /// Reads the string in the JSON reply's "d" member; when "d" is not a quoted string or the
        /// match fails, Groups[1].Value is "", the same as an empty address.
        /// </summary>
        string OpenPDFFile() => Regex.Match(http.PostAsync(site.Url + "Main.aspx/OpenPDFFile", new StringContent("{}", Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result, "\"d\":\"([^\"]*)\"").Groups[1].Value;

        /// <summary>
        /// ASCII decoding turns every byte above 127 into '?', while the "%PDF" header stays
        /// readable.
        /// </summary>
        string Text(string url) => Encoding.ASCII.GetString(http.GetByteArrayAsync(url).Result);

        [Fact]
        public void PreviewAsPdfShowsATextDocumentAndAPdfAsPdf()
        {
            string main = LoginToExplorer(), txt = Upload("UploadFile.aspx?FolderID=FD00000001", "memo109.txt", "Preview me");
            // The regex fails the test if the preview button's tag carries "display: none"
            // anywhere after its id.
            Assert.DoesNotMatch("id=\"btnPreviewPDF\"[^>]*display: none", Preview(main, txt + "||memo109.txt||0"));
            // Asked right after previewing a text document, the address must be empty.
            Assert.Equal("", OpenPDFFile());
            string pdf = Text(site.Url + "pdfblobconverted.aspx?FID=" + txt + "&FNAME=memo109.txt");
            Assert.StartsWith("%PDF", pdf);
            string pdfId = Upload("UploadFile.aspx?FolderID=FD00000001", "memo109.pdf", pdf);
            Preview(main, pdfId + "||memo109.pdf||0");
            string address = OpenPDFFile();
            Assert.EndsWith("/Temp/" + address.Split('/')[4] + "/memo109.pdf", address);
            Assert.StartsWith("%PDF", Text(address));
        }

        [Fact]
        public void ADocumentSentAsPdfIsNamedAsAPdf()
        {
            LoginToExplorer();
            string txt = Upload("UploadFile.aspx?FolderID=FD00000001", "named109.txt", "Name me");
            var sent = http.GetAsync(site.Url + "pdfblobconverted.aspx?FID=" + txt + "&FNAME=named109.txt").Result;
            // The header's file name may come quoted, so the quotes are trimmed before comparing.
            Assert.Equal("named109.pdf", sent.Content.Headers.ContentDisposition.FileName.Trim('"'));
        }

        [Fact]
        public void DownloadGivesTheDocumentAndCloseHidesTheViewer()
        {
            string main = LoginToExplorer(), id = Upload("UploadFile.aspx?FolderID=FD00000001", "shown109.txt", "Shown text");
            string shown = Preview(main, id + "||shown109.txt||0");
            Assert.Contains(">Shown text</textarea>", shown);
            Assert.Equal("Shown text", Get("DownloadFile.aspx?FLID=" + id + "&EVENT=3"));
            // The resize command is posted over the page that shows the text, and the answer must
            // no longer contain it.
            string closed = Preview(shown, "RESIZERIGHTPANEL##400##false");
            Assert.DoesNotContain(">Shown text</textarea>", closed);
        }
    }
}
