// Stand-in for GdPicture.NET 10: the table of images that the API hands out as integer ids, shared by
// GdPictureImaging, GdPicturePDF and GdViewer as in the library. Each id holds one or more pages
// (the frames of a TIFF) as System.Drawing bitmaps.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;

namespace GdPicture10
{
    internal sealed class StoredImage
    {
        public List<Bitmap> Pages = new List<Bitmap>();
        public int Page;                       // zero-based selected page
        public bool IsTiff;
        public TiffCompression Compression = TiffCompression.TiffCompressionAUTO;
        public string MultiPagePath;           // set while a multipage file is being written
        public Bitmap Current { get { return Pages[Page]; } set { Pages[Page] = value; } }
    }

    internal static class ImageStore
    {
        private static readonly Dictionary<int, StoredImage> images = new Dictionary<int, StoredImage>();
        private static int nextId = 1;

        public static int Add(StoredImage img)
        {
            lock (images) { int id = nextId++; images[id] = img; return id; }
        }

        public static int Add(Bitmap bmp)
        {
            var s = new StoredImage(); s.Pages.Add(bmp); return Add(s);
        }

        public static StoredImage Get(int id)
        {
            lock (images) { StoredImage s; return images.TryGetValue(id, out s) ? s : null; }
        }

        public static bool Remove(int id)
        {
            StoredImage s;
            lock (images) { if (!images.TryGetValue(id, out s)) return false; images.Remove(id); }
            foreach (var p in s.Pages) p.Dispose();
            return true;
        }

        // Loads every page of an image file (all frames of a TIFF) into bitmaps that do not keep the
        // file open.
        public static StoredImage Load(Stream stream)
        {
            var ms = new MemoryStream();
            stream.CopyTo(ms); ms.Position = 0;
            using (var img = Image.FromStream(ms))
            {
                var s = new StoredImage();
                s.IsTiff = img.RawFormat.Equals(ImageFormat.Tiff);
                int frames = 1;
                try { frames = img.GetFrameCount(FrameDimension.Page); } catch { }
                for (int i = 0; i < frames; i++)
                {
                    if (frames > 1) img.SelectActiveFrame(FrameDimension.Page, i);
                    s.Pages.Add(Copy(img));
                }
                return s;
            }
        }

        public static Bitmap Copy(Image img)
        {
            Bitmap b;
            if ((img.PixelFormat & PixelFormat.Indexed) != 0) b = new Bitmap(img);
            else
            {
                b = new Bitmap(img.Width, img.Height, PixelFormat.Format32bppArgb);
                using (var g = Graphics.FromImage(b)) g.DrawImage(img, 0, 0, img.Width, img.Height);
            }
            b.SetResolution(img.HorizontalResolution > 0 ? img.HorizontalResolution : 96, img.VerticalResolution > 0 ? img.VerticalResolution : 96);
            return b;
        }

        // The callers name files the Windows way ('\' between folders): here with the platform's separator, for reading
        // and writing alike. A file to write goes into its folder, made where missing (the station keeps an edited page
        // in a folder of its own).
        public static string LocalPath(string path, bool write = false)
        {
            if (Path.DirectorySeparatorChar != '\\') path = path.Replace('\\', Path.DirectorySeparatorChar);
            var dir = write ? Path.GetDirectoryName(path) : null;
            if (!string.IsNullOrEmpty(dir)) Directory.CreateDirectory(dir);
            return path;
        }

        // An editable 32-bit copy: palette images cannot be drawn on through GDI+.
        public static Bitmap ToArgb(Bitmap src)
        {
            var b = new Bitmap(src.Width, src.Height, PixelFormat.Format32bppArgb);
            b.SetResolution(src.HorizontalResolution, src.VerticalResolution);
            using (var g = Graphics.FromImage(b)) g.DrawImage(src, 0, 0, src.Width, src.Height);
            return b;
        }
    }

