// Stand-in for GdPicture.NET 10's GdPicturePDF: PDF documents are opened, counted, read and written
// through PDFsharp. Rendering a page draws the page's images where its content places them on a white
// page of the page's size; text and vector drawing are not rasterised (PDFsharp has no renderer).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Text;
using PdfSharp.Drawing;
using PdfSharp.Pdf;
using PdfSharp.Pdf.Advanced;
using PdfSharp.Pdf.Content;
using PdfSharp.Pdf.Content.Objects;
using PdfSharp.Pdf.IO;

namespace GdPicture10
{
    public partial class GdPicturePDF : IDisposable
    {
        private PdfDocument doc;
        private int page = 1;
        private GdPictureStatus stat = GdPictureStatus.OK;
        internal string LicenseKey;
        private string creator;

        public void SetLicenseNumber(string licenseKey) { LicenseKey = licenseKey; }
        public GdPictureStatus GetStat() { return stat; }
        public void Dispose() { CloseDocument(); }

        private GdPictureStatus Set(GdPictureStatus s) { stat = s; return s; }
        private PdfPage Current { get { return doc != null && page >= 1 && page <= doc.PageCount ? doc.Pages[page - 1] : null; } }

        // ---- documents ----

        public GdPictureStatus LoadFromFile(string filePath, bool loadInMemory)
        {
            if (!File.Exists(filePath)) return Set(GdPictureStatus.FileNotFound);
            // loadInMemory is ignored in this stub: the whole file is always read into memory
            // before parsing. In the library, false leaves the document read from the file.
            using (var ms = new MemoryStream(File.ReadAllBytes(filePath))) return LoadFromStream(ms);
        }

        public GdPictureStatus LoadFromStream(Stream stream)
        {
            CloseDocument();
            try
            {
                var ms = new MemoryStream(); stream.Position = 0; stream.CopyTo(ms); ms.Position = 0;
                doc = PdfReader.Open(ms, PdfDocumentOpenMode.Modify);
                page = 1;
                return Set(GdPictureStatus.OK);
            }
            catch (Exception) { doc = null; return Set(GdPictureStatus.PdfError); }
        }

        public GdPictureStatus NewPDF()
        {
            CloseDocument();
            doc = new PdfDocument(); page = 1;
            return Set(GdPictureStatus.OK);
        }

        public GdPictureStatus CloseDocument()
        {
            if (doc != null) { doc.Dispose(); doc = null; }
            return Set(GdPictureStatus.OK);
        }

        public GdPictureStatus SaveToFile(string filePath, bool packDocument = false)
        {
            if (doc == null) return Set(GdPictureStatus.WrongState);
            try
            {
                if (!string.IsNullOrEmpty(creator)) doc.Info.Creator = creator;
                // packDocument only turns on content-stream compression here. The library's
                // packing also removes unused objects before saving.
                if (packDocument) doc.Options.CompressContentStreams = true;
                doc.Save(filePath);
                return Set(GdPictureStatus.OK);
            }
            catch (Exception) { return Set(GdPictureStatus.PdfError); }
        }

        public GdPictureStatus SetCreator(string value)
        {
            if (doc == null) { creator = value; return Set(GdPictureStatus.WrongState); }
            creator = value; doc.Info.Creator = value; return Set(GdPictureStatus.OK);
        }

        internal void SetInfo(string title, string author, string subject, string keywords, string creatorName)
        {
            doc.Info.Title = title ?? ""; doc.Info.Author = author ?? ""; doc.Info.Subject = subject ?? "";
            doc.Info.Keywords = keywords ?? ""; doc.Info.Creator = creatorName ?? "";
        }

        // ---- pages ----

        public int GetPageCount() { Set(doc == null ? GdPictureStatus.WrongState : GdPictureStatus.OK); return doc == null ? 0 : doc.PageCount; }

        public GdPictureStatus SelectPage(int pageNo)
        {
            if (doc == null) return Set(GdPictureStatus.WrongState);
            if (pageNo < 1 || pageNo > doc.PageCount) return Set(GdPictureStatus.InvalidParameter);
            page = pageNo; return Set(GdPictureStatus.OK);
        }

