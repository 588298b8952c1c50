// Stand-in for DevExpress's reporting types that the web client's reports build in code: tables, rows, cells,
// picture boxes, bar codes and the further bands, as plain holders like the other report types here; fonts
// (DevExpress.Drawing) and the brick graphics of printing links.
using System.Collections.Generic;

namespace DevExpress.XtraReports.UI
{
    public class XRTableCell : XRLabel { }
    public class XRTableRow : XRControl { public List<XRTableCell> Cells { get; } = new List<XRTableCell>(); }
    public class XRTable : XRControl { public List<XRTableRow> Rows { get; } = new List<XRTableRow>(); }
    public class XRPictureBox : XRControl { }
    public class XRBarCode : XRControl { }
    public class ReportHeaderBand : Band { }
    public class DetailReportBand : Band { }
    public class TopMarginBand : Band { }
    public class BottomMarginBand : Band { }
    public class SubBand : Band { }
}

namespace DevExpress.XtraPrinting.BarCode
{
    public class QRCodeGenerator { }
}

namespace DevExpress.Drawing
{
    [System.Flags]
    public enum DXFontStyle { Regular = 0, Bold = 1, Italic = 2, Underline = 4, Strikeout = 8 }
    public class DXFont
    {
        public DXFont(string name, float size) : this(name, size, DXFontStyle.Regular) { }
        public DXFont(string name, float size, DXFontStyle style) { Name = name; Size = size; Style = style; }
        public string Name { get; }
        public float Size { get; }
        public DXFontStyle Style { get; }
    }
}

namespace DevExpress.XtraPrinting
{
    public class BrickGraphics { }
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
    public class PdfGraphics : System.IDisposable { public void Dispose() { } }
}