    // Writes baseline TIFF files of one or more pages (uncompressed strips: 1-bit for bitonal pages,
    // 8-bit grey for grey palettes, 24-bit RGB otherwise). The GDI+ of Mono cannot write multipage or
    // bitonal TIFF files, so the stand-in writes them itself.
    internal static class TiffWriter
    {
        public static void Save(IList<Bitmap> pages, string path, TiffCompression compression = TiffCompression.TiffCompressionNONE)
        {
            using (var fs = new FileStream(ImageStore.LocalPath(path, true), FileMode.Create, FileAccess.Write))
            using (var w = new BinaryWriter(fs))
            {
                w.Write((byte)'I'); w.Write((byte)'I'); w.Write((ushort)42);
                long nextIfdPtr = 4; w.Write(0u);
                foreach (var page in pages)
                {
                    int bpp; byte[] data = Pixels(page, out bpp);
                    if (compression == TiffCompression.TiffCompressionLZW) data = Lzw(data);
                    long dataPos = fs.Position; w.Write(data);
                    if ((fs.Position & 1) != 0) w.Write((byte)0);
                    long resPos = fs.Position;
                    w.Write((uint)Math.Max(1, Math.Round(page.HorizontalResolution))); w.Write(1u);
                    w.Write((uint)Math.Max(1, Math.Round(page.VerticalResolution))); w.Write(1u);
                    long bpsPos = fs.Position;
                    if (bpp == 24) { w.Write((ushort)8); w.Write((ushort)8); w.Write((ushort)8); w.Write((ushort)0); }
                    long ifdPos = fs.Position;
                    fs.Position = nextIfdPtr; w.Write((uint)ifdPos); fs.Position = ifdPos;
                    var tags = new List<uint[]>
                    {
                        new uint[] { 254, 4, 1, 2 },
                        new uint[] { 256, 4, 1, (uint)page.Width },
                        new uint[] { 257, 4, 1, (uint)page.Height },
                        bpp == 24 ? new uint[] { 258, 3, 3, (uint)bpsPos } : new uint[] { 258, 3, 1, (uint)bpp },
                        new uint[] { 259, 3, 1, compression == TiffCompression.TiffCompressionLZW ? 5u : 1u },
                        new uint[] { 262, 3, 1, bpp == 24 ? 2u : 1u },
                        new uint[] { 273, 4, 1, (uint)dataPos },
                        new uint[] { 277, 3, 1, bpp == 24 ? 3u : 1u },
                        new uint[] { 278, 4, 1, (uint)page.Height },
                        new uint[] { 279, 4, 1, (uint)data.Length },
                        new uint[] { 282, 5, 1, (uint)resPos },
                        new uint[] { 283, 5, 1, (uint)(resPos + 8) },
                        new uint[] { 296, 3, 1, 2 },
                    };
                    w.Write((ushort)tags.Count);
                    foreach (var t in tags)
                    {
                        w.Write((ushort)t[0]); w.Write((ushort)t[1]); w.Write(t[2]);
                        if (t[1] == 3 && t[2] == 1) { w.Write((ushort)t[3]); w.Write((ushort)0); } else w.Write(t[3]);
                    }
                    nextIfdPtr = fs.Position; w.Write(0u);
                }
            }
        }

        // TIFF's LZW (compression 5): codes of 9 to 12 bits, most significant bit first, a clear code at the start and
        // when the table is full, the end code last.
        private static byte[] Lzw(byte[] data)
        {
            var o = new List<byte>(data.Length / 2 + 16);
            int acc = 0, nacc = 0, width = 9, next = 258, w = -1;
            var table = new Dictionary<int, int>();
            Action<int> put = code => { acc = (acc << width) | code; nacc += width; while (nacc >= 8) { o.Add((byte)(acc >> (nacc - 8))); nacc -= 8; } acc &= (1 << nacc) - 1; };
            put(256);
            foreach (byte b in data)
            {
                if (w < 0) { w = b; continue; }
                int code; if (table.TryGetValue((w << 8) | b, out code)) { w = code; continue; }
                put(w);
                table[(w << 8) | b] = next++;
                w = b;
                if (next == 4094) { put(256); table.Clear(); next = 258; width = 9; }
                else if (next > (1 << width) - 1) width++;
            }
            if (w >= 0) put(w);
            put(257);
            if (nacc > 0) o.Add((byte)(acc << (8 - nacc)));
            return o.ToArray();
        }

        private static byte[] Pixels(Bitmap page, out int bpp)
        {
            bpp = page.PixelFormat == PixelFormat.Format1bppIndexed ? 1 : IsGrey(page) ? 8 : 24;
            int w = page.Width, h = page.Height;
            int stride = bpp == 1 ? (w + 7) / 8 : w * bpp / 8;
            var data = new byte[stride * h];
            var argb = (page.PixelFormat & PixelFormat.Indexed) != 0 ? ImageStore.ToArgb(page) : page;
            var bd = argb.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
            var row = new byte[w * 4];
            for (int y = 0; y < h; y++)
            {
                System.Runtime.InteropServices.Marshal.Copy(bd.Scan0 + y * bd.Stride, row, 0, row.Length);
                for (int x = 0; x < w; x++)
                {
                    byte b = row[x * 4], g = row[x * 4 + 1], r = row[x * 4 + 2];
                    if (bpp == 24) { int o = y * stride + x * 3; data[o] = r; data[o + 1] = g; data[o + 2] = b; }
                    else if (bpp == 8) data[y * stride + x] = (byte)((r * 299 + g * 587 + b * 114) / 1000);
                    else if ((r * 299 + g * 587 + b * 114) / 1000 >= 128) data[y * stride + x / 8] |= (byte)(0x80 >> (x % 8));
                }
            }
            argb.UnlockBits(bd);
            if (!ReferenceEquals(argb, page)) argb.Dispose();
            return data;
        }

        private static bool IsGrey(Bitmap page)
        {
            if (page.PixelFormat != PixelFormat.Format8bppIndexed) return false;
            foreach (var c in page.Palette.Entries) if (c.R != c.G || c.G != c.B) return false;
            return true;
        }
    }
}