        // A new page the size of the image at its resolution, with the image drawn over it.
        internal void AddPage(Bitmap bmp)
        {
            float dx = bmp.HorizontalResolution > 0 ? bmp.HorizontalResolution : 96, dy = bmp.VerticalResolution > 0 ? bmp.VerticalResolution : 96;
            var p = doc.AddPage();
            p.Width = XUnit.FromPoint(bmp.Width * 72.0 / dx);
            p.Height = XUnit.FromPoint(bmp.Height * 72.0 / dy);
            using (var ms = new MemoryStream())
            {
                var src = (bmp.PixelFormat & PixelFormat.Indexed) != 0 ? ImageStore.ToArgb(bmp) : bmp;
                src.Save(ms, ImageFormat.Png);
                if (!ReferenceEquals(src, bmp)) src.Dispose();
                ms.Position = 0;
                using (var g = XGraphics.FromPdfPage(p))
                using (var xi = XImage.FromStream(ms))
                    g.DrawImage(xi, 0, 0, p.Width.Point, p.Height.Point);
            }
            page = doc.PageCount;
        }

        public string AddImageFromGdPictureImage(int imageID, bool imageMask, bool autoImageSize)
        {
            var s = ImageStore.Get(imageID);
            if (s == null) { Set(GdPictureStatus.InvalidParameter); return ""; }
            return AddImageFromBitmap(s.Current, imageMask, autoImageSize);
        }

        public string AddImageFromBitmap(Bitmap bitmap) { return AddImageFromBitmap(bitmap, false, true); }

        // With autoImageSize the image gets a page of its own; otherwise it is added to the current
        // page's resources only, as the library does before DrawImage (not called by the suite).
        public string AddImageFromBitmap(Bitmap bitmap, bool imageMask, bool autoImageSize)
        {
            if (doc == null || bitmap == null) { Set(GdPictureStatus.WrongState); return ""; }
            try { if (autoImageSize) AddPage(bitmap); Set(GdPictureStatus.OK); return "Image" + doc.PageCount; }
            catch (Exception) { Set(GdPictureStatus.PdfError); return ""; }
        }

        // ---- page content ----

        private CSequence Content()
        {
            try { return Current == null ? new CSequence() : ContentReader.ReadContent(Current); }
            catch (Exception) { return new CSequence(); }
        }

        private static IEnumerable<COperator> Operators(CSequence seq)
        {
            foreach (var o in seq)
            {
                var op = o as COperator;
                if (op != null) yield return op;
                var sub = o as CSequence;
                if (sub != null) foreach (var x in Operators(sub)) yield return x;
            }
        }

        private static readonly HashSet<string> textOps = new HashSet<string> { "Tj", "TJ", "'", "\"" };
        private static readonly HashSet<string> paintOps = new HashSet<string> { "S", "s", "f", "F", "f*", "B", "B*", "b", "b*" };

        public bool PageHasText() { Set(GdPictureStatus.OK); return Operators(Content()).Any(o => textOps.Contains(o.OpCode.Name) && StringsOf(o).Any(t => t.Trim().Length > 0)); }
        public bool PageHasShape() { Set(GdPictureStatus.OK); return Operators(Content()).Any(o => paintOps.Contains(o.OpCode.Name)); }

        // The strings shown by the page's text operators, one line per text object.
        public string GetPageText()
        {
            // Strings are taken as their raw bytes in the content stream, with no font encoding or
            // ToUnicode mapping applied, unlike the library, which decodes page text through the
            // page's fonts.
            var sb = new StringBuilder();
            foreach (var o in Operators(Content()))
            {
                if (o.OpCode.Name == "ET") sb.AppendLine();
                else if (textOps.Contains(o.OpCode.Name)) foreach (var t in StringsOf(o)) sb.Append(t);
            }
            Set(GdPictureStatus.OK);
            return sb.ToString();
        }

        private static IEnumerable<string> StringsOf(COperator op)
        {
            foreach (var a in op.Operands)
            {
                var s = a as CString; if (s != null) yield return s.Value;
                var arr = a as CArray; if (arr != null) foreach (var e in arr.OfType<CString>()) yield return e.Value;
            }
        }

        public int GetAnnotationCount()
        {
            Set(GdPictureStatus.OK);
            var annots = Current == null ? null : Current.Elements.GetArray("/Annots");
            return annots == null ? 0 : annots.Elements.Count;
        }

