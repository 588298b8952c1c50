// Stand-in for GdPicture.NET 10's TWAIN scanning members. A scanner is a device that does not exist
// here: the source manager finds no source, so opening, selecting and acquiring fail as they do on a
// machine without a scanner, and the settings calls report that no source is open.
using System;

namespace GdPicture10
{
    public partial class GdPictureImaging
    {
        private TwainStatus twainState = TwainStatus.TWAIN_SM_LOADED;

        private bool NoSource() { Set(GdPictureStatus.TwainError); return false; }

        public bool TwainSelectSource(IntPtr hwnd) { return NoSource(); }
        public string TwainGetDefaultSourceName(IntPtr hwnd) { Set(GdPictureStatus.TwainError); return ""; }
        public bool TwainOpenSource(IntPtr hwnd, string sourceName) { return NoSource(); }
        public TwainStatus TwainGetState() { return twainState; }
        public int TwainAcquireToGdPictureImage(IntPtr hwnd) { Set(GdPictureStatus.TwainError); return 0; }
        public bool TwainCloseSource() { twainState = TwainStatus.TWAIN_SM_LOADED; Set(GdPictureStatus.OK); return true; }
        public bool TwainCloseSourceManager(IntPtr hwnd) { twainState = TwainStatus.TWAIN_PRESESSION; Set(GdPictureStatus.OK); return true; }

        public bool TwainSetHideUI(bool hide) { return NoSource(); }
        public bool TwainSetIndicators(bool show) { return NoSource(); }
        public bool TwainSetAutoFeed(bool autoFeed) { return NoSource(); }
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
