// Stand-in for DevExpress's reporting: the layout and appearance of report controls and bands (location, size,
// font, alignment, paddings, style priorities), report pages and PDF export options, kept as set; the report's
// document is the stand-in printing system's (its text lines), as for the other report types here.
using System.Collections.Generic;
using System.Drawing;

namespace DevExpress.XtraPrinting
{
    public struct PaddingInfo
    {
        public PaddingInfo(int left, int right, int top, int bottom, float dpi) { Left = left; Right = right; Top = top; Bottom = bottom; Dpi = dpi; }
        public PaddingInfo(int left, int right, int top, int bottom) : this(left, right, top, bottom, 100F) { }
        public int Left { get; set; } public int Right { get; set; } public int Top { get; set; } public int Bottom { get; set; } public float Dpi { get; set; }
    }
    public enum PdfJpegImageQuality { Lowest, Low, Medium, High, Highest }
    public class PdfDocumentOptions { public string Application { get; set; } public string Author { get; set; } public string Keywords { get; set; } public string Subject { get; set; } public string Title { get; set; } }
    public class PdfExportOptions
    {
        public bool Compressed { get; set; } = true;
        public PdfJpegImageQuality ImageQuality { get; set; } = PdfJpegImageQuality.Highest;
        public string NeverEmbeddedFonts { get; set; }
        public PdfDocumentOptions DocumentOptions { get; } = new PdfDocumentOptions();
    }
    public class PrintingDocument { public int AutoFitToPagesWidth { get; set; } }
    public enum ImageSizeMode { Normal, StretchImage, AutoSize, CenterImage, ZoomImage, Squeeze, Cover, Tile }
    public partial class PrintingSystemBase
    {
        public PrintingDocument Document { get; } = new PrintingDocument();
        public bool ContinuousPageNumbering { get; set; }
        public List<Native.Page> Pages { get; } = new List<Native.Page>();
    }
}

namespace DevExpress.XtraPrinting.Native
{
    public class Page { }
}

namespace DevExpress.XtraPrinting.Drawing
{
    public class ImageSource
    {
        public ImageSource(string type, string data) { Type = type; Data = data; }
        public ImageSource(Image image) { Image = image; }
        public string Type { get; } public string Data { get; } public Image Image { get; }
    }
}

namespace DevExpress.XtraReports.UI
{
    public class StylePriority { public bool UseFont { get; set; } = true; public bool UseTextAlignment { get; set; } = true; public bool UseForeColor { get; set; } = true; public bool UseBorderColor { get; set; } = true; public bool UseBackColor { get; set; } = true; public bool UsePadding { get; set; } = true; }

    public partial class XRControl
    {
        public StylePriority StylePriority { get; } = new StylePriority();
        public DevExpress.Drawing.DXFont Font { get; set; }
        public DevExpress.XtraPrinting.TextAlignment TextAlignment { get; set; }
        public DevExpress.Utils.PointFloat LocationFloat { get; set; }
        public PointF LocationF { get { return new PointF(LocationFloat.X, LocationFloat.Y); } set { LocationFloat = new DevExpress.Utils.PointFloat(value.X, value.Y); } }
        public SizeF SizeF { get; set; }
        public float WidthF { get { return SizeF.Width; } set { SizeF = new SizeF(value, SizeF.Height); } }
        public float HeightF { get { return SizeF.Height; } set { SizeF = new SizeF(SizeF.Width, value); } }
        public DevExpress.XtraPrinting.PaddingInfo Padding { get; set; }
        public Color ForeColor { get; set; }
        public Color BackColor { get; set; }
        public Color BorderColor { get; set; }
        public bool Multiline { get; set; }
    }
    public partial class XtraReport
    {
        public DevExpress.Drawing.DXMargins Margins { get; set; } = new DevExpress.Drawing.DXMargins(100, 100, 100, 100);
        public string Version { get; set; }
        /// <summary>
        /// Stays 850 whatever PaperKind or Landscape is set to, while DevExpress derives the page
        /// width from them, so a landscape Letter report there is 1100 wide.
        /// </summary>
        public int PageWidth { get; set; } = 850;
        public DevExpress.Drawing.Printing.DXPaperKind PaperKind { get; set; } = DevExpress.Drawing.Printing.DXPaperKind.Letter;
        public bool Landscape { get; set; }
        public DevExpress.XtraPrinting.PrintingSystemBase PrintingSystem { get; } = new DevExpress.XtraPrinting.PrintingSystem();
        public List<DevExpress.XtraPrinting.Native.Page> Pages { get { return PrintingSystem.Pages; } }
        public void CreateDocument() { CreateDocument(true); }
        /// <summary>
        /// The flag is ignored. Only one empty page is added, when there is none, so Pages.Count is
        /// 1 after any number of calls. DevExpress instead lays the bands out into as many pages as
        /// the content needs.
        /// </summary>
        public void CreateDocument(bool buildPagesInBackground) { if (Pages.Count == 0) Pages.Add(new DevExpress.XtraPrinting.Native.Page()); }
        public void ExportToPdf(System.IO.Stream stream) { PrintingSystem.ExportToPdf(stream); }
        public void ExportToPdf(string path) { PrintingSystem.ExportToPdf(path); }
    }
}