        public int GetSignatureCount()
        {
            Set(GdPictureStatus.OK);
            var form = doc == null ? null : doc.Internals.Catalog.Elements.GetDictionary("/AcroForm");   // PDFsharp's AcroForm getter throws where there is none
            if (form == null) return 0;
            int n = 0;
            foreach (var f in AllFields(form.Elements.GetArray("/Fields")))
                if (f.Elements.GetName("/FT") == "/Sig") n++;
            return n;
        }

        private static IEnumerable<PdfDictionary> AllFields(PdfArray fields)
        {
            if (fields == null) yield break;
            foreach (var item in fields.Elements)
            {
                var d = (item is PdfReference ? ((PdfReference)item).Value : item) as PdfDictionary;
                if (d == null) continue;
                yield return d;
                foreach (var k in AllFields(d.Elements.GetArray("/Kids"))) yield return k;
            }
        }

        // Image XObjects of the current page's resources.
        private List<PdfDictionary> PageImages(PdfPage p)
        {
            var list = new List<PdfDictionary>();
            var xobjects = p == null ? null : p.Resources.Elements.GetDictionary("/XObject");
            if (xobjects == null) return list;
            foreach (var key in xobjects.Elements.Keys)
            {
                var d = xobjects.Elements.GetDictionary(key);
                if (d != null && d.Elements.GetName("/Subtype") == "/Image") list.Add(d);
            }
            return list;
        }

        public int GetPageImageCount() { Set(GdPictureStatus.OK); return PageImages(Current).Count; }

        public int ExtractPageImage(int imageNo)
        {
            var imgs = PageImages(Current);
            if (imageNo < 1 || imageNo > imgs.Count) { Set(GdPictureStatus.InvalidParameter); return 0; }
            var bmp = DecodeImage(imgs[imageNo - 1]);
            if (bmp == null) { Set(GdPictureStatus.UnsupportedImageFormat); return 0; }
            Set(GdPictureStatus.OK);
            return ImageStore.Add(bmp);
        }

        // JPEG images as they are; Flate images of 8-bit grey/RGB or 1-bit samples. Other filters
        // (CCITT, JBIG2, JPX) are not decoded.
        internal static Bitmap DecodeImage(PdfDictionary img)
        {
            try
            {
                var filter = img.Elements["/Filter"];
                string f = filter is PdfArray ? ((PdfArray)filter).Elements.Count > 0 ? ((PdfArray)filter).Elements[((PdfArray)filter).Elements.Count - 1].ToString() : "" : filter == null ? "" : filter.ToString();
                if (f == "/DCTDecode")
                    using (var ms = new MemoryStream(img.Stream.Value)) return ImageStore.Copy(Image.FromStream(ms));
                if (f != "" && f != "/FlateDecode") return null;
                int w = img.Elements.GetInteger("/Width"), h = img.Elements.GetInteger("/Height");
                int bpc = img.Elements.GetInteger("/BitsPerComponent");
                bool mask = img.Elements.GetBoolean("/ImageMask");
                if (mask) bpc = 1;
                var cs = img.Elements["/ColorSpace"];
                string csName = cs == null ? "" : cs.ToString();
                int comps = csName == "/DeviceRGB" ? 3 : csName == "/DeviceGray" || mask ? 1 : 0;
                if (comps == 0 || (bpc != 8 && bpc != 1) || (bpc == 1 && comps != 1)) return null;
                byte[] data = f == "" ? img.Stream.Value : img.Stream.UnfilteredValue;
                int stride = (w * comps * bpc + 7) / 8;
                if (data.Length < stride * h) return null;
                var bmp = new Bitmap(w, h, PixelFormat.Format32bppArgb);
                var bd = bmp.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
                var row = new byte[w * 4];
                for (int y = 0; y < h; y++)
                {
                    for (int x = 0; x < w; x++)
                    {
                        byte r, g, b;
                        if (bpc == 1)
                        {
                            bool bit = (data[y * stride + x / 8] & (0x80 >> (x % 8))) != 0;
                            if (mask) bit = !bit;
                            r = g = b = bit ? (byte)255 : (byte)0;
                        }
                        else if (comps == 1) r = g = b = data[y * stride + x];
                        else { int o = y * stride + x * 3; r = data[o]; g = data[o + 1]; b = data[o + 2]; }
                        row[x * 4] = b; row[x * 4 + 1] = g; row[x * 4 + 2] = r; row[x * 4 + 3] = 255;
                    }
                    System.Runtime.InteropServices.Marshal.Copy(row, 0, bd.Scan0 + y * bd.Stride, row.Length);
                }
                bmp.UnlockBits(bd);
                return bmp;
            }
            catch (Exception) { return null; }
        }

