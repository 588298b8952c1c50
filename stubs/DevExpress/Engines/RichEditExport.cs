// Stand-in for DevExpress's WinForms library: rich-text exporter options and the HTML exporter.
using DevExpress.Office.Utils;
using DevExpress.XtraRichEdit.Export.Html;

namespace DevExpress.XtraRichEdit.Export
{
    public class PlainTextDocumentExporterOptions { public bool ExportHiddenText { get; set; } }
    public class HtmlDocumentExporterOptions
    {
        public ExportRootTag ExportRootTag { get; set; }
        public UriExportType UriExportType { get; set; }
        public bool EmbedImages { get; set; }
        public CssPropertiesExportType CssPropertiesExportType { get; set; }
    }
}

namespace DevExpress.XtraRichEdit.Export.Html
{
    public enum ExportRootTag { Html, Body }
    public enum UriExportType { Relative, Absolute }
    public enum CssPropertiesExportType { Style, Link, Inline }

    public class HtmlExporter
    {
        readonly Model.DocumentModel model; readonly HtmlDocumentExporterOptions options;
        public HtmlExporter(Model.DocumentModel model, HtmlDocumentExporterOptions options) { this.model = model; this.options = options; }
        /// <summary>
        /// Only ExportRootTag is read; the HTML carries just the plain text, without the formatting
        /// or images of DevExpress's export.
        /// </summary>
        public string Export() { return TextConvert.TextToHtml(model.Document.Text, options != null && options.ExportRootTag == ExportRootTag.Body); }
    }
}
