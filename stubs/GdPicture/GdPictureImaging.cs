// Stand-in for GdPicture.NET 10's GdPictureImaging: images referenced by integer ids, loaded, edited
// and saved through System.Drawing (multipage and bitonal TIFF files through the stand-in's own TIFF
// writer). Barcodes are in GdPictureImaging.Barcode.cs, the TWAIN scanner in GdPictureImaging.Twain.cs.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

namespace GdPicture10
{
    public partial class GdPictureImaging : IDisposable
    {
        private GdPictureStatus stat = GdPictureStatus.OK;
        private Rectangle roi = Rectangle.Empty;
        internal string LicenseKey;

        /// <summary>
        /// Only the key is stored here and nothing checks it, whereas GdPicture validates the
        /// license it is given.
        /// </summary>
        public void SetLicenseNumber(string licenseKey) { LicenseKey = licenseKey; }

        public GdPictureStatus GetStat() { return stat; }

        /// <summary>
        /// This Dispose does nothing, unlike GdPicture's, which frees the resources the object
        /// holds.
        /// </summary>
        public void Dispose() { }

        private GdPictureStatus Set(GdPictureStatus s) { stat = s; return s; }

        private StoredImage Img(int id)
        {
            var s = ImageStore.Get(id);
            stat = s == null ? GdPictureStatus.InvalidParameter : GdPictureStatus.OK;
            return s;
        }

        // ---- creating and releasing ----

        public int CreateGdPictureImageFromFile(string filePath)
        {
            try
            {
                filePath = ImageStore.LocalPath(filePath);
                if (!File.Exists(filePath)) { Set(GdPictureStatus.FileNotFound); return 0; }
                using (var fs = File.OpenRead(filePath)) { var s = ImageStore.Load(fs); Set(GdPictureStatus.OK); return ImageStore.Add(s); }
            }
            catch (Exception) { Set(GdPictureStatus.UnsupportedImageFormat); return 0; }
        }

        public int CreateGdPictureImageFromStream(Stream stream)
        {
            try { stream.Position = 0; var s = ImageStore.Load(stream); Set(GdPictureStatus.OK); return ImageStore.Add(s); }
            catch (Exception) { Set(GdPictureStatus.UnsupportedImageFormat); return 0; }
        }

        public int CreateClonedGdPictureImage(int imageID)
        {
            var s = Img(imageID); if (s == null) return 0;
            return ImageStore.Add(ImageStore.Copy(s.Current));
        }

        public GdPictureStatus ReleaseGdPictureImage(int imageID)
        {
            return Set(ImageStore.Remove(imageID) ? GdPictureStatus.OK : GdPictureStatus.InvalidParameter);
        }

        public Bitmap GetBitmapFromGdPictureImage(int imageID)
        {
            var s = Img(imageID); return s == null ? null : s.Current;
        }

        public int CreateThumbnailHQ(int imageID, int width, int height, Color backColor)
        {
            var s = Img(imageID); if (s == null || width <= 0 || height <= 0) return 0;
            return ImageStore.Add(Thumbnail(s.Current, width, height, backColor));
        }

        internal static Bitmap Thumbnail(Image src, int width, int height, Color backColor)
        {
            var t = new Bitmap(width, height, PixelFormat.Format32bppArgb);
            double scale = Math.Min((double)width / src.Width, (double)height / src.Height);
            int w = Math.Max(1, (int)(src.Width * scale)), h = Math.Max(1, (int)(src.Height * scale));
            using (var g = Graphics.FromImage(t))
            {
                g.Clear(backColor);
                g.InterpolationMode = InterpolationMode.HighQualityBicubic;
                g.DrawImage(src, (width - w) / 2, (height - h) / 2, w, h);
            }
            return t;
        }

        // ---- information ----