        // ---- rendering ----

        public int RenderPageToGdPictureImage(float dpi, bool renderFormFields)
        {
            // renderFormFields is ignored in this stub: form fields are never drawn. In the
            // library, true draws the form fields onto the rendered image.
            var p = Current;
            if (p == null) { Set(GdPictureStatus.WrongState); return 0; }
            Set(GdPictureStatus.OK);
            return ImageStore.Add(RenderPage(p, dpi));
        }

        public int RenderPageToGdPictureImageEx(float dpi, bool renderFormFields) { return RenderPageToGdPictureImage(dpi, renderFormFields); }

        public int GetPageThumbnail(int width, int height, Color backColor)
        {
            var p = Current;
            if (p == null || width <= 0 || height <= 0) { Set(GdPictureStatus.WrongState); return 0; }
            float dpi = (float)Math.Max(1, Math.Min(width * 72.0 / p.Width.Point, height * 72.0 / p.Height.Point));
            using (var r = RenderPage(p, dpi)) { Set(GdPictureStatus.OK); return ImageStore.Add(GdPictureImaging.Thumbnail(r, width, height, backColor)); }
        }

        internal static Bitmap RenderPage(PdfPage p, float dpi)
        {
            double wPt = p.Width.Point, hPt = p.Height.Point;
            int w = Math.Max(1, (int)Math.Round(wPt * dpi / 72)), h = Math.Max(1, (int)Math.Round(hPt * dpi / 72));
            var bmp = new Bitmap(w, h, PixelFormat.Format32bppArgb);
            bmp.SetResolution(dpi, dpi);
            var xobjects = p.Resources.Elements.GetDictionary("/XObject");
            using (var g = Graphics.FromImage(bmp))
            {
                g.Clear(Color.White);
                g.InterpolationMode = InterpolationMode.HighQualityBicubic;
                if (xobjects == null) return bmp;
                CSequence seq;
                try { seq = ContentReader.ReadContent(p); } catch (Exception) { return bmp; }
                var stack = new Stack<Matrix>();
                var ctm = new Matrix();
                foreach (var op in Operators(seq))
                {
                    switch (op.OpCode.Name)
                    {
                        case "q": stack.Push(ctm.Clone()); break;
                        case "Q": if (stack.Count > 0) ctm = stack.Pop(); break;
                        case "cm":
                            var n = op.Operands.Select(Num).ToArray();
                            if (n.Length == 6) { var m = new Matrix(n[0], n[1], n[2], n[3], n[4], n[5]); m.Multiply(ctm, MatrixOrder.Append); ctm = m; }
                            break;
                        case "Do":
                            var name = op.Operands.OfType<CName>().Select(c => c.Name).FirstOrDefault();
                            var img = name == null ? null : xobjects.Elements.GetDictionary(name);
                            if (img == null || img.Elements.GetName("/Subtype") != "/Image") break;
                            using (var pic = DecodeImage(img))
                            {
                                if (pic == null) break;
                                // Image space (unit square, y up) -> page points -> pixels (y down).
                                var m = new Matrix(1f / pic.Width, 0, 0, -1f / pic.Height, 0, 1);
                                m.Multiply(ctm, MatrixOrder.Append);
                                m.Multiply(new Matrix(dpi / 72f, 0, 0, -dpi / 72f, 0, h), MatrixOrder.Append);
                                g.Transform = m;
                                g.DrawImage(pic, 0, 0, pic.Width, pic.Height);
                                g.ResetTransform();
                            }
                            break;
                    }
                }
            }
            return bmp;
        }

        private static float Num(CObject o)
        {
            if (o is CInteger) return ((CInteger)o).Value;
            if (o is CReal) return (float)((CReal)o).Value;
            return 0;
        }
    }
}
