// Stand-in for GdPicture.NET 10's TWAIN scanning members. A scanner is a device that does not exist
// here; in its place stands one source that reads a folder of image files, named by the environment
// variable DVSB_SCANNER_DIR. Its pages (every frame of every file, files in name order) are handed
// over one acquisition at a time, as a document feeder does, until the folder is used up; a page is
// handed over once per process. Without the variable (or with a folder that does not exist) the source
// manager finds no source, so opening, selecting and acquiring fail as on a machine without a scanner.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace GdPicture10
{
    public partial class GdPictureImaging
    {
        public const string ScannerDirVariable = "DVSB_SCANNER_DIR";
        private const string FolderSourceName = "Folder scanner";
        private static readonly HashSet<string> handedOver = new HashSet<string>();
        private static readonly string[] imageExtensions = { ".tif", ".tiff", ".png", ".jpg", ".jpeg", ".bmp", ".gif" };

        private TwainStatus twainState = TwainStatus.TWAIN_SM_LOADED;
        private bool autoFeed;

        private static string ScannerDir()
        {
            string dir = Environment.GetEnvironmentVariable(ScannerDirVariable);
            return string.IsNullOrEmpty(dir) || !Directory.Exists(dir) ? null : dir;
        }

        // The pages still in the feeder: (file, frame) keys in file-name order.
        private static List<string> PagesLeft(string dir)
        {
            var left = new List<string>();
            foreach (var f in Directory.GetFiles(dir).Where(f => imageExtensions.Contains(Path.GetExtension(f).ToLowerInvariant())).OrderBy(f => f, StringComparer.Ordinal))
            {
                int frames = 1;
                try { using (var s = File.OpenRead(f)) using (var img = System.Drawing.Image.FromStream(s)) frames = img.GetFrameCount(System.Drawing.Imaging.FrameDimension.Page); } catch { }
                for (int i = 0; i < frames; i++) { string key = f + "|" + i; lock (handedOver) if (!handedOver.Contains(key)) left.Add(key); }
            }
            return left;
        }

        private bool SourceOpen() { bool open = twainState >= TwainStatus.TWAIN_SOURCE_OPEN; Set(open ? GdPictureStatus.OK : GdPictureStatus.TwainError); return open; }
        private bool NoSource() { return SourceOpen(); }

        public bool TwainSelectSource(IntPtr hwnd) { bool ok = ScannerDir() != null; Set(ok ? GdPictureStatus.OK : GdPictureStatus.TwainError); return ok; }
        public string TwainGetDefaultSourceName(IntPtr hwnd) { bool ok = ScannerDir() != null; Set(ok ? GdPictureStatus.OK : GdPictureStatus.TwainError); return ok ? FolderSourceName : ""; }
        public bool TwainOpenSource(IntPtr hwnd, string sourceName)
        {
            if (ScannerDir() == null) { Set(GdPictureStatus.TwainError); return false; }
            twainState = TwainStatus.TWAIN_SOURCE_OPEN; Set(GdPictureStatus.OK); return true;
        }
        public TwainStatus TwainGetState() { return twainState; }

        // One page per acquisition. After it the source stays ready for the next transfer (state 6) while the
        // feeder holds pages and auto feed is on; otherwise it goes back to enabled (state 5).
        public int TwainAcquireToGdPictureImage(IntPtr hwnd)
        {
            string dir = ScannerDir();
            if (dir == null || twainState < TwainStatus.TWAIN_SOURCE_OPEN) { Set(GdPictureStatus.TwainError); return 0; }
            var left = PagesLeft(dir);
            if (left.Count == 0) { twainState = TwainStatus.TWAIN_SOURCE_ENABLED; Set(GdPictureStatus.TwainError); return 0; }
            string key = left[0];
            int bar = key.LastIndexOf('|');
            StoredImage all;
            using (var s = File.OpenRead(key.Substring(0, bar))) all = ImageStore.Load(s);
            int frame = int.Parse(key.Substring(bar + 1));
            var page = new StoredImage();
            page.Pages.Add(all.Pages[frame]);
            for (int i = 0; i < all.Pages.Count; i++) if (i != frame) all.Pages[i].Dispose();
            lock (handedOver) handedOver.Add(key);
            twainState = autoFeed && left.Count > 1 ? TwainStatus.TWAIN_TRANSFER_READY : TwainStatus.TWAIN_SOURCE_ENABLED;
            Set(GdPictureStatus.OK);
            return ImageStore.Add(page);
        }
        public bool TwainCloseSource() { twainState = TwainStatus.TWAIN_SM_LOADED; Set(GdPictureStatus.OK); return true; }
        public bool TwainCloseSourceManager(IntPtr hwnd) { twainState = TwainStatus.TWAIN_PRESESSION; Set(GdPictureStatus.OK); return true; }

        public bool TwainSetHideUI(bool hide) { return NoSource(); }
        public bool TwainSetIndicators(bool show) { return NoSource(); }
        public bool TwainSetAutoFeed(bool autoFeed) { if (SourceOpen()) this.autoFeed = autoFeed; return SourceOpen(); }
        public bool TwainSetAutoScan(bool autoScan) { return NoSource(); }
        public bool TwainSetAutoSize(bool autoSize) { return NoSource(); }
        public bool TwainSetMultiTransfer(bool multiTransfer) { return NoSource(); }
        public bool TwainSelectFeeder(bool feeder) { return NoSource(); }
        public bool TwainSetAutomaticDeskew(bool deskew) { return NoSource(); }
        public bool TwainEnableDuplex(bool duplex) { return NoSource(); }
        public bool TwainSetThreshold(double threshold) { return NoSource(); }
        public bool TwainSetAutoBrightness(bool autoBrightness) { return NoSource(); }
        public bool TwainSetBrightness(double brightness) { return NoSource(); }
        public bool TwainSetContrast(double contrast) { return NoSource(); }
        public bool TwainSetPaperSize(TwainPaperSize paperSize) { return NoSource(); }
        public bool TwainSetResolution(double resolution) { return NoSource(); }
        public bool TwainSetPixelType(TwainPixelType pixelType) { return NoSource(); }
        public bool TwainSetBitDepth(int bitDepth) { return NoSource(); }
    }
}