        public int GetWidth(int imageID) { var s = Img(imageID); return s == null ? 0 : s.Current.Width; }
        public int GetHeight(int imageID) { var s = Img(imageID); return s == null ? 0 : s.Current.Height; }
        public float GetHorizontalResolution(int imageID) { var s = Img(imageID); return s == null ? 0 : s.Current.HorizontalResolution; }
        public float GetVerticalResolution(int imageID) { var s = Img(imageID); return s == null ? 0 : s.Current.VerticalResolution; }
        public int GetBitDepth(int imageID) { var s = Img(imageID); return s == null ? 0 : Image.GetPixelFormatSize(s.Current.PixelFormat); }

        public ImageColorSpace GetImageColorSpace(int imageID)
        {
            var s = Img(imageID); if (s == null) return ImageColorSpace.ImageColorSpaceRGB;
            return (s.Current.PixelFormat & PixelFormat.Indexed) != 0 ? ImageColorSpace.IndexedColor : ImageColorSpace.ImageColorSpaceRGB;
        }

        public bool IsBitonal(int imageID)
        {
            var s = Img(imageID); if (s == null) return false;
            if (s.Current.PixelFormat == PixelFormat.Format1bppIndexed) return true;
            bool bitonal = true;
            ForEachPixel(s.Current, (x, y, c) => { int l = Lum(c); if (l != 0 && l != 255) bitonal = false; return bitonal; });
            return bitonal;
        }

        // Blank when the share of light pixels reaches the confidence (a percentage).
        public bool IsBlank(int imageID, float confidence)
        {
            var s = Img(imageID); if (s == null) return false;
            long dark = 0, all = 0;
            ForEachPixel(s.Current, (x, y, c) => { all++; if (Lum(c) < 128) dark++; return true; });
            return all > 0 && 100.0 * (all - dark) / all >= confidence;
        }

        public bool IsBlank(int imageID) { return IsBlank(imageID, 99.5f); }

        public DocumentFormat GetDocumentFormatFromFile(string filePath)
        {
            try
            {
                var head = new byte[8];
                using (var fs = File.OpenRead(filePath)) fs.Read(head, 0, head.Length);
                string a = System.Text.Encoding.ASCII.GetString(head);
                if (a.StartsWith("%PDF")) return DocumentFormat.DocumentFormatPDF;
                if (a.StartsWith("BM")) return DocumentFormat.DocumentFormatBMP;
                if (head[0] == 0xFF && head[1] == 0xD8) return DocumentFormat.DocumentFormatJPEG;
                if (a.StartsWith("\u0089PNG") || (head[0] == 0x89 && head[1] == (byte)'P')) return DocumentFormat.DocumentFormatPNG;
                if (a.StartsWith("GIF8")) return DocumentFormat.DocumentFormatGIF;
                if (a.StartsWith("II*") || a.StartsWith("MM\0*")) return DocumentFormat.DocumentFormatTIFF;
                if (head[0] == 0 && head[1] == 0 && head[2] == 1 && head[3] == 0) return DocumentFormat.DocumentFormatICO;
                Set(GdPictureStatus.OK);
            }
            catch (Exception) { Set(GdPictureStatus.FileNotFound); }
            return DocumentFormat.DocumentFormatUNKNOWN;
        }

        // ---- editing ----

        public GdPictureStatus SetROI(int left, int top, int width, int height)
        {
            // The region is only stored in this stub and no method here reads it, whereas
            // GdPicture limits later processing to the region of interest.
            roi = new Rectangle(left, top, width, height); return Set(GdPictureStatus.OK);
        }

        public GdPictureStatus Rotate(int imageID, RotateFlipType rotation)
        {
            var s = Img(imageID); if (s == null) return stat;
            s.Current.RotateFlip(rotation); return Set(GdPictureStatus.OK);
        }

        public GdPictureStatus Crop(int imageID, int left, int top, int width, int height)
        {
            var s = Img(imageID); if (s == null) return stat;
            var r = Rectangle.Intersect(new Rectangle(left, top, width, height), new Rectangle(0, 0, s.Current.Width, s.Current.Height));
            if (r.Width <= 0 || r.Height <= 0) return Set(GdPictureStatus.InvalidParameter);
            var old = s.Current;
            var c = old.Clone(r, old.PixelFormat); c.SetResolution(old.HorizontalResolution, old.VerticalResolution);
            s.Current = c; old.Dispose();
            return Set(GdPictureStatus.OK);
        }

