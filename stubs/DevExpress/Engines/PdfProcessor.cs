// Stand-in for DevExpress's PDF document processor (DevExpress.Pdf): documents loaded, made empty, appended and
// saved, pages added in a paper size, and graphics (strings and images) drawn on a page's foreground — through
// PDFsharp; a string is drawn as an image of itself (System.Drawing), so no PDF font set-up is needed.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using PdfSharp.Drawing;
using PdfSharp.Pdf.IO;

namespace DevExpress.Pdf
{
    public class PdfPaperSize
    {
        PdfPaperSize(double width, double height) { Width = width; Height = height; }
        public double Width { get; }
        public double Height { get; }
        public static readonly PdfPaperSize Letter = new PdfPaperSize(612, 792);
        public static readonly PdfPaperSize A4 = new PdfPaperSize(595, 842);
        public static readonly PdfPaperSize Legal = new PdfPaperSize(612, 1008);
    }

    public class PdfPage { internal PdfSharp.Pdf.PdfPage Page; }
    public class PdfDocument { internal readonly List<PdfPage> pages = new List<PdfPage>(); public IList<PdfPage> Pages { get { return pages; } } }

    public partial class PdfGraphics
    {
        readonly List<Action<XGraphics, double>> ops = new List<Action<XGraphics, double>>();
        public void DrawImage(Image image, RectangleF bounds)
        {
            var ms = new MemoryStream();
            image.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
            ops.Add((g, k) => { using (var x = XImage.FromStream(new MemoryStream(ms.ToArray()))) g.DrawImage(x, bounds.X * k, bounds.Y * k, bounds.Width * k, bounds.Height * k); });
        }
        public void DrawString(string text, Font font, Brush brush, PointF location)
        {
            // The string is drawn into a bitmap and placed as an image, so the page gets no
            // selectable PDF text, unlike DevExpress, which writes real text.
            using (var probe = new Bitmap(1, 1)) using (var g0 = Graphics.FromImage(probe))
            {
                SizeF size = g0.MeasureString(text ?? "", font);
                var bmp = new Bitmap(Math.Max(1, (int)Math.Ceiling(size.Width)), Math.Max(1, (int)Math.Ceiling(size.Height)));
                using (var g = Graphics.FromImage(bmp)) { g.Clear(Color.Transparent); g.DrawString(text ?? "", font, brush, 0, 0); }
                DrawImage(bmp, new RectangleF(location, size));
            }
        }
        /// <summary>Draws what was recorded on the page; coordinates are in pixels at the given resolution.</summary>
        public void AddToPageForeground(PdfPage page, float dpiX, float dpiY)
        {
            // Both axes are scaled by dpiX, and dpiY is ignored here, unlike DevExpress, which
            // scales vertical coordinates by dpiY.
            using (var g = XGraphics.FromPdfPage(page.Page, XGraphicsPdfPageOptions.Append))
                foreach (var op in ops) op(g, 72.0 / dpiX);
        }
    }

    public class PdfDocumentProcessor : IDisposable
    {
        PdfSharp.Pdf.PdfDocument doc;
        public PdfDocument Document { get; } = new PdfDocument();

        void Sync() { Document.pages.Clear(); foreach (PdfSharp.Pdf.PdfPage p in doc.Pages) Document.pages.Add(new PdfPage { Page = p }); }
        public void CreateEmptyDocument() { doc = new PdfSharp.Pdf.PdfDocument(); Sync(); }
        public void LoadDocument(Stream stream, bool detach = false)
        {
            // The detach argument is ignored: the stream is always copied and rewound first, so it
            // acts like DevExpress with detach set to true.
            var ms = new MemoryStream(); stream.Position = 0; stream.CopyTo(ms); ms.Position = 0;
            doc = PdfReader.Open(ms, PdfDocumentOpenMode.Modify); Sync();
        }
        public void LoadDocument(string path) { using (var f = File.OpenRead(path)) LoadDocument(f, true); }
        public void AppendDocument(string path)
        {
            if (doc == null) CreateEmptyDocument();
            using (var other = PdfReader.Open(path, PdfDocumentOpenMode.Import))
                foreach (PdfSharp.Pdf.PdfPage p in other.Pages) doc.AddPage(p);
            Sync();
        }
        public void AppendDocument(Stream stream)
        {
            if (doc == null) CreateEmptyDocument();
            using (var other = PdfReader.Open(stream, PdfDocumentOpenMode.Import))
                foreach (PdfSharp.Pdf.PdfPage p in other.Pages) doc.AddPage(p);
            Sync();
        }
        public PdfPage AddNewPage(PdfPaperSize size)
        {
            if (doc == null) CreateEmptyDocument();
            var p = doc.AddPage(); p.Width = XUnit.FromPoint(size.Width); p.Height = XUnit.FromPoint(size.Height);
            Sync();
            return Document.pages[Document.pages.Count - 1];
        }
        public PdfGraphics CreateGraphics() { return new PdfGraphics(); }
        public void SaveDocument(Stream stream) { if (doc.PageCount == 0) doc.AddPage(); doc.Save(stream, false); }
        public void SaveDocument(string path) { using (var f = File.Create(path)) SaveDocument(f); }
        public void Dispose() { doc?.Dispose(); }
    }
}
