// Stand-in for DevExpress's reporting types that the web client's reports build in code: tables, rows, cells,
// picture boxes, bar codes and the further bands, as plain holders like the other report types here; fonts
// (DevExpress.Drawing) and the brick graphics of printing links.
using System.Collections.Generic;

namespace DevExpress.XtraReports.UI
{
    public class XRTableCell : XRLabel { public double Weight { get; set; } = 1; }
    public class XRTableRow : XRControl { public List<XRTableCell> Cells { get; } = new List<XRTableCell>(); public double Weight { get; set; } = 1; }
    public class XRTable : XRControl { public List<XRTableRow> Rows { get; } = new List<XRTableRow>(); }
    public class XRPictureBox : XRControl
    {
        public DevExpress.XtraPrinting.ImageSizeMode Sizing { get; set; }
        public DevExpress.XtraPrinting.Drawing.ImageSource ImageSource { get; set; }
        public System.Drawing.Image Image { get; set; }
    }
    public class XRBarCode : XRControl { public DevExpress.XtraPrinting.BarCode.BarCodeGeneratorBase Symbology { get; set; } public bool ShowText { get; set; } = true; }
    public class ReportHeaderBand : Band { }
    public class PageHeaderBand : Band { }
    public class PageFooterBand : Band { }
    public class DetailReportBand : Band { public int Level { get; set; } public object DataSource { get; set; } public string DataMember { get; set; } public List<Band> Bands { get; } = new List<Band>(); }
    public class TopMarginBand : Band { }
    public class BottomMarginBand : Band { }
    public class SubBand : Band { }
}

namespace DevExpress.XtraPrinting.BarCode
{
    public enum QRCodeCompactionMode { AlphaNumeric, Numeric, Byte }
    public enum QRCodeVersion { AutoVersion, Version1, Version2, Version3, Version4, Version5, Version10, Version20, Version40 }
    public enum QRCodeErrorCorrectionLevel { L, M, Q, H }
    public class BarCodeGeneratorBase { }
    public class QRCodeGenerator : BarCodeGeneratorBase
    {
        public QRCodeCompactionMode CompactionMode { get; set; }
        public QRCodeVersion Version { get; set; }
        public QRCodeErrorCorrectionLevel ErrorCorrectionLevel { get; set; }
    }
}

namespace DevExpress.Drawing
{
    [System.Flags]
    public enum DXFontStyle { Regular = 0, Bold = 1, Italic = 2, Underline = 4, Strikeout = 8 }
    public enum DXGraphicsUnit { World, Display, Pixel, Point, Inch, Document, Millimeter }
    /// <summary>Page margins of a report (in hundredths of an inch).</summary>
    public class DXMargins
    {
        public DXMargins(float left, float right, float top, float bottom) { Left = left; Right = right; Top = top; Bottom = bottom; }
        public float Left { get; set; } public float Right { get; set; } public float Top { get; set; } public float Bottom { get; set; }
    }
    public class DXFontAdditionalProperty { public DXFontAdditionalProperty(string name, object value) { Name = name; Value = value; } public string Name { get; } public object Value { get; } }
    public class DXFont
    {
        public DXFont(string name, float size) : this(name, size, DXFontStyle.Regular) { }
        public DXFont(string name, float size, DXFontStyle style) { Name = name; Size = size; Style = style; }
        /// <summary>
        /// The unit and extra properties are dropped here and the font keeps only name, size and
        /// style, unlike DevExpress, which keeps them on the font.
        /// </summary>
        public DXFont(string name, float size, DXFontStyle style, DXGraphicsUnit unit, DXFontAdditionalProperty[] properties) : this(name, size, style) { }
        public static implicit operator DXFont(System.Drawing.Font font) { return font == null ? null : new DXFont(font.Name, font.Size, (DXFontStyle)(int)font.Style); }
        public string Name { get; }
        public float Size { get; }
        public DXFontStyle Style { get; }
        public static implicit operator System.Drawing.Font(DXFont font) { return font == null ? null : new System.Drawing.Font(font.Name, font.Size, (System.Drawing.FontStyle)(int)font.Style); }
    }
}

namespace DevExpress.XtraPrinting
{
    public class BrickGraphics { public PrintingSystemBase PrintingSystem { get; internal set; } }
    public class BrickStyle
    {
        public float BorderWidth { get; set; }
        public DevExpress.Utils.HorzAlignment HorzAlignment { get; private set; }
        public DevExpress.Utils.VertAlignment VertAlignment { get; private set; }
        public void SetAlignment(DevExpress.Utils.HorzAlignment horz, DevExpress.Utils.VertAlignment vert) { HorzAlignment = horz; VertAlignment = vert; }
    }
}

namespace DevExpress.Pdf
{
    public partial class PdfGraphics : System.IDisposable { public void Dispose() { } }
}