        // Palette images are turned into 32-bit colour first, as the callers convert them back after.
        public GdPictureStatus DrawFilledRectangle(int imageID, int left, int top, int width, int height, Color color, bool antiAlias = false)
        {
            var s = Img(imageID); if (s == null) return stat;
            if ((s.Current.PixelFormat & PixelFormat.Indexed) != 0) { var old = s.Current; s.Current = ImageStore.ToArgb(old); old.Dispose(); }
            using (var g = Graphics.FromImage(s.Current))
            using (var b = new SolidBrush(color))
            {
                g.SmoothingMode = antiAlias ? SmoothingMode.AntiAlias : SmoothingMode.None;
                g.FillRectangle(b, left, top, width, height);
            }
            return Set(GdPictureStatus.OK);
        }

        public GdPictureStatus ConvertTo24BppRGB(int imageID)
        {
            var s = Img(imageID); if (s == null) return stat;
            var old = s.Current;
            var b = new Bitmap(old.Width, old.Height, PixelFormat.Format24bppRgb);
            b.SetResolution(old.HorizontalResolution, old.VerticalResolution);
            using (var g = Graphics.FromImage(b)) { g.Clear(Color.White); g.DrawImage(old, 0, 0, old.Width, old.Height); }
            s.Current = b; old.Dispose();
            return Set(GdPictureStatus.OK);
        }

        public GdPictureStatus ConvertTo8BppGrayScale(int imageID) { return ToIndexed(imageID, 8, null); }
        public GdPictureStatus ConvertTo8BppGrayScaleAdv(int imageID) { return ToIndexed(imageID, 8, null); }
        public GdPictureStatus ConvertTo1Bpp(int imageID) { return ToIndexed(imageID, 1, null); }

        // Quantised to the 16 standard colours.
        public GdPictureStatus ConvertTo4BppQ(int imageID)
        {
            var vga = new[] { 0x000000, 0x800000, 0x008000, 0x808000, 0x000080, 0x800080, 0x008080, 0xC0C0C0,
                              0x808080, 0xFF0000, 0x00FF00, 0xFFFF00, 0x0000FF, 0xFF00FF, 0x00FFFF, 0xFFFFFF };
            return ToIndexed(imageID, 4, vga.Select(v => Color.FromArgb(255, Color.FromArgb(v))).ToArray());
        }

        private GdPictureStatus ToIndexed(int imageID, int bits, Color[] palette)
        {
            var s = Img(imageID); if (s == null) return stat;
            var old = s.Current;
            var src = (old.PixelFormat & PixelFormat.Indexed) != 0 ? ImageStore.ToArgb(old) : old;
            int w = old.Width, h = old.Height;
            var fmt = bits == 1 ? PixelFormat.Format1bppIndexed : bits == 4 ? PixelFormat.Format4bppIndexed : PixelFormat.Format8bppIndexed;
            var dst = new Bitmap(w, h, fmt);
            dst.SetResolution(old.HorizontalResolution, old.VerticalResolution);
            var pal = dst.Palette;
            if (palette == null) palette = Enumerable.Range(0, 1 << bits).Select(i => { int v = i * 255 / ((1 << bits) - 1); return Color.FromArgb(255, v, v, v); }).ToArray();
            for (int i = 0; i < pal.Entries.Length && i < palette.Length; i++) pal.Entries[i] = palette[i];
            dst.Palette = pal;
            var sd = src.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
            var dd = dst.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, fmt);
            var row = new byte[w * 4]; var outRow = new byte[dd.Stride];
            for (int y = 0; y < h; y++)
            {
                Marshal.Copy(sd.Scan0 + y * sd.Stride, row, 0, row.Length);
                Array.Clear(outRow, 0, outRow.Length);
                for (int x = 0; x < w; x++)
                {
                    var c = Color.FromArgb(row[x * 4 + 3], row[x * 4 + 2], row[x * 4 + 1], row[x * 4]);
                    int idx;
                    if (bits == 1) idx = Lum(c) >= 128 ? 1 : 0;
                    else if (bits == 8) idx = Lum(c);
                    else idx = Nearest(palette, c);
                    if (bits == 8) outRow[x] = (byte)idx;
                    else if (bits == 4) outRow[x / 2] |= (byte)(x % 2 == 0 ? idx << 4 : idx);
                    else if (idx == 1) outRow[x / 8] |= (byte)(0x80 >> (x % 8));
                }
                Marshal.Copy(outRow, 0, dd.Scan0 + y * dd.Stride, outRow.Length);
            }
            src.UnlockBits(sd); dst.UnlockBits(dd);
            if (!ReferenceEquals(src, old)) src.Dispose();
            s.Current = dst; old.Dispose();
            return Set(GdPictureStatus.OK);
        }

