/*
 * Opens a generated PDF in the PDFViewer control and closes it again: Pdf writes a blank document
 * with the requested page count into a shared temp folder, and the test hosts the control on a
 * shown form, loads the file by path and reaches the inner DevExpress PdfViewer by name to check
 * its state and page count.
 */
using System.IO;
using System.Windows.Forms;
using DevExpress.XtraPdfViewer;
using Xunit;

namespace EvneTor.Tests
{
    public class PDFViewerTests
    {
        /// <summary>
        /// Each call overwrites any earlier file of that name in the shared folder.
        /// </summary>
        private static string Pdf(string name, int pages)
        {
            string dir = Path.Combine(Path.GetTempPath(), "EvneTor.Tests");
            Directory.CreateDirectory(dir);
            string p = Path.Combine(dir, name);
            using (var d = new PdfSharp.Pdf.PdfDocument())
            {
                for (int i = 0; i < pages; i++) d.AddPage();
                d.Save(p);
            }
            return p;
        }

        // The viewer as 009's import dialog holds it, loading a PDF from a path.
        [Fact]
        public void APdfFromAPathIsOpenedWithItsPages()
        {
            var f = new Form();
            var v = new PDFViewer { Dock = DockStyle.Fill };
            f.Controls.Add(v);
            f.Show();
            string p = Pdf("three.pdf", 3);
            v.LoadDocumentFromPath(p, p, "", "UR0000");
            var viewer = (PdfViewer)v.Controls.Find("PdfViewer1", true)[0];
            Assert.True(viewer.IsDocumentOpened);
            Assert.Equal(3, viewer.PageCount);
            v.CloseDoc();
            Assert.False(viewer.IsDocumentOpened);
            f.Dispose();
        }
    }
}
