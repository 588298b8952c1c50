// Stand-in for GdPicture's imaging class (GdPicture10): an image saved as a PDF (one page per image page, through
// PDFsharp), the format of a document in a stream, TIFF page checks, 32-bpp conversion. DICOM images are not read
// by the stand-in (no page of them is found); a PDF's signatures are not kept by the stand-in's documents.
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using PdfSharp.Drawing;
using PdfSharp.Pdf;

namespace GdPicture10
{
    public partial class GdPictureImaging
    {
        public GdPictureStatus SaveAsPDF(int imageID, Stream stream, bool pdfa, string title, string author, string subject, string keywords, string creator)
        {
            var s = Img(imageID); if (s == null) return stat;
            using (var pdf = new PdfDocument())
            {
                pdf.Info.Title = title; pdf.Info.Author = author; pdf.Info.Subject = subject; pdf.Info.Keywords = keywords; pdf.Info.Creator = creator;
                foreach (var bmp in s.Pages)
                {
                    var page = pdf.AddPage();
                    page.Width = XUnit.FromPoint(bmp.Width * 72.0 / (bmp.HorizontalResolution > 0 ? bmp.HorizontalResolution : 96));
                    page.Height = XUnit.FromPoint(bmp.Height * 72.0 / (bmp.VerticalResolution > 0 ? bmp.VerticalResolution : 96));
                    using (var ms = new MemoryStream())
                    {
                        bmp.Save(ms, ImageFormat.Png);
                        ms.Position = 0;
                        using (var g = XGraphics.FromPdfPage(page)) using (var x = XImage.FromStream(ms)) g.DrawImage(x, 0, 0, page.Width.Point, page.Height.Point);
                    }
                }
                pdf.Save(stream, false);
            }
            return Set(GdPictureStatus.OK);
        }
        public GdPictureStatus SaveAsPDF(int imageID, string filePath, bool pdfa, string title, string author, string subject, string keywords, string creator)
        {
            using (var f = File.Create(filePath)) return SaveAsPDF(imageID, f, pdfa, title, author, subject, keywords, creator);
        }

        public DocumentFormat GetDocumentFormatFromStream(Stream stream)
        {
            string path = Path.GetTempFileName();
            try
            {
                long pos = stream.CanSeek ? stream.Position : 0;
                var head = new byte[8];
                if (stream.CanSeek) stream.Position = 0;
                int n = stream.Read(head, 0, head.Length);
                if (stream.CanSeek) stream.Position = pos;
                File.WriteAllBytes(path, head);
                return n == 0 ? DocumentFormat.DocumentFormatUNKNOWN : GetDocumentFormatFromFile(path);
            }
            finally { File.Delete(path); }
        }

        public bool TiffIsMultiPage(int imageID) { return TiffGetPageCount(imageID) > 1; }
        public int DicomGetPageCount(int imageID) { return 0; }

        public GdPictureStatus ConvertTo32BppARGB(int imageID)
        {
            var s = Img(imageID); if (s == null) return stat;
            var src = s.Current;
            var dst = new Bitmap(src.Width, src.Height, PixelFormat.Format32bppArgb);
            dst.SetResolution(src.HorizontalResolution, src.VerticalResolution);
            using (var g = Graphics.FromImage(dst)) g.DrawImage(src, 0, 0, src.Width, src.Height);
            s.Current = dst;
            return Set(GdPictureStatus.OK);
        }
    }

    public partial class GdPicturePDF
    {
        /// <summary>The stand-in's documents keep no signature fields, so there is none to remove.</summary>
        public GdPictureStatus RemoveSignature(int signatureIdx) { return Set(doc == null ? GdPictureStatus.WrongState : GdPictureStatus.OK); }
    }
}