        private static int Nearest(Color[] palette, Color c)
        {
            int best = 0, bestD = int.MaxValue;
            for (int i = 0; i < palette.Length; i++)
            {
                int dr = palette[i].R - c.R, dg = palette[i].G - c.G, db = palette[i].B - c.B, d = dr * dr + dg * dg + db * db;
                if (d < bestD) { bestD = d; best = i; }
            }
            return best;
        }

        // Skew found by projection profiles: the angle whose row sums of dark pixels vary most.
        public float GetSkewAngle(int imageID, float maxAngle)
        {
            var s = Img(imageID); if (s == null) return 0;
            var pts = new List<Point>();
            var bmp = s.Current;
            int step = Math.Max(1, (int)Math.Sqrt((double)bmp.Width * bmp.Height / 200000.0));
            ForEachPixel(bmp, (x, y, c) => { if (x % step == 0 && y % step == 0 && Lum(c) < 128) pts.Add(new Point(x, y)); return true; });
            if (pts.Count < 10) return 0;
            float best = 0; double bestScore = double.MinValue;
            for (float a = -maxAngle; a <= maxAngle + 0.001f; a += 0.25f)
            {
                double t = Math.Tan(a * Math.PI / 180);
                var rows = new Dictionary<int, int>();
                foreach (var p in pts) { int r = (int)Math.Round((p.Y - p.X * t) / step); int n; rows.TryGetValue(r, out n); rows[r] = n + 1; }
                double score = rows.Values.Sum(v => (double)v * v);
                if (score > bestScore + 1e-9 || (Math.Abs(score - bestScore) < 1e-9 && Math.Abs(a) < Math.Abs(best))) { bestScore = score; best = a; }
            }
            return best;
        }

        public GdPictureStatus AutoDeskew(int imageID)
        {
            var s = Img(imageID); if (s == null) return stat;
            float angle = GetSkewAngle(imageID, 15f);
            if (angle == 0) return Set(GdPictureStatus.OK);
            var old = s.Current;
            var b = new Bitmap(old.Width, old.Height, PixelFormat.Format32bppArgb);
            b.SetResolution(old.HorizontalResolution, old.VerticalResolution);
            using (var g = Graphics.FromImage(b))
            {
                g.Clear(Color.White);
                g.InterpolationMode = InterpolationMode.HighQualityBicubic;
                g.TranslateTransform(old.Width / 2f, old.Height / 2f);
                g.RotateTransform(-angle);
                g.TranslateTransform(-old.Width / 2f, -old.Height / 2f);
                g.DrawImage(old, 0, 0, old.Width, old.Height);
            }
            bool bitonal = old.PixelFormat == PixelFormat.Format1bppIndexed;
            s.Current = b; old.Dispose();
            return bitonal ? ConvertTo1Bpp(imageID) : Set(GdPictureStatus.OK);
        }

        // Finding punched holes is not done by the stand-in: the page is left as it is.
        public GdPictureStatus RemoveHolePunch(int imageID, HolePunchMargins margins)
        {
            return Img(imageID) == null ? stat : Set(GdPictureStatus.OK);
        }

