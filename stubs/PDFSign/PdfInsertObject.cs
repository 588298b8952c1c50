// Stand-in for the PDF signing library's PdfInsertObject (PDFSignDll): texts and images placed on pages of a PDF,
// drawn for real through PDFsharp (a text is drawn as an image of itself through System.Drawing, so no PDF font
// set-up is needed); positions are in points from the page's top left.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using PdfSharp.Drawing;
using PdfSharp.Pdf;
using PdfSharp.Pdf.IO;

namespace PDFSignDll
{
    public enum TextAlign { Left, Center, Right }
    public enum ImagePosition { Above, Below, Transparent }

    public class CustomText
    {
        public TextAlign Align { get; set; }
        public string FontFile { get; set; }
        public float FontSize { get; set; } = 10;
        public int PageNumber { get; set; } = 1;
        public Point StartingPointPosition { get; set; }
        public string Text { get; set; }
    }

    public class PdfInsertObject
    {
        byte[] document;
        readonly List<Action<PdfDocument>> actions = new List<Action<PdfDocument>>();

        public void LoadPDFDocument(string path) { document = File.ReadAllBytes(path); }
        public void LoadPDFDocument(byte[] data) { document = data; }

        public void AddText(CustomText text)
        {
            actions.Add(pdf =>
            {
                using (var probe = new Bitmap(1, 1))
                using (var g0 = Graphics.FromImage(probe))
                using (var font = new Font(FontFamily.GenericSansSerif, text.FontSize, GraphicsUnit.Point))
                {
                    SizeF size = g0.MeasureString(text.Text ?? "", font);
                    using (var bmp = new Bitmap(Math.Max(1, (int)Math.Ceiling(size.Width)), Math.Max(1, (int)Math.Ceiling(size.Height))))
                    {
                        bmp.SetResolution(72, 72);
                        using (var g = Graphics.FromImage(bmp)) { g.Clear(Color.Transparent); g.DrawString(text.Text ?? "", font, Brushes.Black, 0, 0); }
                        using (var ms = new MemoryStream())
                        {
                            bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                            Draw(pdf, text.PageNumber, ms.ToArray(), new RectangleF(text.StartingPointPosition.X, text.StartingPointPosition.Y, bmp.Width, bmp.Height));
                        }
                    }
                }
            });
        }

        public void AddImage(byte[] image, Rectangle area, int pageNumber, ImagePosition position)
        {
            actions.Add(pdf => Draw(pdf, pageNumber, image, area));
        }

        static void Draw(PdfDocument pdf, int pageNumber, byte[] image, RectangleF area)
        {
            if (pageNumber < 1 || pageNumber > pdf.PageCount) return;
            using (var g = XGraphics.FromPdfPage(pdf.Pages[pageNumber - 1], XGraphicsPdfPageOptions.Append))
            using (var ms = new MemoryStream(image))
            using (var img = XImage.FromStream(ms))
                g.DrawImage(img, area.X, area.Y, area.Width, area.Height);
        }

        /// <summary>The document with the texts and images drawn on it.</summary>
        public byte[] InsertObjects()
        {
            using (var input = new MemoryStream(document))
            using (var pdf = PdfReader.Open(input, PdfDocumentOpenMode.Modify))
            {
                foreach (var a in actions) a(pdf);
                using (var output = new MemoryStream())
                {
                    pdf.Save(output, false);
                    return output.ToArray();
                }
            }
        }
    }
}
