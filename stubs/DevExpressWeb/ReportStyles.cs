// Stand-in for DevExpress.Web's styles and image columns as the web client's report viewer sets them: a style's
// alternating-row switch as DefaultBoolean, an image column's export size and its URL format, the exporter's styles.
using DevExpress.Utils;

namespace DevExpress.Web
{
    public partial class AppearanceStyle
    {
        public DefaultBoolean Enabled { get; set; } = DefaultBoolean.Default;
    }
    public class ExportImageSettings { public int Width { get; set; } public int Height { get; set; } }
    public class ImageEditProperties : EditPropertiesBase { public ExportImageSettings ExportImageSettings { get; } = new ExportImageSettings(); public string ImageUrlFormatString { get; set; } }
    public partial class GridViewDataImageColumn
    {
        public ImageEditProperties PropertiesImage { get; } = new ImageEditProperties();
    }
    public partial class ASPxGridViewExporter
    {
        public GridViewStyles Styles { get; } = new GridViewStyles();
    }
}