        // DICOM images cannot be loaded through System.Drawing, so no image has window levels.
        public float DicomGetDefaultWindowLevel(int imageID) { return 0; }
        public float DicomGetDefaultWindowWidth(int imageID) { return 0; }
        public float DicomGetMinWindowLevel(int imageID) { return 0; }
        public float DicomGetMaxWindowLevel(int imageID) { return 0; }
        public float DicomGetMaxWindowWidth(int imageID) { return 0; }
        public GdPictureStatus DicomSetWindowLevel(int imageID, float windowWidth, float windowLevel) { return Set(GdPictureStatus.UnsupportedImageFormat); }

        // ---- saving ----

        public GdPictureStatus SaveAsBMP(int imageID, string filePath) { return SaveAs(imageID, filePath, ImageFormat.Bmp, 0); }
        public GdPictureStatus SaveAsPNG(int imageID, string filePath) { return SaveAs(imageID, filePath, ImageFormat.Png, 0); }
        public GdPictureStatus SaveAsJPEG(int imageID, string filePath, int quality = 75) { return SaveAs(imageID, filePath, ImageFormat.Jpeg, quality); }

        public GdPictureStatus SaveAsTIFF(int imageID, string filePath, TiffCompression compression)
        {
            var s = Img(imageID); if (s == null) return stat;
            try { TiffWriter.Save(new[] { s.Current }, filePath, compression); s.Compression = compression; return Set(GdPictureStatus.OK); }
            catch (Exception) { return Set(GdPictureStatus.GenericError); }
        }

