// Stand-in for GdPicture.NET 10 (GdPicture10 namespace): the enumerations and status codes that the
// suite's files name. Values follow the callers where they compare numbers (ImageColorSpace 3, the
// 1D barcode type flags written by 013's scan-job settings).
using System;

namespace GdPicture10
{
    public enum GdPictureStatus
    {
        OK = 0, GenericError = 1, InvalidParameter = 2, OutOfMemory = 3, NotImplemented = 6,
        WrongState = 8, Aborted = 9, FileNotFound = 10, UnsupportedImageFormat = 13,
        TwainError = 16, PdfError = 20
    }

    public enum TiffCompression { TiffCompressionAUTO = 0, TiffCompressionNONE = 1, TiffCompressionLZW = 5, TiffCompressionJPEG = 7 }

    public enum DocumentFormat
    {
        DocumentFormatUNKNOWN = 0, DocumentFormatBMP, DocumentFormatJPEG, DocumentFormatPNG, DocumentFormatGIF,
        DocumentFormatTIFF, DocumentFormatICO, DocumentFormatEMF, DocumentFormatWMF, DocumentFormatPDF, DocumentFormatDICOM
    }

    public enum ImageColorSpace
    {
        ImageColorSpaceRGB = 0, ImageColorSpaceCMYK = 1, ImageColorSpaceGRAY = 2,
        // 013 tests palette images under both names (and as the number 3).
        IndexedColor = 3, ImageColorSpaceGRAY_BLACKIS3 = 3
    }

    public enum HolePunchMargins { HolePunchMarginsNone = 0, HolePunchMarginsLeft = 1, HolePunchMarginsTop = 2, HolePunchMarginsRight = 4, HolePunchMarginsBottom = 8, HolePunchMarginsAll = 15 }

    [Flags]
    public enum Barcode1DReaderType
    {
        Barcode1DReaderNone = 0,
        Barcode1DReaderIndustrial2of5 = 1, Barcode1DReaderInverted2of5 = 2, Barcode1DReaderInterleaved2of5 = 4,
        Barcode1DReaderIata2of5 = 8, Barcode1DReaderMatrix2of5 = 16, Barcode1DReaderCode39 = 32,
        Barcode1DReaderCodabar = 64, Barcode1DReaderBcdMatrix = 128, Barcode1DReaderDataLogic2of5 = 256,
        Barcode1DReaderCode128 = 4096, Barcode1DReaderCode93 = 16384, Barcode1DReaderEAN13 = 32768,
        Barcode1DReaderUPCA = 65536, Barcode1DReaderEAN8 = 131072, Barcode1DReaderUPCE = 262144,
        Barcode1DReaderADD5 = 524288, Barcode1DReaderADD2 = 1048576
    }

    public enum Barcode1DReaderScanMode { BestSpeed = 0, BestQuality = 1 }
    public enum BarcodeQRReaderScanMode { BestSpeed = 0, BestQuality = 1 }
    public enum BarcodeDataMatrixReaderScanMode { BestSpeed = 0, BestQuality = 1 }
    public enum BarcodePDF417ReaderScanMode { BestSpeed = 0, BestQuality = 1 }

    public enum TwainStatus
    {
        TWAIN_ERROR = -1, TWAIN_PRESESSION = 1, TWAIN_SM_LOADED = 2, TWAIN_SM_OPEN = 3, TWAIN_SOURCE_OPEN = 4,
        TWAIN_SOURCE_ENABLED = 5, TWAIN_TRANSFER_READY = 6, TWAIN_TRANSFERRING = 7
    }

    public enum TwainPaperSize
    {
        None = 0, PaperA4 = 1, PaperB5 = 2, PaperUsLetter = 3, PaperUsLegal = 4, PaperA5 = 5, PaperB4 = 6,
        PaperB6 = 7, PaperUsLedger = 9, PaperUsExecutive = 10, PaperA3 = 11, PaperA2 = 13, PaperA1 = 14, PaperA0 = 15
    }

    public enum TwainPixelType { TwainPixelBW = 0, TwainPixelGray = 1, TwainPixelColor = 2 }

    public enum ViewerMouseMode
    {
        MouseModeDefault = 0, MouseModeAreaSelection = 1, MouseModePan = 2, MouseModeMagnifier = 3,
        ViewerMouseModeZoom = 4, MouseRegionSelection = MouseModeAreaSelection, ViewerMouseModeSelection = MouseModeAreaSelection,
        MousePan = MouseModePan
    }

    public enum ViewerMouseWheelMode
    {
        MouseWheelModeZoom = 0, MouseWheelModeVerticalScroll = 1, MouseWheelModeChangePage = 2,
        ViewerMouseWheelModeChangeZoom = MouseWheelModeZoom, ViewerMouseWheelModeChangeScroll = MouseWheelModeVerticalScroll,
        ViewerMouseWheelModeChangePage = MouseWheelModeChangePage
    }

    public enum ViewerZoomMode
    {
        ZoomModeCustom = 0, ZoomMode100 = 1, ZoomModeFitToViewer = 2, ZoomModeWidthViewer = 3, ZoomModeHeightViewer = 4,
        ZoomModeOneHundredPercent = ZoomMode100, ZoomModeFitInsideViewer = ZoomModeFitToViewer, ZoomModeFitInsideViewerWidth = ZoomModeWidthViewer
    }

    public enum ViewerDocumentAlignment
    {
        DocumentAlignmentTopLeft = 0, DocumentAlignmentTopCenter = 1, DocumentAlignmentTopRight = 2, DocumentAlignmentMiddleLeft = 3,
        DocumentAlignmentMiddleCenter = 4, DocumentAlignmentMiddleRight = 5
    }

    public enum ViewerDocumentPosition { DocumentPositionTopLeft = 0, DocumentPositionTopCenter = 1, DocumentPositionMiddleCenter = 2 }

    public enum ForegroundMixMode { SRCCOPY = 0, SRCAND = 1, SRCPAINT = 2 }

    public enum MouseButton { MouseButtonNone = 0, MouseButtonLeft = 1, MouseButtonRight = 2, MouseButtonMiddle = 3 }

    public enum DisplayQuality
    {
        DisplayQualityAutomatic = 0, DisplayQualityLow = 1, DisplayQualityBilinear = 2, DisplayQualityHighQualityBilinear = 3,
        DisplayQualityBicubic = 4, DisplayQualityHighQualityBicubic = 5, DisplayQualityBicubicHQ = DisplayQualityHighQualityBicubic
    }
}
