// Stand-in for the HiQPdf HTML-to-PDF converter (plain stand-in: no HTML engine here). ConvertHtmlToStream writes a PDF
// of the document's page size whose pages hold the HTML's text without its tags, through PDFsharp; headers, footers
// and their items are kept as set and not drawn. The serial number is only recorded.
using System;
using System.Drawing;
using System.IO;
using System.Text.RegularExpressions;

namespace HiQPdf
{
    public enum PdfPageOrientation { Portrait, Landscape }
    public enum PdfStandard { Pdf, PdfA, PdfX }
    public enum ConversionTriggerMode { Auto, WaitTime, Manual }
    public enum PdfTextHAlign { Left, Center, Right }

    public class PdfPageSize
    {
        public PdfPageSize(float width, float height) { Width = width; Height = height; }
        public float Width { get; }
        public float Height { get; }
        public static readonly PdfPageSize A4 = new PdfPageSize(595, 842);
        public static readonly PdfPageSize Letter = new PdfPageSize(612, 792);
        public static readonly PdfPageSize Legal = new PdfPageSize(612, 1008);
        public static readonly PdfPageSize A3 = new PdfPageSize(842, 1191);
        public static readonly PdfPageSize A5 = new PdfPageSize(420, 595);
    }
    public class PdfMargins
    {
        public PdfMargins(float left, float right, float top, float bottom) { Left = left; Right = right; Top = top; Bottom = bottom; }
        public float Left { get; } public float Right { get; } public float Top { get; } public float Bottom { get; }
    }
    public class PdfSecurity { public string OpenPassword { get; set; } public string PermissionsPassword { get; set; } public bool AllowPrinting { get; set; } = true; }
    public class PdfPageObject { }
    /// <summary>
    /// Unlike HiQPdf's PdfHtml, this stub keeps only the HTML string: position, width and base URL
    /// are dropped, and FitDestHeight and FontEmbedding are only stored.
    /// </summary>
    public class PdfHtml : PdfPageObject { public PdfHtml(float x, float y, string html, string baseUrl) { Html = html; } public PdfHtml(float x, float y, float width, string html, string baseUrl) : this(x, y, html, baseUrl) { } public string Html { get; } public bool FitDestHeight { get; set; } public bool FontEmbedding { get; set; } }
    public class PdfText : PdfPageObject { public PdfText(float x, float y, string text, Font font) { Text = text; } public PdfText(float x, float y, float width, string text, Font font) : this(x, y, text, font) { } public string Text { get; } public PdfTextHAlign HorizontalAlign { get; set; } public Color ForeColor { get; set; } public bool EmbedSystemFont { get; set; } }
    /// <summary>
    /// Both constructors discard the image and its position, where HiQPdf's PdfImage keeps them for
    /// drawing, so nothing of it can reach a page.
    /// </summary>
    public class PdfImage : PdfPageObject { public PdfImage(float x, float y, Image image) { } public PdfImage(float x, float y, float width, Image image) { } }
    public class PdfLineStyle { public float LineWidth { get; set; } = 1; }
    public class PdfRectangle : PdfPageObject { public PdfRectangle(float x, float y, float width, float height) { } public Color ForeColor { get; set; } public Color BackColor { get; set; } public PdfLineStyle LineStyle { get; } = new PdfLineStyle(); }
    public class PdfDocumentHeader
    {
        public bool Enabled { get; set; }
        public float Height { get; set; }
        public Color BackgroundColor { get; set; }
        public void Layout(PdfPageObject item) { }
    }
    public class PdfDocumentControl
    {
        public PdfPageSize PageSize { get; set; } = PdfPageSize.A4;
        public PdfPageOrientation PageOrientation { get; set; }
        public PdfMargins Margins { get; set; } = new PdfMargins(0, 0, 0, 0);
        public bool FitPageWidth { get; set; }
        public bool ForceFitPageWidth { get; set; }
        public bool ResizePageWidth { get; set; }
        public bool FitPageHeight { get; set; }
        public bool PostCardMode { get; set; }
        public PdfStandard PdfStandard { get; set; }
        public bool FontEmbedding { get; set; }
        public PdfSecurity Security { get; } = new PdfSecurity();
        public PdfDocumentHeader Header { get; } = new PdfDocumentHeader();
        public PdfDocumentHeader Footer { get; } = new PdfDocumentHeader();
    }
    public class HtmlToPdf
    {
        public string SerialNumber { get; set; }
        public int BrowserWidth { get; set; }
        public int HtmlLoadedTimeout { get; set; }
        public ConversionTriggerMode TriggerMode { get; set; }
        public int WaitBeforeConvert { get; set; }
        public PdfDocumentControl Document { get; } = new PdfDocumentControl();

        /// <summary>
        /// HiQPdf renders the HTML in a browser engine and applies the security, fit and size
        /// options set above. This stub lays out decoded text instead, in 10-point Arial at
        /// 14-point line steps from the top margin plus 10. It ignores Security, BrowserWidth,
        /// TriggerMode, WaitBeforeConvert and every fit flag.
        /// </summary>
        public void ConvertHtmlToStream(string html, string baseUrl, Stream output)
        {
            string text = System.Net.WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(html ?? "", "<(script|style)[^>]*>.*?</\\1>", "", RegexOptions.Singleline | RegexOptions.IgnoreCase), "<[^>]+>", " "));
            bool land = Document.PageOrientation == PdfPageOrientation.Landscape;
            double w = land ? Document.PageSize.Height : Document.PageSize.Width, h = land ? Document.PageSize.Width : Document.PageSize.Height;
            using (var pdf = new PdfSharp.Pdf.PdfDocument())
            {
                var font = new PdfSharp.Drawing.XFont("Arial", 10);
                var lines = Regex.Split(Regex.Replace(text, "[ \\t]+", " ").Trim(), "\\s*\\n\\s*");
                double top = Document.Margins.Top + 10, y = h;
                PdfSharp.Drawing.XGraphics g = null;
                foreach (var line in lines)
                {
                    if (y > h - Document.Margins.Bottom - 14)
                    {
                        g?.Dispose();
                        var page = pdf.AddPage(); page.Width = PdfSharp.Drawing.XUnit.FromPoint(w); page.Height = PdfSharp.Drawing.XUnit.FromPoint(h);
                        g = PdfSharp.Drawing.XGraphics.FromPdfPage(page); y = top;
                    }
                    g.DrawString(line, font, PdfSharp.Drawing.XBrushes.Black, Document.Margins.Left + 10, y);
                    y += 14;
                }
                g?.Dispose();
                if (pdf.PageCount == 0) pdf.AddPage();
                pdf.Save(output, false);
            }
        }
    }
}