        private GdPictureStatus SaveAs(int imageID, string filePath, ImageFormat format, int quality)
        {
            var s = Img(imageID); if (s == null) return stat;
            try
            {
                filePath = ImageStore.LocalPath(filePath, true);
                var bmp = s.Current;
                var toSave = (bmp.PixelFormat & PixelFormat.Indexed) != 0 && !format.Equals(ImageFormat.Png) ? ImageStore.ToArgb(bmp) : bmp;
                if (format.Equals(ImageFormat.Jpeg))
                {
                    var enc = ImageCodecInfo.GetImageEncoders().First(e => e.FormatID == ImageFormat.Jpeg.Guid);
                    var ps = new EncoderParameters(1); ps.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, (long)quality);
                    toSave.Save(filePath, enc, ps);
                }
                else toSave.Save(filePath, format);
                if (!ReferenceEquals(toSave, bmp)) toSave.Dispose();
                return Set(GdPictureStatus.OK);
            }
            catch (Exception) { return Set(GdPictureStatus.GenericError); }
        }

        // ---- multipage TIFF ----

        public GdPictureStatus TiffOpenMultiPageForWrite(bool openForWrite) { return Set(GdPictureStatus.OK); }

        public int TiffGetPageCount(int imageID)
        {
            var s = Img(imageID); return s == null || !s.IsTiff ? 0 : s.Pages.Count;
        }

        public GdPictureStatus TiffSelectPage(int imageID, int page)
        {
            var s = Img(imageID); if (s == null) return stat;
            if (page < 1 || page > s.Pages.Count) return Set(GdPictureStatus.InvalidParameter);
            s.Page = page - 1; return Set(GdPictureStatus.OK);
        }

        public TiffCompression GetTiffCompression(int imageID) { var s = Img(imageID); return s == null ? TiffCompression.TiffCompressionAUTO : s.Compression; }

        // The image becomes the first page of a multipage file that stays open for TiffAddToMultiPageFile.
        public GdPictureStatus TiffSaveAsMultiPageFile(int imageID, string filePath, TiffCompression compression)
        {
            var s = Img(imageID); if (s == null) return stat;
            s.MultiPagePath = filePath; s.Compression = compression; s.IsTiff = true;
            return WriteMultiPage(s);
        }

        public GdPictureStatus TiffAddToMultiPageFile(int multiPageID, int imageID)
        {
            var m = Img(multiPageID); if (m == null) return stat;
            var s = Img(imageID); if (s == null) return stat;
            if (m.MultiPagePath == null) return Set(GdPictureStatus.WrongState);
            m.Pages.Add(ImageStore.Copy(s.Current));
            return WriteMultiPage(m);
        }

        public GdPictureStatus TiffCloseMultiPageFile(int multiPageID)
        {
            var m = Img(multiPageID); if (m == null) return stat;
            var r = m.MultiPagePath == null ? Set(GdPictureStatus.OK) : WriteMultiPage(m);
            m.MultiPagePath = null; return r;
        }

        public int TiffCreateMultiPageFromFile(string filePath)
        {
            int id = CreateGdPictureImageFromFile(filePath);
            if (id != 0) ImageStore.Get(id).IsTiff = true;
            return id;
        }

        public GdPictureStatus TiffAppendPageFromGdPictureImage(int multiPageID, int imageID)
        {
            var m = Img(multiPageID); if (m == null) return stat;
            var s = Img(imageID); if (s == null) return stat;
            m.Pages.Add(ImageStore.Copy(s.Current)); return Set(GdPictureStatus.OK);
        }

        public GdPictureStatus TiffSaveMultiPageToFile(int multiPageID, string filePath, TiffCompression compression)
        {
            var m = Img(multiPageID); if (m == null) return stat;
            try { TiffWriter.Save(m.Pages, filePath, compression); m.Compression = compression; return Set(GdPictureStatus.OK); }
            catch (Exception) { return Set(GdPictureStatus.GenericError); }
        }

        public GdPictureStatus TiffMergeFiles(string[] files, string destFilePath, TiffCompression compression)
        {
            var pages = new List<Bitmap>();
            try
            {
                foreach (var f in files)
                    using (var fs = File.OpenRead(f)) pages.AddRange(ImageStore.Load(fs).Pages);
                TiffWriter.Save(pages, destFilePath, compression);
                return Set(GdPictureStatus.OK);
            }
            catch (FileNotFoundException) { return Set(GdPictureStatus.FileNotFound); }
            catch (Exception) { return Set(GdPictureStatus.GenericError); }
            finally { foreach (var p in pages) p.Dispose(); }
        }

        private GdPictureStatus WriteMultiPage(StoredImage m)
        {
            try { TiffWriter.Save(m.Pages, m.MultiPagePath, m.Compression); return Set(GdPictureStatus.OK); }
            catch (Exception) { return Set(GdPictureStatus.GenericError); }
        }

        // Each page of the image becomes a PDF page of its size at its resolution.
        public GdPictureStatus PdfCreateFromMultipageTIFF(int imageID, string filePath, bool pdfA, string title, string author, string subject, string keywords, string creator)
        {
            // The pdfA argument is ignored here, so the file is never made PDF/A conformant,
            // unlike GdPicture, which writes a PDF/A file when it is true.
            var s = Img(imageID); if (s == null) return stat;
            try
            {
                var pdf = new GdPicturePDF();
                pdf.NewPDF();
                foreach (var p in s.Pages) pdf.AddPage(p);
                pdf.SetInfo(title, author, subject, keywords, creator);
                return Set(pdf.SaveToFile(filePath));
            }
            catch (Exception) { return Set(GdPictureStatus.PdfError); }
        }

        // ---- pixel helpers ----

        internal static int Lum(Color c) { return (c.R * 299 + c.G * 587 + c.B * 114) / 1000; }

        internal static void ForEachPixel(Bitmap bmp, Func<int, int, Color, bool> f)
        {
            var src = (bmp.PixelFormat & PixelFormat.Indexed) != 0 ? ImageStore.ToArgb(bmp) : bmp;
            var bd = src.LockBits(new Rectangle(0, 0, src.Width, src.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
            try
            {
                var row = new byte[src.Width * 4];
                for (int y = 0; y < src.Height; y++)
                {
                    Marshal.Copy(bd.Scan0 + y * bd.Stride, row, 0, row.Length);
                    for (int x = 0; x < src.Width; x++)
                        if (!f(x, y, Color.FromArgb(row[x * 4 + 3], row[x * 4 + 2], row[x * 4 + 1], row[x * 4]))) return;
                }
            }
            finally { src.UnlockBits(bd); if (!ReferenceEquals(src, bmp)) src.Dispose(); }
        }
    }
}
